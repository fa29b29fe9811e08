/*
 * Two choices tagged with the LocalizeAs keys ViewsDefault and ViewsDefaultIntegrated; Default is
 * 0.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum BrowserType
    {
        [LocalizeAs("ViewsDefault")]
        Default,
        [LocalizeAs("ViewsDefaultIntegrated")]
        Integrated
    }
}
