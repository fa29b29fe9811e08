/*
 * Pins each attribute kind to an explicit int from 0 to 9, so stored numbers survive reordering.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum AttributeType : int
    {
        /// <summary>
        /// Unknown is 0, so an unset AttributeType defaults to it.
        /// </summary>
        Unknown = 0,
        String = 1,
        DistinguishedName = 2,
        OctetString = 3,
        Integer = 4,
        Boolean = 5,
        TelephoneNumber = 6,
        GeneralizedTime = 7,
        Binary = 8,
        LargeInteger = 9
    }
}
