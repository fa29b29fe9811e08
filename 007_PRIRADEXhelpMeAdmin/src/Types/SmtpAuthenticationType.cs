/*
 * Three SMTP authentication choices, each tagged with a LocalizeAs key that carries the
 * WindowSmtpAuthenticationType prefix.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum SmtpAuthenticationType
    {
        /// <summary>
        /// Windows is the first member, so an unset value falls back to it.
        /// </summary>
        [LocalizeAs("WindowSmtpAuthenticationTypeWindows")]
        Windows,
        [LocalizeAs("WindowSmtpAuthenticationTypeProvided")]
        Provided,
        [LocalizeAs("WindowSmtpAuthenticationTypeAnonymous")]
        Anonymous
		}
}
