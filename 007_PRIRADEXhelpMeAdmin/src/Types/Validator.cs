using System.Runtime.Serialization;
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    /// <summary>
    /// Written to JSON as "not-empty" or "e-mail". Renaming a member does not change the stored
    /// text, but changing the attribute values breaks existing data.
    /// </summary>
    [Newtonsoft.Json.JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum Validator
    {
        /// <summary>
        /// Checks whether this field is not empty.
        /// </summary>
        [EnumMember(Value = "not-empty")]
        [SerializeAs("not-empty")]
        NotEmpty,

        /// <summary>
        /// Checks whether this field contains an e-mail address.
        /// </summary>
        [EnumMember(Value = "e-mail")]
        [SerializeAs("e-mail")]
        Email
    }
}
