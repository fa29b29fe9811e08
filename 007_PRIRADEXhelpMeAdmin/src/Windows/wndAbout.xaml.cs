/*
 * Shows an about window with the running assembly's version and the licensee and licence type of
 * the desktop client licence. The constructor fills the three dependency properties once, and the
 * hyperlink handler opens the product website.
 */
using PRIRADEX.helpMe.Admin.Extensions;
using System.Reflection;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndAbout.xaml
    /// </summary>
    public partial class wndAbout : Window
    {
        // Using a DependencyProperty as the backing store for Version.
        public static readonly DependencyProperty VersionProperty =
            DependencyProperty.Register("Version", typeof(string), typeof(wndAbout), new PropertyMetadata(null));
        // Using a DependencyProperty as the backing store for Licencee.
        public static readonly DependencyProperty LicenceeProperty =
            DependencyProperty.Register("Licencee", typeof(string), typeof(wndAbout), new PropertyMetadata(null));
        // Using a DependencyProperty as the backing store for LicenceType.
        public static readonly DependencyProperty LicenceTypeProperty =
            DependencyProperty.Register("LicenceType", typeof(string), typeof(wndAbout), new PropertyMetadata(null));

        #region Properties
        /// <summary>
        /// The values are set only in the constructor; because they are dependency properties, WPF
        /// bindings see them when they are assigned.
        /// </summary>
        public string Version
        {
            get { return (string)GetValue(VersionProperty); }
            set { SetValue(VersionProperty, value); }
        }
        public string Licencee
        {
            get { return (string)GetValue(LicenceeProperty); }
            set { SetValue(LicenceeProperty, value); }
        }
        public string LicenceType
        {
            get { return (string)GetValue(LicenceTypeProperty); }
            set { SetValue(LicenceTypeProperty, value); }
        }
        #endregion

        public wndAbout()
        {
            InitializeComponent();

            this.Version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
            // The licence is looked up for the desktop client product type, and only its licensee
            // and licence type are kept.
            var licence = global::Security.Licence.GetLicence(global::Security.Licence.ProductType.DesktopClients);
            this.Licencee = licence.Licencee;
            this.LicenceType = licence.LicenceType;
        }

        private void hyperlink_Click(object sender, RoutedEventArgs e)
        {
            // Opening the link, including the choice of language, is left entirely to
            // LinkExtension.
            LinkExtension.OpenProductWebsiteWithCurrentLanguage();
        }
    }
}
