using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using PRIRADEX.helpMe.Admin.Security;

namespace PRIRADEX.helpMe.Admin.Controls
{
    /// <summary>
    /// A password box whose bindable Password holds the text encrypted with PasswordEncryption, so the plain
    /// password never stands in a view model.
    /// </summary>
    public class SecurePasswordBox : UserControl
    {
        public static readonly DependencyProperty PasswordProperty = DependencyProperty.Register(
            nameof(Password), typeof(string), typeof(SecurePasswordBox),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnPasswordPropertyChanged));

        private readonly Brush _defaultBorderBrush;
        private bool _isUpdatingFromBox;

        // ReSharper disable once InconsistentNaming (named as its callers use it)
        public readonly PasswordBox passwordBox;

        public string Password
        {
            get => (string)GetValue(PasswordProperty);
            set => SetValue(PasswordProperty, value);
        }

        public SecurePasswordBox()
        {
            passwordBox = new PasswordBox();
            _defaultBorderBrush = passwordBox.BorderBrush;
            passwordBox.PasswordChanged += (sender, e) =>
            {
                _isUpdatingFromBox = true;
                Password = PasswordEncryption.Encrypt(passwordBox.Password);
                _isUpdatingFromBox = false;
            };
            Content = passwordBox;
        }

        private static void OnPasswordPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var box = (SecurePasswordBox)d;
            if (box._isUpdatingFromBox)
            {
                return;
            }

            var encrypted = e.NewValue as string;
            box.passwordBox.Password = string.IsNullOrEmpty(encrypted) ? string.Empty : PasswordEncryption.Decrypt(encrypted);
        }

        /// <summary>
        /// Whether the view model reports errors for the property; the box shows them with a red border and the first error as tool tip.
        /// </summary>
        public bool HasErrors(string propertyName, INotifyDataErrorInfo viewModel)
        {
            var errors = viewModel.GetErrors(propertyName)?.Cast<object>().ToList();
            var hasErrors = errors != null && errors.Count > 0;
            passwordBox.BorderBrush = hasErrors ? Brushes.Red : _defaultBorderBrush;
            passwordBox.ToolTip = hasErrors ? errors[0].ToString() : null;
            return hasErrors;
        }
    }
}
