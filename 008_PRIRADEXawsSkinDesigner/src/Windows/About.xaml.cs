using System.Windows;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.ViewModels;

namespace PRIRADEX.aws.SkinDesigner.Windows
{
    /// <summary>
    /// Shows the program's title and version and links to the product website.
    /// </summary>
    public partial class About : Window
    {
        public About(MainWindowViewModel mainWindowViewModel)
        {
            DataContext = mainWindowViewModel;
            InitializeComponent();
            txtVersion.Text = string.Format(Properties.Resources.WindowAboutVersion, VersionHelper.GetDocumentationVersion());
        }

        private void lnkWebsite_OnClick(object sender, RoutedEventArgs e)
        {
            WebsiteHelper.OpenProductWebsiteWithCurrentLanguage();
        }
    }
}
