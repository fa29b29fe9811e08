/*
 * Lets the user edit window height and width held in a WindowStyleEditorViewModel. The text boxes
 * accept only input that IsNumber approves. The typed size is applied when a box loses keyboard
 * focus or Return is pressed. If automatic scaling is on and any skin element scales, the change
 * in size is first passed to the view model's scaling methods, and then the new size is stored. A
 * button toggles the automatic scaling flag.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.Extensions;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.GeneralSettings;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.GeneralSettings
{
    /// <summary>
    /// Interaction logic for WindowEditor.xaml
    /// </summary>
    public partial class WindowEditor : UserControl
    {
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register("ViewModel",
                typeof(WindowStyleEditorViewModel),
                typeof(WindowEditor),
                new PropertyMetadata(null));

        public WindowStyleEditorViewModel ViewModel
        {
            get => (WindowStyleEditorViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public WindowEditor()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Does nothing without a view model or while it reports errors, so invalid input never
        /// reaches WindowSize.
        /// </summary>
        private void SetWindowSize()
        {
            if (ViewModel == null || ViewModel.HasErrors) { return; }

            // A failed parse leaves the value at 0, so text that is not an int is stored as a size
            // of 0.
            int.TryParse(ViewModel.Height, out var height);
            int.TryParse(ViewModel.Width, out var width);

            if (ViewModel.AutomaticSkinElementScaling
                && ViewModel.AnyScalingSkinElement())
            {
                // The differences are taken against the old WindowSize, so scaling must run before
                // the assignments below. For example, a stored height of 600 and a typed 700 call
                // ScaleSkinElementsVertical(100).
                if (height != ViewModel.WindowSize.Height)
                {
                    ViewModel.ScaleSkinElementsVertical(height - ViewModel.WindowSize.Height);
                }
                if (width != ViewModel.WindowSize.Width)
                {
                    ViewModel.ScaleSkinElementsHorizontal(width - ViewModel.WindowSize.Width);
                }
            }

            ViewModel.WindowSize.Height = height;
            ViewModel.WindowSize.Width = width;
        }

        /// <summary>
        /// Marking the event handled stops typed text that fails IsNumber from reaching the box.
        /// </summary>
        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e)
        {
            e.Handled = !e.Text.IsNumber();
        }

        private void txt_PreviewLostKeyboardFocus(object sender, RoutedEventArgs e)
        {
            SetWindowSize();
        }

        private void txt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key != Key.Return) { return; }

            SetWindowSize();
        }

        /// <summary>
        /// Toggles on PreviewMouseDown. With no view model the click is ignored.
        /// </summary>
        private void btnAutoScaling_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            if (ViewModel == null) { return; }

            ViewModel.AutomaticSkinElementScaling = !ViewModel.AutomaticSkinElementScaling;
        }
    }
}
