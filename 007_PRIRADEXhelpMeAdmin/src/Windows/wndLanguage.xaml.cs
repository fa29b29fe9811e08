using System.Windows;
using PRIRADEX.helpMe.Admin.Localization;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Chooses the user interface language; it is saved in the user settings and applies from the next start.
    /// </summary>
    public partial class wndLanguage : Window
    {
        public wndLanguage()
        {
            InitializeComponent();
            cmbLanguage.ItemsSource = Localizator.SupportedLanguages;
            cmbLanguage.SelectedValue = Localizator.Instance?.CurrentLanguage?.TwoLetterISOLanguageName ?? "en";
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            if (cmbLanguage.SelectedValue is string languageCode)
            {
                Localizator.SaveLanguage(languageCode);
            }

            DialogResult = true;
        }
    }
}
