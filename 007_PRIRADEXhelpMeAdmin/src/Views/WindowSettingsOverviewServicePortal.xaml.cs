/*
 * Code-behind for the service portal overview page, where two link handlers jump to the service
 * portal or integrated browser window settings by passing a target to the main window.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Übersichtsseite Fenstereinstellungen – Serviceportal
    /// </summary>
    public partial class WindowSettingsOverviewServicePortal : UserControl
    {
        public WindowSettingsOverviewServicePortal()
        {
            InitializeComponent();
        }

        /// <summary>
        /// This repeats the lookup used by the other overview pages: with no hosting MainWindow,
        /// the null-conditional call skips navigation.
        /// </summary>
        private void NavigateTo(TreeViewNavigationTarget target)
        {
            (Window.GetWindow(this) as MainWindow)?.NavigateTo(target);
        }

        private void hlGoToServicePortalWindowSettings_Click(object sender, RoutedEventArgs e)
        {
            NavigateTo(TreeViewNavigationTarget.WindowSettingsServicePortal);
        }

        private void hlGoToIntegratedBrowserWindowSettings_Click(object sender, RoutedEventArgs e)
        {
            NavigateTo(TreeViewNavigationTarget.WindowSettingsIntegratedBrowser);
        }
    }
}
