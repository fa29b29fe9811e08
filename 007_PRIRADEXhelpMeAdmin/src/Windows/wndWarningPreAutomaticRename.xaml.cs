/*
 * WPF dialog window whose continue button closes it and reports a positive result to the caller.
 */
using System.Windows;
using System.Windows.Controls;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndWarningPreAutomaticRename.xaml
    /// </summary>
    public partial class wndWarningPreAutomaticRename : Window
    {
        public wndWarningPreAutomaticRename()
        {
            InitializeComponent();
        }

        private void btnContinue_Click(object sender, RoutedEventArgs e)
        {
            // Setting this closes the dialog so ShowDialog returns true, while closing it any
            // other way returns false.
            DialogResult = true;
        }
    }
}
