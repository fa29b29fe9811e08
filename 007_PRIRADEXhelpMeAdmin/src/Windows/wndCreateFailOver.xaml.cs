using System.Windows;
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Asks whether an upgraded configuration is saved as a separate failover file (Yes), over the original (No), or not at all (Cancel).
    /// </summary>
    public partial class wndCreateFailOver : Window
    {
        public MessageBoxResult Result { get; private set; } = MessageBoxResult.None;

        public wndCreateFailOver()
        {
            InitializeComponent();
        }

        private void btnYes_Click(object sender, RoutedEventArgs e)
        {
            Result = MessageBoxResult.Yes;
            DialogResult = true;
        }

        private void btnNo_Click(object sender, RoutedEventArgs e)
        {
            Result = MessageBoxResult.No;
            DialogResult = true;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            Result = MessageBoxResult.Cancel;
        }

        private void hlHelp_Click(object sender, RoutedEventArgs e)
        {
            Help.ShowHelp(Help.HelpLinkType.FailoverConfiguration);
        }
    }
}
