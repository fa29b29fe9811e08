/*
 * Holds the lowest, current and highest configuration file version strings as constants.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public static class ConfigurationFileVersions
    {
        public const string MIN_VERSION = "2.1.0";
        public const string CURRENT_VERSION = "2.2.0";
        public const string MAX_VERSION = "2.2.0";

    }
}
