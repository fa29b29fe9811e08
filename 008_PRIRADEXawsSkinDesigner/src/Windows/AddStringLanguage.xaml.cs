using System.Collections.Generic;
using System.Globalization;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.Localization;

namespace PRIRADEX.aws.SkinDesigner.Windows
{
    /// <summary>
    /// Asks for the language a string gets a new translation in.
    /// </summary>
    public partial class AddStringLanguage : Window
    {
        public AddStringLanguage()
        {
            InitializeComponent();
        }

        public List<CultureInfo> Languages => Localizator.SupportedStringLanguages;

        public CultureInfo SelectedLanguage { get; set; }

        private void btnAdd_OnClick(object sender, RoutedEventArgs e)
        {
            // Without a choice the dialog stays open.
            if (SelectedLanguage == null)
            {
                return;
            }

            DialogResult = true;
        }
    }
}
