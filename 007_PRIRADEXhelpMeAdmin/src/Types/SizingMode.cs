/*
 * Two sizing choices tagged with the keys ViewsDefaultWindow and ViewsDefaultContent; Window is 0.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum SizingMode
    {
        [LocalizeAs("ViewsDefaultWindow")]
        Window,
        [LocalizeAs("ViewsDefaultContent")]
        Content
    }
}
