/*
 * Shared base for the skin editor's property panels. It exposes a PropertiesViewModelBase through
 * a dependency property, filters typed input so only numbers pass, and lets the Up and Down arrow
 * keys nudge a bound numeric field by one. A key press is mapped to a field through the binding
 * path of the TextBox's Text property; the field's string is parsed, shifted and written back, and
 * then the view model is refreshed. Losing focus also refreshes it.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.Extensions;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorUserControl.Properties
{
    public class Properties : UserControl
    {
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register(nameof(ViewModel), typeof(PropertiesViewModelBase), typeof(Properties),
                new PropertyMetadata(null));

        public PropertiesViewModelBase ViewModel
        {
            get => (PropertiesViewModelBase)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        /// <summary>
        /// The property argument is a binding path; it must equal one of the eight member names
        /// exactly, otherwise nothing is changed.
        /// </summary>
        private void ModifySkinElementProperty(string property, short value)
        {
            switch (property)
            {
                case nameof(ImagePropertyViewModel.Height):
                    ViewModel.Height = AddValueToNumberString(ViewModel.Height, value);
                    break;
                case nameof(ImagePropertyViewModel.Width):
                    ViewModel.Width = AddValueToNumberString(ViewModel.Width, value);
                    break;
                case nameof(ImagePropertyViewModel.X):
                    ViewModel.X = AddValueToNumberString(ViewModel.X, value);
                    break;
                case nameof(ImagePropertyViewModel.Y):
                    ViewModel.Y = AddValueToNumberString(ViewModel.Y, value);
                    break;
                case nameof(ImagePropertyViewModel.VerticalMove):
                    ViewModel.VerticalMove = AddValueToNumberString(ViewModel.VerticalMove, value);
                    break;
                case nameof(ImagePropertyViewModel.VerticalResize):
                    ViewModel.VerticalResize = AddValueToNumberString(ViewModel.VerticalResize, value);
                    break;
                case nameof(ImagePropertyViewModel.HorizontalMove):
                    ViewModel.HorizontalMove = AddValueToNumberString(ViewModel.HorizontalMove, value);
                    break;
                case nameof(ImagePropertyViewModel.HorizontalResize):
                    ViewModel.HorizontalResize = AddValueToNumberString(ViewModel.HorizontalResize, value);
                    break;
            }
        }

        /// <summary>
        /// Parses number as an int and adds value, e.g. "10" with -1 gives "9"; text that does not
        /// parse as an int, such as an empty string, is returned unchanged.
        /// </summary>
        private static string AddValueToNumberString(string number, short value)
        {
            if (!int.TryParse(number, out int convertedNumber))
            {
                return number;
            }
            return (convertedNumber + value).ToString();
        }

        /// <summary>
        /// Marks typed text as handled, so it never reaches the TextBox, whenever the IsNumber
        /// extension rejects it.
        /// </summary>
        protected void NumberValidationTextBox(object sender, TextCompositionEventArgs e) =>
            e.Handled = !e.Text.IsNumber();

        /// <summary>
        /// Only Up and Down act, and the event is not marked handled, so other keys behave as
        /// usual.
        /// </summary>
        public void txtBox_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Get the binding of the TextBox's Text property
            var bindingExpression = BindingOperations.GetBinding((TextBox)sender, TextBox.TextProperty);
            if (bindingExpression == null)
            {
                return;
            }

            // Get the binding path
            var bindingPath = bindingExpression.Path.Path;

            if (ViewModel == null || string.IsNullOrEmpty(bindingPath))
            {
                return;
            }
            
            switch (e.Key)
            {
                case Key.Up:
                    ModifySkinElementProperty(bindingPath, 1);
                    // The refresh runs even when the path matched no field in
                    // ModifySkinElementProperty.
                    ViewModel.RefreshViewModel();
                    break;

                case Key.Down:
                    ModifySkinElementProperty(bindingPath, -1);
                    ViewModel.RefreshViewModel();
                    break;
            }
        }
        
        /// <summary>
        /// Refreshes the view model whenever a bound text box loses focus; with no view model set
        /// it does nothing.
        /// </summary>
        public void txt_LostFocus(object sender, RoutedEventArgs e)
        {
            ViewModel?.RefreshViewModel();
        }
    }
}
