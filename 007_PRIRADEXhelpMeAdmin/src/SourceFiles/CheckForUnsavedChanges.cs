/*
 * Asks whether to save pending edits, opening a modal save-before-exit dialog owned by the main
 * window only when the view model reports changes.
 */
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Windows;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.SourceFiles
{
    public class CheckForUnsavedChanges
    {
        public SaveBeforExitResults AskForSaveOrCancel(IChangeDetectable viewModel, bool isSave = false)
        {
            // A null view model counts as unchanged, so no dialog opens.
            if (viewModel == null || !viewModel.HasChanges)
            {
                return SaveBeforExitResults.DontSave;
            }

            var window = new wndSaveBeforExit();
            window.Owner = Window.GetWindow(Application.Current.MainWindow);
            window.IsSave = isSave;
            window.ShowDialog();

            return window.Results;
        }
    }
}
