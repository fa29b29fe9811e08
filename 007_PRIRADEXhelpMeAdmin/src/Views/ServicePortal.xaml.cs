/*
 * Code-behind for a user control that links to the service portal sections. Each of its three
 * hyperlink click handlers passes a fixed navigation target to the MainWindow hosting the control.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Views
{
    public partial class ServicePortal : UserControl
    {
        /// <summary>
        /// Creates a new instance of the <see cref="ServicePortal"/> class.
        /// </summary>
        public ServicePortal()
        {
            this.InitializeComponent();
        }

        #region Methods

        /// <summary>
        /// If the hosting window is not a MainWindow, the cast gives null and the click is ignored.
        /// </summary>
        private void NavigateTo(TreeViewNavigationTarget target)
            => (Window.GetWindow(this) as MainWindow)?.NavigateTo(target);

        #endregion Methods

        #region EventHandlers

        private void hlGoToServicePortalGeneral_Click(object sender, RoutedEventArgs e) =>
            this.NavigateTo(target: TreeViewNavigationTarget.ServicePortalGeneral);

        /// <summary>
        /// This link goes to the window-settings overview target rather than to a single settings
        /// page.
        /// </summary>
        private void hlGoToServicePortalWindowSettings_Click(object sender, RoutedEventArgs e) =>
            this.NavigateTo(target: TreeViewNavigationTarget.ServicePortalWindowSettingOverview);

        private void hlGoToServicePortalCommunicationClientService_Click(object sender, RoutedEventArgs e) =>
            this.NavigateTo(target: TreeViewNavigationTarget.ServicePortalCommunicationClientService);

        #endregion EventHandlers
    }
}
