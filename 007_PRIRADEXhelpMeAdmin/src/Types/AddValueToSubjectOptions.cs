/*
 * Offers three positions; No comes first, so it is the default value 0.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum AddValueToSubjectOptions
    {
        No,
        Before,
        After
    }
}
