/*
 * Code-behind for a settings page whose only logic is a link handler that asks the hosting main
 * window to switch to the custom replacements page.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Kommunikationseinstellungen – Clientservice
    /// </summary>
    public partial class CommunicationClientService : UserControl
    {
        public CommunicationClientService()
        {
            InitializeComponent();
        }

        /// <summary>
        /// If the control is not inside a MainWindow, the cast gives null and the click does
        /// nothing.
        /// </summary>
        private void NavigateTo(TreeViewNavigationTarget target)
        {
            (Window.GetWindow(this) as MainWindow)?.NavigateTo(target);
        }

        private void hlGoToCustomReplacements_Click(object sender, RoutedEventArgs e)
        {
            NavigateTo(TreeViewNavigationTarget.CustomReplacements);
        }
    }
}
