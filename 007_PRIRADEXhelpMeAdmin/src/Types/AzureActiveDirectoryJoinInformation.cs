/*
 * Lists thirteen join details with implicit values 0 through 12 and no localization attributes.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum AzureActiveDirectoryJoinInformation
    {
        /// <summary>
        /// Inserting a member here would shift the numeric value of every later member.
        /// </summary>
        JoinType,
        DeviceId,
        IdpDomain,
        TenantId,
        TenantDisplayName,
        JoinUserEmail,
        MdmEnrollmentUrl,
        MdmTermsOfUseUrl,
        MdmComplianceUrl,
        UserSettingSyncUrl,
        UserJoinInfoEmail,
        UserJoinInfoUserKeyId,
        UserJoinInfoUserKeyName
    }
}
