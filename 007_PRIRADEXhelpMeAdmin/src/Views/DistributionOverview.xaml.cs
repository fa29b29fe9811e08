/*
 * Code-behind for a distribution landing page. Its three links ask the hosting MainWindow to
 * switch to the general, profiles or connection-settings section.
 */
using PRIRADEX.helpMe.Admin.Types;
using System.Windows;
using System.Windows.Controls;

namespace PRIRADEX.helpMe.Admin.Views
{
  public partial class DistributionOverview : UserControl
  {
    public DistributionOverview() { InitializeComponent(); }

    /// <summary>
    /// The ?. makes a click do nothing when the control is not hosted in a MainWindow.
    /// </summary>
    private void NavigateTo(TreeViewNavigationTarget target) => (Window.GetWindow(this) as MainWindow)?.NavigateTo(target);

    private void hlGoToDistributionGeneral_Click(object sender, RoutedEventArgs e) => NavigateTo(TreeViewNavigationTarget.DistributionGeneral);

    private void hlGoToDistributionProfiles_Click(object sender, RoutedEventArgs e) => NavigateTo(TreeViewNavigationTarget.DistributionProfiles);

    private void hlGoToDistributionConnectionSettings_Click(object sender, RoutedEventArgs e) => NavigateTo(TreeViewNavigationTarget.DistributionConnectionSetting);
  }
}
