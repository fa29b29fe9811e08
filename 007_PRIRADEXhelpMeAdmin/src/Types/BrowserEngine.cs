/*
 * Names a Default choice followed by four specific engine versions, each tagged with a LocalizeAs
 * key.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum BrowserEngine
    {
        [LocalizeAs("ViewsUseDefaultInternetExplorerVersionDescription")]
        Default,
        /// <summary>
        /// The members from IE8 to IE11 take implicit values 1 through 4 after Default (0).
        /// </summary>
        [LocalizeAs("ViewsInternetExplorer8Name")]
        IE8,
        [LocalizeAs("ViewsInternetExplorer9Name")]
        IE9,
        [LocalizeAs("ViewsInternetExplorer10Name")]
        IE10,
        [LocalizeAs("ViewsInternetExplorer11Name")]
        IE11
    }
}
