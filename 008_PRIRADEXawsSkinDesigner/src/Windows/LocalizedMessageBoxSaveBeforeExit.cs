/*
 * Shows a Yes/No/Cancel warning as soon as it is constructed. The answer is kept in Result, mapped
 * to Save, Discard or Cancel.
 */
using System.Windows;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.Windows
{
    /// <summary>
    /// Asks whether unsaved changes are saved first; the answer is in <see cref="Result"/>.
    /// </summary>
    public class LocalizedMessageBoxSaveBeforeExit
    {
        public enum SaveBeforeExitResult
        {
            Save,
            Discard,
            Cancel
        }

        public LocalizedMessageBoxSaveBeforeExit()
        {
            var answer = MessageBox.Show(Resources.SaveBeforeExitWarningText, Resources.SaveBeforeExitTitle,
                MessageBoxButton.YesNoCancel, MessageBoxImage.Warning);
            // Yes saves and No discards. Any other result, such as closing the box, counts as
            // Cancel.
            Result = answer switch
            {
                MessageBoxResult.Yes => SaveBeforeExitResult.Save,
                MessageBoxResult.No => SaveBeforeExitResult.Discard,
                _ => SaveBeforeExitResult.Cancel
            };
        }

        public SaveBeforeExitResult Result { get; }
    }
}
