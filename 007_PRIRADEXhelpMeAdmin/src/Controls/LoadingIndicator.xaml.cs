/*
 * Keeps keyboard focus on the loading indicator while it is visible.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace PRIRADEX.helpMe.Admin.Controls
{
    public partial class LoadingIndicator : UserControl
    {
        public LoadingIndicator()
        {
            InitializeComponent();
        }

        // Schützt den Indikator vor Tastaturaktionen.
        private void UserControl_PreviewLostKeyboardFocus(object sender, KeyboardFocusChangedEventArgs e)
        {
            if (Visibility == Visibility.Visible)
            {
                // Marking the event handled cancels the focus change, and Focus() then puts focus
                // back on the control itself.
                e.Handled = true;
                Focus();
            }
        }
    }
}
