/*
 * Code-behind for an overview page whose three link handlers each send a different navigation
 * target to the hosting main window, which then switches to that settings page.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Übersichtsseite
    /// </summary>
    public partial class WindowSettingsOverview : UserControl
    {
        public WindowSettingsOverview()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The window is looked up at click time; if the control sits in no window or in one that
        /// is not a MainWindow, the cast gives null and the click is ignored.
        /// </summary>
        private void NavigateTo(TreeViewNavigationTarget target)
        {
            (Window.GetWindow(this) as MainWindow)?.NavigateTo(target);
        }

        private void hlGoToCreateSupportCaseOverview_Click(object sender, RoutedEventArgs e)
        {
            NavigateTo(TreeViewNavigationTarget.CreateSupportCaseOverview);
        }

        private void hlGoToServicePortalOverview_Click(object sender, RoutedEventArgs e)
        {
            NavigateTo(TreeViewNavigationTarget.ServicePortalOverView);
        }

        private void hlGoToWindowSettingsGeneral_Click(object sender, RoutedEventArgs e)
        {
            NavigateTo(TreeViewNavigationTarget.WindowSettingsGeneral);
        }
    }
}
