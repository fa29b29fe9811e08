/*
 * Recipient kinds To, Cc and Bcc with implicit values 0 to 2.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum SendingType
    {
        To,
        Cc,
        Bcc
    }
}
