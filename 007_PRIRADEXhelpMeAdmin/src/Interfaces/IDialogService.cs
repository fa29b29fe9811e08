/*
 * Shows a WPF message box with caption, buttons, icon and owner window; the void return means the
 * clicked button is not reported back.
 */
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Interfaces
{
    public interface IDialogService
    {
        void ShowMessageBox(string message, string caption, MessageBoxButton button, MessageBoxImage icon, Window window);
    }
}
