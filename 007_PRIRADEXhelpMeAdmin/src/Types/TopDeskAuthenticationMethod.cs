/*
 * Two TopDesk sign-in methods, each tagged with a LocalizeAs key that carries the
 * TopDeskAuthenticationMethod prefix.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum TopDeskAuthenticationMethod
    {
        /// <summary>
        /// Application is 0 and is therefore the default.
        /// </summary>
        [LocalizeAs("TopDeskAuthenticationMethodApplication")]
        Application,
        [LocalizeAs("TopDeskAuthenticationMethodOperator")]
        Operator
    }
}
