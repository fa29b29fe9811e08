/*
 * Serializes objects to indented JSON with the first letter of each property name lowercased,
 * using one settings instance built in the static constructor.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;
using RestSharp.Serializers;

namespace PRIRADEX.helpMe.Admin.Converter {
    public class FirstLetterLowercaseJsonSerializer {

        static readonly JsonSerializerSettings Settings;

        public static string SerializeObject(object o) {
            return JsonConvert.SerializeObject(o, Formatting.Indented, Settings);
        }

        static FirstLetterLowercaseJsonSerializer() {
            Settings = new JsonSerializerSettings { ContractResolver = new LowercaseContractResolver() };
        }

        public class LowercaseContractResolver : DefaultContractResolver {
            protected override string ResolvePropertyName(string propertyName) {
                // Names that already start lowercase are returned unchanged; otherwise only the
                // first character changes, so "UserName" becomes "userName".
                char c = propertyName[0];
                return char.IsLower(c) ? propertyName : char.ToLowerInvariant(c).ToString() + propertyName.Substring(1);
            }
        }
    }
}
