/*
 * Nine locally collected values, each tagged with a LocalizeAs key that carries the
 * CollectedValueLocalType prefix.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum CollectedValueLocalType
    {
        /// <summary>
        /// The implicit values run from OS (0) to MacAddress (8).
        /// </summary>
        [LocalizeAs("CollectedValueLocalTypeOs")]
        OS,
        [LocalizeAs("CollectedValueLocalTypeOsSystemType")]
        OsSystemType,
        [LocalizeAs("CollectedValueLocalTypeComputername")]
        ComputerName,
        [LocalizeAs("CollectedValueLocalTypeClientname")]
        ClientName,
        [LocalizeAs("CollectedValueLocalTypeUsername")]
        UserName,
        [LocalizeAs("CollectedValueLocalTypeUserPrincipalName")]
        UserPrincipalName,
        [LocalizeAs("CollectedValueLocalTypeSessionID")]
        SessionID,
        /// <summary>
        /// Adding a member before the end would renumber all later members, which matters wherever
        /// the values are stored as integers.
        /// </summary>
        [LocalizeAs("CollectedValueLocalTypeIP")]
        IP,
        [LocalizeAs("CollectedValueLocalTypeMacAddress")]
        MacAddress
    }
}
