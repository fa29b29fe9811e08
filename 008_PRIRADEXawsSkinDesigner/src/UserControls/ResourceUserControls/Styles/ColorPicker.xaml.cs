/*
 * Lets the user pick a colour for a ColorPickerViewModel in a dialog. The button handler puts the
 * view model's current RGB into the dialog and writes the chosen RGB back only when the dialog
 * returns OK.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    public partial class ColorPicker
    {
        /// <summary>
        /// Defaults to null, but the click handler reads ViewModel.Color without a null check, so a
        /// view model must be bound before the button is used.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
          nameof(ViewModel),
          typeof(ColorPickerViewModel),
          typeof(ColorPicker), new PropertyMetadata(null));

        public ColorPickerViewModel ViewModel
        {
            get => (ColorPickerViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public ColorPicker()
        {
            InitializeComponent();
        }

        private void btnColorPalette_OnClick(object sender, RoutedEventArgs e)
        {
            var colorDialog = ColorDialog.GetInstance();

            // Only red, green and blue are taken from the view model; alpha is passed as 0.
            colorDialog.Color = System.Drawing.Color.FromArgb(
                0,
                ViewModel.Color.R,
                ViewModel.Color.G,
                ViewModel.Color.B);

            if (colorDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // Color.FromRgb always gives an opaque colour (alpha 255), so any alpha the view
                // model held before is replaced.
                ViewModel.Color = System.Windows.Media.Color.FromRgb(
                    colorDialog.Color.R,
                    colorDialog.Color.G,
                    colorDialog.Color.B);
            }
        }
    }
}
