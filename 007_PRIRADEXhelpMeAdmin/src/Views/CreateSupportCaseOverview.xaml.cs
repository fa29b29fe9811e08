/*
 * Code-behind for a user control whose three hyperlink click handlers each ask the hosting main
 * window to open one create-support-case tree view section. The control keeps no state of its own.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Views
{
    public partial class CreateSupportCaseOverview : UserControl
    {
        /// <summary>
        /// Creates a new instance of the <see cref="CreateSupportCaseOverview"/> class.
        /// </summary>
        public CreateSupportCaseOverview()
        {
            this.InitializeComponent();
        }

        #region Methods

        /// <summary>
        /// If the control is not hosted in a MainWindow, or not yet in any window, the cast gives
        /// null and the null-conditional call makes the click do nothing.
        /// </summary>
        private void NavigateTo(TreeViewNavigationTarget target)
            => (Window.GetWindow(this) as MainWindow)?.NavigateTo(target);

        #endregion Methods

        #region EventHandlers

        private void hlGoToCreateSupportCaseGeneral_Click(object sender, RoutedEventArgs e) =>
            this.NavigateTo(target: TreeViewNavigationTarget.CreateSupportCaseGeneral);

        private void hlGoToCreateSupportCaseWindowSettings_Click(object sender, RoutedEventArgs e) =>
            this.NavigateTo(target: TreeViewNavigationTarget.CreateSupportCaseWindowSettings);

        private void hlGoToCreateSupportCaseInputFields_Click(object sender, RoutedEventArgs e) =>
            this.NavigateTo(target: TreeViewNavigationTarget.CreateSupportCaseInputFields);

        #endregion EventHandlers
    }
}
