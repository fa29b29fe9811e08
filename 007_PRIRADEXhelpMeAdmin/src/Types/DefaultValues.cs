/*
 * Holds fixed defaults for the admin tool: window sizes, a placeholder sender address, the
 * support-case hotkey, a relative configuration path, Cherwell template and field names, and the
 * default list of collected values. The {%...%} strings are placeholder tokens that are stored as
 * text here.
 */
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.Types
{
    public static class DefaultValues
    {
        public const int WINDOW_SETTING_WIDTH_SERVICE_PORTAL_INTEGRATED = 800;
        public const int WINDOW_SETTING_HEIGHT_SERVICE_PORTAL_INTEGRATED = 600;
        public const int WINDOW_SETTING_WIDTH_SERVICE_PORTAL = 900;
        public const int WINDOW_SETTING_HEIGHT_SERVICE_PORTAL = 645;
        public const int WINDOW_SETTING_WIDTH_SUPPORT_CASE = 900;
        public const int WINDOW_SETTING_HEIGHT_SUPPORT_CASE = 645;
        public const string ALTERNATIVE_SENDER_ADRESS_DEFAULT = "{%ActiveDirectory.User.mail%}";

        public const string CREATE_SUPPORT_CASE_HOTKEY = "WIN + SHIFT + 0x48"; // WIN & SHIFT & H
        /// <summary>
        /// A relative path, so the file it points to depends on the directory it is resolved
        /// against.
        /// </summary>
        public const string STANDARD_CONFIGURATION_PATH = @"..\Client\Configuration.xml";

        public const string STANDARD_CHERWELL_INCIDENT_TEMPLATE_NAME = "Incident";
        public const string STANDARD_CHERWELL_CUSTOMER_MAPPING_TEMPLATE_NAME = "CustomerInternal";
        public const string STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_NAME = "DomainSamAccountName";
        /// <summary>
        /// Placeholder text kept as written, not a resolved user name.
        /// </summary>
        public const string STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_VALUE = @"{%Local.UserName%}";

        /// <summary>
        /// Builds a fresh collection on every read, so callers can edit their copy without changing
        /// later defaults. It holds eight entries: seven local values and one Active Directory
        /// telephone lookup.
        /// </summary>
        public static NotifySpecificPropertyChangedObservableCollection<CollectedValue> COLLECTED_VALUES
        {
            get
            {
                return new NotifySpecificPropertyChangedObservableCollection<CollectedValue>
                {
                    new LocalCollectedValue("{%String.CollectedValues.OperatingSystem%}", CollectedValueLocalType.OS),
                    new LocalCollectedValue("{%String.CollectedValues.OSSystemType%}", CollectedValueLocalType.OsSystemType),
                    new LocalCollectedValue("{%String.CollectedValues.ComputerName%}", CollectedValueLocalType.ComputerName),
                    new LocalCollectedValue("{%String.CollectedValues.Clientname%}", CollectedValueLocalType.ClientName),
                    new LocalCollectedValue("{%String.CollectedValues.UserName%}", CollectedValueLocalType.UserName),
                    new ActiveDirectoryCollectedValue(ActiveDirectorySource.User, "{%String.CollectedValues.Phone%}", "telephoneNumber"),
                    new LocalCollectedValue("{%String.CollectedValues.SessionId%}", CollectedValueLocalType.SessionID),
                    new LocalCollectedValue("{%String.CollectedValues.AssignedIPAddresses%}", CollectedValueLocalType.IP),
                };
            }
        }
        public const ProxyMode PROXY_MODE = ProxyMode.UseDefault;
    }
}
