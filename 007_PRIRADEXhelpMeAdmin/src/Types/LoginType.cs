/*
 * Has a single member, so default(LoginType) is always Basic.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum LoginType
    {
        Basic
    }
}
