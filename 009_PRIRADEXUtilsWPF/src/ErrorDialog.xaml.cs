/*
 * Shows a modal WPF error window for an exception and, when the error is marked unexpected, ends
 * the process once the user closes it. Every public ShowError overload passes its arguments to
 * CreateErrorDialog. That method fills the dependency properties from the exception, builds a
 * plain-text report through GenerateDetails and the recursive inner-exception walk, makes the
 * application's main window the owner and blocks on ShowDialog. In the open window, the details
 * button shows or hides the report text and resizes the window, and the copy button puts that text
 * on the clipboard; _isExpanded is the state the details button toggles.
 */
using System;
using System.Reflection;
using System.Text;
using System.Windows;
using System.Windows.Input;
using PRIRADEX.Utils.WPF.Properties;

namespace PRIRADEX.Utils.WPF
{
    /// <summary>
    /// Interaktionslogik für ErrorDialog.xaml
    /// </summary>
    public partial class ErrorDialog
    {
        #region Statics

        /// <summary>
        /// No property wrapper exists for this one, so CreateErrorDialog writes it directly with
        /// SetValue; it defaults to false.
        /// </summary>
        public static readonly DependencyProperty IsUnexpectedErrorProperty = DependencyProperty.Register(
            "IsUnexpectedError", typeof(bool), typeof(ErrorDialog), new FrameworkPropertyMetadata(false));

        public static readonly DependencyProperty ErrorTitleProperty = DependencyProperty.Register(
            "ErrorTitle", typeof(string), typeof(ErrorDialog), new PropertyMetadata(default(string)));

        public static readonly DependencyProperty ErrorIdProperty = DependencyProperty.Register(
            "ErrorId", typeof(string), typeof(ErrorDialog), new PropertyMetadata(default(string)));

        public static readonly DependencyProperty ErrorMessageProperty = DependencyProperty.Register(
            "ErrorMessage", typeof(string), typeof(ErrorDialog), new PropertyMetadata(default(string)));

        public static readonly DependencyProperty ErrorDetailsProperty = DependencyProperty.Register(
            "ErrorDetails", typeof(string), typeof(ErrorDialog), new PropertyMetadata(default(string)));

        #endregion

        /// <summary>
        /// The wrappers only read and write the registered dependency properties, so bindings and
        /// these accessors always see the same value.
        /// </summary>
        public string ErrorTitle {
            get { return (string) GetValue(ErrorTitleProperty); }
            set { SetValue(ErrorTitleProperty, value); }
        }

        public string ErrorId {
            get { return (string) GetValue(ErrorIdProperty); }
            set { SetValue(ErrorIdProperty, value); }
        }

        public string ErrorMessage {
            get { return (string) GetValue(ErrorMessageProperty); }
            set { SetValue(ErrorMessageProperty, value); }
        }

        public string ErrorDetails {
            get { return (string) GetValue(ErrorDetailsProperty); }
            set { SetValue(ErrorDetailsProperty, value); }
        }

        /// <summary>
        /// Starts false, so the first details click expands the window.
        /// </summary>
        private bool _isExpanded;

        public ErrorDialog () {
            _isExpanded = false;

            InitializeComponent();
        }

        /// <summary>
        /// Erzeugt und zeigt eine Fehler-Dialog für einen fachlichen Fehler (isUnexpected = false).
        /// </summary>
        /// <param name="ex">Exception</param>
        /// <param name="errorId">Dem Entwickler bekannte Fehler-ID</param>
        public static void ShowError (Exception ex, string errorId) {
            // Expected errors go through the three-argument overload with isUnexpected false, so
            // the process keeps running after the dialog closes.
            ShowError(ex, errorId, false);
        }

        /// <summary>
        /// Erzeugt und zeigt eine Fehler-Dialog mit den angegebenen Daten.
        /// </summary>
        /// <param name="ex">Exception</param>
        /// <param name="errorId">Dem Entwickler bekannte Fehler-ID</param>
        /// <param name="isUnexpected">
        /// true für unerwartete Applikationsfehler (=> Applikation beendet sich in diesem Fall),
        /// false für fachliche Fehler
        /// </param>
        public static void ShowError (Exception ex, string errorId, bool isUnexpected) {
            // The window title is the ErrorDialogUnexpectedErrorCaption resource here; use the
            // four-argument overload to pass a title.
            CreateErrorDialog(ex, errorId, isUnexpected, Properties.Resources.ErrorDialogUnexpectedErrorCaption);
        }

        /// <summary>
        /// Erzeugt und zeigt eine Fehler-Dialog mit den angegebenen Daten.
        /// </summary>
        /// <param name="ex">Exception</param>
        /// <param name="errorId">Dem Entwickler bekannte Fehler-ID</param>
        /// <param name="isUnexpected">
        /// true für unerwartete Applikationsfehler (=> Applikation beendet sich in diesem Fall),
        /// false für fachliche Fehler
        /// </param>
        /// <param name="title">Titel des Fehler-Dialogs</param>
        public static void ShowError (Exception ex, string errorId, bool isUnexpected, string title) {
            CreateErrorDialog(ex, errorId, isUnexpected, title);
        }

