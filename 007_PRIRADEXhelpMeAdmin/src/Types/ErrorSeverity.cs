/*
 * Severity levels spaced 10 apart around Normal (0), so numeric ordering ranks them.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum ErrorSeverity
    {
        Lowest = -20,
        Lower = -10,
        Normal = 0,
        Higher = 10,
        Highest = 20
    }
}
