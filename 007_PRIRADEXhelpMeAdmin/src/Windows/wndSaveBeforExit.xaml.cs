using System.Windows;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Asks whether unsaved changes are saved (or, for a dialog, taken over) first; closing the window cancels.
    /// </summary>
    public partial class wndSaveBeforExit : Window
    {
        private bool _isSave;

        public SaveBeforExitResults Results { get; private set; } = SaveBeforExitResults.Cancel;

        /// <summary>
        /// True where the changes go to the configuration file (main window), false where a dialog takes them over.
        /// </summary>
        public bool IsSave
        {
            get => _isSave;
            set
            {
                _isSave = value;
                txtWarning.Text = value
                    ? Properties.Resources.WindowSaveBeforeExitSaveWarningText
                    : Properties.Resources.WindowSaveBeforeExitAcceptChangesWarningText;
            }
        }

        public wndSaveBeforExit()
        {
            InitializeComponent();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            Results = SaveBeforExitResults.Save;
            DialogResult = true;
        }

        private void btnDontSave_Click(object sender, RoutedEventArgs e)
        {
            Results = SaveBeforExitResults.DontSave;
            DialogResult = true;
        }
    }
}
