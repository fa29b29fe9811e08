/*
 * Displays an exception in a modal window owned by the application's main window. Instances come
 * only from the static ShowError overloads, because the constructor is private. CreateErrorDialog
 * fills the bound properties from the exception and a caller-supplied error id. GenerateDetails
 * builds a plain-text report of the entry assembly, id, message, type, stack trace,
 * inner-exception chain and UTC and local time, and stores it in ErrorDetails. The details area
 * starts collapsed, and btnDetails_Click expands or collapses it. When the error is flagged
 * unexpected, the process exits as soon as the dialog is closed.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using System.Text;
using System.Diagnostics;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Controls
{
    public partial class ErrorDialog : Window
    {
        /// <summary>
        /// Read and written through SetValue and GetValue only, since no CLR wrapper property
        /// exists for it.
        /// </summary>
        public static readonly DependencyProperty IsUnexpectedErrorProperty =
            DependencyProperty.Register(nameof(IsUnexpectedError), typeof(bool), typeof(ErrorDialog),
                    new FrameworkPropertyMetadata(false, null));

        public static readonly DependencyProperty ErrorTitleProperty =
            DependencyProperty.Register(nameof(ErrorTitle), typeof(string), typeof(ErrorDialog));

        public static readonly DependencyProperty ErrorIdProperty =
            DependencyProperty.Register(nameof(ErrorId), typeof(string), typeof(ErrorDialog));

        public static readonly DependencyProperty ErrorMessageProperty =
            DependencyProperty.Register(nameof(ErrorMessage), typeof(string), typeof(ErrorDialog));

        public static readonly DependencyProperty ErrorDetailsProperty =
            DependencyProperty.Register(nameof(ErrorDetails), typeof(string), typeof(ErrorDialog));

        public static readonly DependencyProperty DetailsMaxHeightProperty =
            DependencyProperty.Register(nameof(DetailsMaxHeight), typeof(double), typeof(ErrorDialog));

        /// <summary>
        /// nameof(IsUnexpectedError) in the registration above resolves to this constant, so the
        /// dependency property is registered under the name "IsUnexpectedError".
        /// </summary>
        private const string IsUnexpectedError = "IsUnexpectedError";

        public string ErrorTitle
        {
            get => (string) GetValue(ErrorTitleProperty);
            set => SetValue(ErrorTitleProperty, value);
        }

        public string ErrorId
        {
            get => (string) GetValue(ErrorIdProperty);
            set => SetValue(ErrorIdProperty, value);
        }

        public string ErrorMessage
        {
            get => (string) GetValue(ErrorMessageProperty);
            set => SetValue(ErrorMessageProperty, value);
        }

        public string ErrorDetails
        {
            get => (string) GetValue(ErrorDetailsProperty);
            set => SetValue(ErrorDetailsProperty, value);
        }

        /// <summary>
        /// Zero while the details are collapsed and PositiveInfinity while they are expanded.
        /// </summary>
        public double DetailsMaxHeight
        {
            get => (double) GetValue(DetailsMaxHeightProperty);
            set => SetValue(DetailsMaxHeightProperty, value);
        }

        /// <summary>
        /// Must stay in step with DetailsMaxHeight, txtDetails visibility and ResizeMode, all of
        /// which btnDetails_Click switches together before flipping this flag.
        /// </summary>
        private bool _isExpanded = false;

        /// <summary>
        /// Added to MinHeight when the details expand; for example, a MinHeight of 200 gives a
        /// window 500 high.
        /// </summary>
        private const short DETAILS_HEIGHT = 300;

        private ErrorDialog()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Uses the resource caption for unexpected errors as the title. showRestartRecommendation
        /// is forwarded as isUnexpected, so passing true ends the process after the dialog closes.
        /// </summary>
        public static void ShowError(Exception exception, string code, bool showRestartRecommendation = false)
        {
            CreateErrorDialog(exception, code, showRestartRecommendation, Properties.Resources.ErrorDialogUnexpectedErrorCaption);
        }

        public static void ShowError(Exception ex, string errorId, bool isUnexpected, string title)
        {
            CreateErrorDialog(ex, errorId, isUnexpected, title);
        }

        /// <summary>
        /// Blocks in ShowDialog until the user closes the window, then either returns or terminates
        /// the process.
        /// </summary>
        private static void CreateErrorDialog(Exception ex, string errorId, bool isUnexpected, string windowTitle)
        {
            // ErrorMessage gets only ex.Message, while ErrorDetails carries the full report. A
            // DetailsMaxHeight of 0 keeps the details collapsed at first, matching _isExpanded
            // being false.
            var dlg = new ErrorDialog
            {
                ErrorMessage = ex.Message,
                ErrorDetails = GenerateDetails(ex, errorId),
                ErrorId = errorId,
                ErrorTitle = windowTitle,
                Owner = Application.Current.MainWindow,
                DetailsMaxHeight = 0d
            };

            dlg.SetValue(IsUnexpectedErrorProperty, isUnexpected);

            dlg.ShowDialog();

            if (isUnexpected)
            {
                // Environment.Exit does not return, so code after an unexpected-error ShowError
                // call never runs.
                Environment.Exit(1067);
            }
        }

        /// <summary>
        /// Each section is a resource heading, its value and a blank line. The application section
        /// is left out when there is no entry assembly or its FullName is blank.
        /// </summary>
        private static string GenerateDetails(Exception ex, string errorId)
        {
            var builder = new StringBuilder();

            var entryAssembly = Assembly.GetEntryAssembly();
            if (entryAssembly != null &&
                !string.IsNullOrWhiteSpace(entryAssembly.FullName))
            {
                builder.AppendLine(Properties.Resources.ErrorDialogDefaultApplication);
                builder.AppendLine(entryAssembly.FullName);
                builder.AppendLine();
            }

            builder.AppendLine(Properties.Resources.ErrorDialogDefaultId);
            builder.AppendLine(errorId);
            builder.AppendLine();

            builder.AppendLine(Properties.Resources.ErrorDialogDefaultMessage);
            builder.AppendLine(ex.Message);
            builder.AppendLine();

            builder.AppendLine(Properties.Resources.ErrorDialogDefaultType);
            builder.AppendLine(ex.GetType().ToString());
            builder.AppendLine();

            builder.AppendLine(Properties.Resources.ErrorDialogDefaultStacktrace);
            var stackTrace = ex.StackTrace;
            if (!string.IsNullOrWhiteSpace(stackTrace))
            {
                builder.AppendLine(stackTrace);
            }
            else
            {
                // An exception that was never thrown has no stack trace, so "--" keeps the section
                // present anyway.
                builder.AppendLine("--");
            }
            builder.AppendLine();

            builder.AppendLine(Properties.Resources.ErrorDialogDefaultExceptiontrace);
            var stack = GetInnerExceptionTrace(ex);
            // An empty result means the exception has no inner exceptions.
            builder.AppendLine(!string.IsNullOrWhiteSpace(stack) ? stack : "--");
            builder.AppendLine();

            builder.AppendLine(Properties.Resources.ErrorDialogTimeUtc);
            // ToString without a format uses the current culture, so the layout of both timestamps
            // follows the user's settings.
            builder.AppendLine(DateTime.UtcNow.ToString());
            builder.AppendLine();

            builder.AppendLine(Properties.Resources.ErrorDialogTimeLokal);
            builder.AppendLine(DateTime.Now.ToString());
            builder.AppendLine();

            return builder.ToString();
        }

        private static string GetInnerExceptionTrace(Exception ex)
        {
            return GetInnerExceptionTrace(new StringBuilder(), ex);
        }

        /// <summary>
        /// Recurses down the InnerException chain and appends one line per inner exception,
        /// outermost first: a heading, the message, then the type in parentheses. For A wrapping B
        /// wrapping C, the result is a line for B followed by a line for C. With no inner
        /// exception, it returns an empty string.
        /// </summary>
        private static string GetInnerExceptionTrace(StringBuilder stack, Exception ex)
        {
            if (ex.InnerException != null)
            {
                stack.Append(Properties.Resources.ErrorDialogDefaultInnerException);
                stack.Append(ex.InnerException.Message);
                stack.Append(" (");
                stack.Append(ex.InnerException.GetType());
                stack.Append(")");
                stack.AppendLine();

                return GetInnerExceptionTrace(stack, ex.InnerException);
            }
            else
            {
                return stack.ToString();
            }
        }

        /// <summary>
        /// Behebt die ärgerliche Ausgabe des Default-Mauszeigers, wenn der (z.B. letzte) Wartezeit-Cursor 
        /// über den Frame der Meldung gezogen wird (er bleibt bis zum Verlassen des Bereichs so stehen).
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // OverrideCursor applies to the whole application, so clearing it also resets the
            // cursor outside this window.
            Mouse.OverrideCursor = null;
        }

        /// <summary>
        /// Event-Handler für den 'Show details'-Button. Wechselt zwischen Ein- und Ausblenden der Details.
        /// </summary>
        private void btnDetails_Click(object sender, RoutedEventArgs e)
        {
            if (_isExpanded)
            {
                txtDetails.Visibility = Visibility.Collapsed;
                this.ResizeMode = ResizeMode.NoResize;
                // Collapsing shrinks the window back to its minimum size and disables resizing.
                this.Width = this.MinWidth;
                this.Height = this.MinHeight;
                this.DetailsMaxHeight = 0;
            }
            else
            {
                // Expanding grows the window by DETAILS_HEIGHT, lifts the details height cap and
                // allows resizing, so the user can enlarge it further.
                Height = this.MinHeight + ErrorDialog.DETAILS_HEIGHT;

                this.WindowState = WindowState.Normal;
                this.ResizeMode = ResizeMode.CanResize;
                this.DetailsMaxHeight = double.PositiveInfinity;
                txtDetails.Visibility = Visibility.Visible;
            }
            _isExpanded = !_isExpanded;
        }

        /// <summary>
        /// Kopiert die Inhalte der Details in die Zwischenablage.
        /// </summary>
        private void btnCopy_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Clipboard.SetText(txtDetails.Text, TextDataFormat.UnicodeText);
            }
            catch (Exception ex)
            {
                // Clipboard failures, such as another process holding the clipboard, are shown in
                // a message box centred on this dialog instead of being propagated.
                MessageBoxHelper.ShowCentered(Properties.Resources.ErrorDialogFailedCopyDetailsDescription + ex.Message,
                        Properties.Resources.ErrorDialogFailedCopyDetailsCaption, MessageBoxButton.OK, MessageBoxImage.Hand, this);
            }
        }
    }
}
