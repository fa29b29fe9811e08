/*
 * Connection states in order; NotConnected is 0 and therefore the default.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum LdapConnectionStatus
    {
        NotConnected,
        Connecting,
        Connected,
        Error
    }
}
