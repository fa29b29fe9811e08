/*
 * Maps a directory attribute's syntax OID to an AttributeType once, in the constructor, so Syntax
 * and Type never disagree. Two full OIDs are matched first; any other OID must start with the
 * shared prefix and is then matched on its remaining suffix.
 */
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models
{
    /// <summary>
    /// An attribute of the directory schema; its type follows from the LDAP syntax OID of the subschema entry.
    /// </summary>
    public class ActiveDirectoryAttribute
    {
        /// <summary>
        /// Shared prefix; the second switch compares only the text after it.
        /// </summary>
        private const string LDAP_SYNTAX_PREFIX = "1.3.6.1.4.1.1466.115.121.1.";

        public string Syntax { get; }

        public AttributeType Type { get; }

        public ActiveDirectoryAttribute(string syntax)
        {
            Syntax = syntax;
            Type = GetAttributeType(syntax);
        }

        private static AttributeType GetAttributeType(string syntax)
        {
            switch (syntax)
            {
                case "1.2.840.113556.1.4.906":
                    return AttributeType.LargeInteger;
                case "1.2.840.113556.1.4.907":
                    return AttributeType.OctetString;
            }

            // A null syntax matches no case in the switch above and ends here as Unknown, as does
            // any OID outside the prefix.
            if (syntax == null || !syntax.StartsWith(LDAP_SYNTAX_PREFIX))
            {
                return AttributeType.Unknown;
            }

            // The whole suffix must match: 1.3.6.1.4.1.1466.115.121.1.27 gives "27" and Integer,
            // while a longer suffix such as "27.1" falls to Unknown.
            switch (syntax.Substring(LDAP_SYNTAX_PREFIX.Length))
            {
                case "15":
                case "26":
                case "36":
                case "44":
                    return AttributeType.String;
                case "12":
                    return AttributeType.DistinguishedName;
                case "40":
                    return AttributeType.OctetString;
                case "27":
                    return AttributeType.Integer;
                case "7":
                    return AttributeType.Boolean;
                case "50":
                    return AttributeType.TelephoneNumber;
                case "24":
                case "53":
                    return AttributeType.GeneralizedTime;
                case "5":
                    return AttributeType.Binary;
                default:
                    return AttributeType.Unknown;
            }
        }
    }
}
