/*
 * Lists the two authentication choices for Azure Active Directory, each tagged with a LocalizeAs
 * key.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Models
{
  public enum AzureActiveDirectoryAuthenticationType
  {
    /// <summary>
    /// Certificate is the first member (value 0), so it is the default.
    /// </summary>
    [LocalizeAs("AzureActiveDirectoryAuthenticationTypeCertificate")]
    Certificate,
    [LocalizeAs("AzureActiveDirectoryAuthenticationTypeClientSecret")]
    ClientSecret
  }
}
