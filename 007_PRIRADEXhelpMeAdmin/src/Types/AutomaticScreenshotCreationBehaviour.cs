/*
 * Three choices, Yes, No and Ask, each tagged with a LocalizeAs key of the same name.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum AutomaticScreenshotCreationBehaviour
    {
        [LocalizeAs("Yes")]
        Yes,
        [LocalizeAs("No")]
        No,
        [LocalizeAs("Ask")]
        Ask
    }
}
