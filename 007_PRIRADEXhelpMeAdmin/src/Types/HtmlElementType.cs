using System.Runtime.Serialization;

namespace PRIRADEX.helpMe.Admin.Types
{
    /// <summary>
    /// Serialized by name through EnumMember values, for example "dropdown", rather than by number.
    /// </summary>
    [Newtonsoft.Json.JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum HtmlElementType
    {
        /// <summary>
        /// Creates a dropdown with provided items
        /// </summary>
        [EnumMember(Value = "dropdown")]
        Dropdown,

        /// <summary>
        /// Creates a simple form-control input
        /// </summary>
        [EnumMember(Value = "textbox")]
        Textbox,

        /// <summary>
        /// Creates a form-control textarea
        /// </summary>
        [EnumMember(Value = "textarea")]
        Textarea
    }
}
