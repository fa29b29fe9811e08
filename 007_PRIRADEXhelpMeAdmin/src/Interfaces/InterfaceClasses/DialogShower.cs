using System.Windows;
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Interfaces.InterfaceClasses
{
    /// <summary>
    /// Shows a message box centred on the given window.
    /// </summary>
    public class DialogShower : IDialogService
    {
        public void ShowMessageBox(string message, string caption, MessageBoxButton button, MessageBoxImage icon, Window window)
        {
            MessageBoxHelper.ShowCentered(message, caption, button, icon, window);
        }
    }
}