        private static void CreateErrorDialog (Exception ex, string errorId, bool isUnexpected, string windowTitle) {
            // ex is dereferenced for Message, so it must not be null; the owner is
            // Application.Current.MainWindow, and WPF keeps an owned window in front of its owner.
            var dialog = new ErrorDialog() {
                ErrorMessage = ex.Message,
                ErrorDetails = GenerateDetails(ex, errorId),
                ErrorId = errorId,
                ErrorTitle = windowTitle,
                Owner = Application.Current.MainWindow
            };

            // The flag is set before ShowDialog, so it is already in place when the window loads.
            dialog.SetValue(IsUnexpectedErrorProperty, isUnexpected);

            // ShowDialog blocks until the user closes the dialog, so the exit below can only
            // happen after that.
            dialog.ShowDialog();

            // Environment.Exit ends the process with exit code 1067, so a caller that passes true
            // never gets control back.
            if (isUnexpected)
                Environment.Exit(1067);
        }

        /// <summary>
        /// Each block of the report is a resource label line, a value line and a blank line, in
        /// this order: application, ID, message, type, stack trace, inner exceptions, UTC time and
        /// local time.
        /// </summary>
        private static string GenerateDetails (Exception ex, string errorId) {
            var details = new StringBuilder();
            var executable = Assembly.GetEntryAssembly();

            // The application block is left out when the entry assembly is null or has a blank
            // name.
            if (executable != null && !String.IsNullOrWhiteSpace(executable.FullName)) {
                details.AppendLine(Properties.Resources.ErrorDialogDefaultApplication);
                details.AppendLine(executable.FullName);
                details.AppendLine();
            }

            details.AppendLine(Properties.Resources.ErrorDialogDefaultId);
            details.AppendLine(errorId);
            details.AppendLine();

            details.AppendLine(Properties.Resources.ErrorDialogDefaultMessage);
            details.AppendLine(ex.Message);
            details.AppendLine();

            details.AppendLine(Properties.Resources.ErrorDialogDefaultType);
            details.AppendLine(ex.GetType().ToString());
            details.AppendLine();

            details.AppendLine(Properties.Resources.ErrorDialogDefaultStacktrace);
            string stackTrace = ex.StackTrace;
            // An exception that was created but never thrown has no stack trace, so "--" is
            // written instead.
            details.AppendLine(!String.IsNullOrWhiteSpace(stackTrace) ? stackTrace : "--");
            details.AppendLine();

            details.AppendLine(Properties.Resources.ErrorDialogDefaultExceptiontrace);
            string innerExceptionTrace = GetInnerExceptionTrace(ex);
            details.AppendLine(!String.IsNullOrWhiteSpace(innerExceptionTrace) ? innerExceptionTrace : "--");
            details.AppendLine();

            details.AppendLine(Properties.Resources.ErrorDialogTimeUtc);
            // Both timestamps use DateTime.ToString() without a format, so they follow the current
            // thread culture's formatting.
            details.AppendLine(DateTime.UtcNow.ToString());
            details.AppendLine();
            
            details.AppendLine(Properties.Resources.ErrorDialogTimeLokal);
            details.AppendLine(DateTime.Now.ToString());
            details.AppendLine();

            return details.ToString();
        }

        /// <summary>
        /// Starts the recursive walk with an empty builder; if the exception has no inner exception
        /// the result is empty, and GenerateDetails writes "--" instead.
        /// </summary>
        private static string GetInnerExceptionTrace (Exception ex) {
            return GetInnerExceptionTrace(new StringBuilder(), ex);
        }

        /// <summary>
        /// Each level appends one line for its InnerException, giving the label, message and type
        /// name, and then recurses into that inner exception. For example, A wrapping B wrapping C
        /// gives two lines, B then C, and recursion stops at C.
        /// </summary>
        private static string GetInnerExceptionTrace (StringBuilder stack, Exception ex) {
            if (ex.InnerException != null) {
                stack.Append(Properties.Resources.ErrorDialogDefaultInnerException);
                stack.Append(ex.InnerException.Message);
                stack.Append(" (");
                stack.Append(ex.InnerException.GetType());
                stack.Append(")");
                stack.AppendLine();
                
                return GetInnerExceptionTrace(stack, ex.InnerException);
            }

            return stack.ToString();
        }

        #region Controll-Events

        /// <summary>
        /// Clears any application-wide cursor override, such as a wait cursor, so the normal
        /// pointer shows over the dialog.
        /// </summary>
        private void WindowLoaded (object sender, RoutedEventArgs e) {
            Mouse.OverrideCursor = null;
        }

        private void btnDetails_Click (object sender, RoutedEventArgs e) {
            const short DETAILS_HEIGHT = 200;

            // Collapsing hides the text, forbids resizing and snaps the window back to its minimum
            // size.
            if (_isExpanded) {
                txtDetails.Visibility = Visibility.Collapsed;

                ResizeMode = ResizeMode.NoResize;
                Width = MinWidth;
                Height = MinHeight;
            } else {
                // Expanding adds 200 to the minimum height, for example MinHeight 180 gives 380,
                // leaves the maximized state and allows resizing.
                Height = MinHeight + DETAILS_HEIGHT;
                WindowState = WindowState.Normal;
                ResizeMode = ResizeMode.CanResize;
                txtDetails.Visibility = Visibility.Visible;
            }

            // Flipped last, so the next click takes the opposite branch.
            _isExpanded = !_isExpanded;
        }

        private void btnCopy_Click (object sender, RoutedEventArgs e) {
            // Clipboard access can throw, for example when another process holds the clipboard;
            // the error is shown in a message box so the dialog stays open.
            try {
                Clipboard.SetText(txtDetails.Text);
            }
            catch (Exception ex) {
                MessageBox.Show(Properties.Resources.ErrorDialogFailedCopyDetailsDescription + ex.Message,
                                Properties.Resources.ErrorDialogFailedCopyDetailsCaption, MessageBoxButton.OK,
                                MessageBoxImage.Error);
            }
        }

        #endregion

    }
}
