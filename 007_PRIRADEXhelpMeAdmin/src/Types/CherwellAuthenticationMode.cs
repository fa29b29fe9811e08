/*
 * Three modes with no localization attributes; Internal, the first, is the default 0.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum CherwellAuthenticationMode
    {
        Internal,
        Windows,
        LDAP
    }
}
