/*
 * Three answers to a save-before-exit prompt; Save is the default 0.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum SaveBeforExitResults
    {
        Save,
        DontSave,
        Cancel
    }
}
