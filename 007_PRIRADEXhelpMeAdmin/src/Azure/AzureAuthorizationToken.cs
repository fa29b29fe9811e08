/*
 * Receives an access token and its lifetime in the JSON fields expires_in and access_token, which
 * Newtonsoft.Json maps onto these properties.
 */
using Newtonsoft.Json;

namespace PRIRADEX.helpMe.Admin.Azure
{
    public class AzureAuthorizationToken {
        [JsonProperty("expires_in")]
        public int ExpiresIn { get; set; }
        [JsonProperty("access_token")]
        public string AccessToken { get; set; }

        public AzureAuthorizationToken() {

        }
    }
}
