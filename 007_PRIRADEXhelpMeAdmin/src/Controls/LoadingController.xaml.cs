using System.Linq;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Windows;

namespace PRIRADEX.helpMe.Admin.Controls
{
    public partial class LoadingController : UserControl
    {
        public static readonly DependencyProperty IsLoadingProperty =
                DependencyProperty.Register(nameof(IsLoading), typeof(bool), typeof(LoadingController),
                        new PropertyMetadata(false));

        public static readonly DependencyProperty ShowErrorProperty =
                DependencyProperty.Register(nameof(ShowError), typeof(bool), typeof(LoadingController),
                        new PropertyMetadata(false));

        public static readonly DependencyProperty PathProperty =
                DependencyProperty.Register(nameof(Path), typeof(string), typeof(LoadingController));

        public bool IsLoading
        {
            get => (bool)GetValue(IsLoadingProperty);
            set => SetValue(IsLoadingProperty, value);
        }

        public bool ShowError
        {
            get => (bool)GetValue(ShowErrorProperty);
            set => SetValue(ShowErrorProperty, value);
        }

        public string Path
        {
            get => (string)GetValue(PathProperty);
            set => SetValue(PathProperty, value);
        }

        public List<NodeErrorInfo> ErrorList { get; set; }

        public LoadingController()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Event-Handler für Aktionslink 'eine neue, leere FDZ-Konfiguration erstellen'
        /// </summary>
        private void btnCreateNew_Click(object sender, RoutedEventArgs e)
        {
            // The actions only work when the control is hosted in a MainWindow. Otherwise the
            // click does nothing.
            if (!(Window.GetWindow(this) is MainWindow window)) return;

            // Die evtl. vom vorherigen Start gesetzte isLoading + showError zurücksetzen.
            // Wir wissen, dass man den LoadingController nur mit frischer FDZ sieht (kein vorhergehendes Laden).
            this.ShowError = false;
            this.IsLoading = true;

            // The controller is hidden only after the new configuration exists.
            window.CreateNewConfiguration();
            window.ShowLoadingController = false;

            this.IsLoading = false;
        }

        /// <summary>
        /// Event-Handler für Aktionslink 'Konfigurationsdatei auswählen, laden,  bearbeiten'
        /// </summary>
        private void btnLoadFile_Click(object sender, RoutedEventArgs e)
        {
            if (!(Window.GetWindow(this) is MainWindow window)) return;

            // IsLoading is reset whether or not loading succeeds.
            this.IsLoading = true;

            // Entweder einen (aus der Persistenz gelesenen) Pfad benutzen,
            // oder als Benutzer einen Pfad wählen lassen.
            if (window.AskAndLoadConfiguration(null))
            {
                // If loading fails or is cancelled, the start panel stays visible so the user can
                // try again.
                window.ShowLoadingController = false;
            }

            this.IsLoading = false;
        }

        /// <summary>
        /// Event-Handler für die Anzeige-Link des LoadingErrorWindows.
        /// </summary>
        private void HlShowProblems_Click(object sender, RoutedEventArgs e)
        {
            // ErrorList must hold at least one entry, because First throws on an empty list.
            var firstError = ErrorList.First();

            // A single error with an exception opens the ErrorDialog as an expected error, so the
            // application keeps running. All other cases open the list window.
            if (ErrorList.Count == 1 && firstError.Exception != null)
            {
                // case: ein einzelner Fehler, mit Exception: im ErrorDialog darstellen
                ErrorDialog.ShowError(firstError.Exception, firstError.ErrorId, false);
            }
            else
            {
                // case: mehrfache Fehler oder Exception nicht vorhanden
                var errorWindow = new wndLoadingErrors(ErrorList) { Owner = Window.GetWindow(this) };
                errorWindow.ShowDialog();
            }
        }

        /// <summary>
        /// Event-Handler für die Anzeige/Auswahl 'Sprache'
        /// </summary>
        private void btnLanguage_Click(object sender, RoutedEventArgs e)
        {
            var languageWindow = new wndLanguage { Owner = Window.GetWindow(this) };
            languageWindow.ShowDialog();
        }

        /// <summary>
        /// Event-Handler für den Aktionslink 'Copy Path to clipboard'
        /// </summary>
        private void HlCopyPath_Click(object sender, RoutedEventArgs e)
        {
            // Path stays null until a path is known, and then nothing is copied.
            if (Path != null)
            {
                Clipboard.SetText(Path);
            }
        }
    }
}
