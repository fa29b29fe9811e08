using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Security;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.ViewModels.wndCollectedValueTypeAzureActiveDirectory;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using RestSharp;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading.Tasks;

namespace PRIRADEX.helpMe.Admin.Azure
{
    /// <summary>
    /// Provides the connection to Azure Active Directory based on Microsoft Graph.
    /// </summary>
    public class AzureDataProvider
    {
        #region <<<<<<<<<<<<<<<<<<<< Singelton >>>>>>>>>>>>>>>>>>>>
        private static AzureDataProvider _instance = null;
        /// <summary>
        /// Provide acces to the class data provider based on the singleton pattern
        /// </summary>
        public static AzureDataProvider Instance
        {
            get
            {
                // Created on first access. All callers share the cached token and the RestClient
                // held by this one instance.
                if (_instance == null)
                {
                    _instance = new AzureDataProvider();
                }

                return _instance;
            }
        }
        #endregion <<<<<<<<<<<<<<<<<<<< Singelton >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Private fields >>>>>>>>>>>>>>>>>>>>
        private RestClient _microsoftGraphRestClient;            // Field to handle the Microsoft Graph endpoint
        private DateTime _settingsLastChangeDate;                // Field to check if the settings has changed and the token needs to renew
        private DateTime _authorizationTokenExpirationTime;      // Field to check if the token must be renewed 
        private string _authorizationToken;                      // Field for a valid token to provide the access to Microsoft Graph endpoint
        private readonly HashSet<string> _requiredAttributesParameter = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "id", AttributeDisplayName };   // Field for the attribtues required for the query
        private const int TokenExpirationBufferTime = 30;       // Buffer time in seconds for renewing the token, in case of slow network conditions
        #endregion <<<<<<<<<<<<<<<<<<<< Private fields >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Const fields >>>>>>>>>>>>>>>>>>>>
        private const string AttributeDisplayName = "displayName"; // Constant for the display name of active directory entry 
        private const string MicrosoftGraphBaseUrl = "https://graph.microsoft.com/v1.0/"; // Base url for Microsoft Graph
        #endregion <<<<<<<<<<<<<<<<<<<< Const fields >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Private properties >>>>>>>>>>>>>>>>>>>>
        /// <summary>
        /// The RestClient used to perform request with Microsoft Graph endpoint
        /// </summary>
        private RestClient MicrosoftGraphRestClient
        {
            // Created once and reused. The base URL ends with "/", so relative paths such as
            // "users" resolve under v1.0.
            get { return _microsoftGraphRestClient ?? (_microsoftGraphRestClient = new RestClient(MicrosoftGraphBaseUrl)); }
        }
        #endregion <<<<<<<<<<<<<<<<<<<< Private properties >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Constructor >>>>>>>>>>>>>>>>>>>>
        /// <summary>
        /// Constructor to initialize the data provider for Azure Active Directory
        /// </summary>
        private AzureDataProvider()
        { }
        #endregion <<<<<<<<<<<<<<<<<<<< Constructor >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Public methods >>>>>>>>>>>>>>>>>>>>
        /// <summary>
        /// Gets an overview of url and selected attribute with the type of source (user or group)
        /// </summary>
        /// <param name="selectedAttributeName">attribute name of the selected entry</param>
        /// <param name="selectedSource">source (user or group) of the selected entry</param>
        /// <returns>list of type <see cref="AzurePreviewEntryViewModel"/> with the collected data</returns>
        public async Task<List<AzurePreviewEntryViewModel>> GetAzureDirectoryEntriesBySelectedAttribute(string selectedAttributeName, AzureActiveDirectorySource selectedSource)
        {
            return await GetAzureDirectoryPreviewEntries(selectedAttributeName, selectedSource);
        }

        /// <summary>
        /// Updates the authentication token with actual credentials, if something is wrong a exception with useful informations will be thrown
        /// </summary>
        public async Task TestConnection()
        {
            // Ensure the settings are up to date
            UpdateSettings();

            // Update the token to check if application id, tenant id and client secret are all okay
            await UpdateAuthorizationToken();
        }
        #endregion <<<<<<<<<<<<<<<<<<<< Public methods >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Private methods >>>>>>>>>>>>>>>>>>>>
        /// <summary>
        /// There are 2 authentication types, client_secret and certificate, we only have to Provide the client_secret or jwt_bearer.
        /// Because we already have the client secret field to prevent from breaking changes
        /// and the jwt_bearer is optional.
        /// </summary>
        /// <returns>The successful response of the token endpoint</returns>
        private async Task<RestResponse> GetAuthorizationTokenResponse()
        {
            // Build the request to get the authorization token from Microsoft Azure.
            var restClient = new RestClient($"https://login.microsoftonline.com/{ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.TenantId}/oauth2/v2.0/Token");
            var restRequest = new RestRequest();
            restRequest.Method = Method.Post;
            restRequest.AddHeader("Content-Type", "application/x-www-form-urlencoded");
            restRequest.AddParameter("client_id", ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.ApplicationId, true);
            restRequest.AddParameter("scope", "https://graph.microsoft.com/.default", true);
            restRequest.AddParameter("grant_type", "client_credentials", true);

            if (ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.AuthenticationType == AzureActiveDirectoryAuthenticationType.ClientSecret)
            {
                // The setting holds the secret in encrypted form; it is decrypted only for this
                // request.
                restRequest.AddParameter("client_secret", PasswordEncryption.Decrypt(ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.ClientSecret), true);
            }

            if (ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.AuthenticationType == AzureActiveDirectoryAuthenticationType.Certificate)
            {
                restRequest.AddParameter("client_assertion_type", "urn:ietf:params:oauth:client-assertion-type:jwt-bearer", true);
                restRequest.AddParameter("client_assertion", GetClientAssertion(), true);
            }

            // Get the response of Microsoft Azure
            var restResponse = await restClient.ExecuteAsync(restRequest);

            // A failed token request throws with the endpoint's response body, which
            // TestConnection passes on as the reason.
            return !restResponse.IsSuccessful
                ? throw new WebException(restResponse.Content)
                : restResponse;
        }

        /// <summary>
        /// Creates Base64 encoded JWT with custom header from cert thumbprint and public end point,
        /// which then is part of a JWT assertion token requested from Microsoft Identity Platform.
        /// </summary>
        /// <returns>The signed client assertion</returns>
        private string GetClientAssertion()
        {
            // Only the first active certificate is used. First throws InvalidOperationException
            // when no certificate is active.
            var certificate = ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.Certificates.First(certificate => certificate.IsActive);

            // The certificate must carry an RSA private key. GetRSAPrivateKey returns null
            // otherwise, and signing then fails.
            var privateKey = certificate.Certificate.GetRSAPrivateKey();

            var header = new Dictionary<string, string>()
            {
                {
                    "alg", "RS256"
                }, //what encryption algorithm to use for signing

                {
                    "typ", "JWT"
                }, //type of the token
                
                {
                    "x5t", Base64UrlEncode(certificate.Certificate.GetCertHash())
                } // thumbprint of the certificate
            };

            var currentTime = DateTimeOffset.UtcNow;
            // The assertion is valid for 10 minutes: nbf is now, exp is now plus 600 seconds.
            var expiration = currentTime.AddSeconds(10 * 60);
            var clientAppId = ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.ApplicationId;
            // The audience must name the same tenant as the token URL.
            var audience = $"https://login.microsoftonline.com/{ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.TenantId}/v2.0";
            var payload = new Dictionary<string, object>()
            {
                {
                    "aud", audience
                }, // Request audience
                {
                    "exp", expiration.ToUnixTimeSeconds()
                }, // Client access token expires at
                {
                    "iss", clientAppId
                }, // Requestor
                {
                    "jti", Guid.NewGuid().ToString()
                }, // JSON Token ID (random GUID)
                {
                    "nbf", currentTime.ToUnixTimeSeconds()
                }, // Client access token validity begins at now
                {
                    "sub", clientAppId
                } // Subject
            };

            var headerBytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(header));
            var payloadBytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(payload));

            var unsignedData = $"{Base64UrlEncode(headerBytes)}.{Base64UrlEncode(payloadBytes)}";

            // RS256 means RSA with PKCS#1 v1.5 padding over SHA-256. It must match "alg" in the
            // header and is computed over the UTF-8 bytes of "header.payload".
            var signature = Base64UrlEncode(privateKey.SignData(Encoding.UTF8.GetBytes(unsignedData), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1));

            var signedData = $"{unsignedData}.{signature}";

            return signedData;
        }

        /// <summary>
        /// Encode a byte array to base 64 and replace this special characters for url usage
        /// </summary>
        /// <param name="arg">The bytes to encode</param>
        /// <returns><see langword="string"/> of the encoded content</returns>
        private string Base64UrlEncode(byte[] arg)
        {
            // Base64url drops the trailing "=" padding and maps "+" to "-" and "/" to "_".
            // Example: "ab+/cd==" becomes "ab-_cd".
            return Convert.ToBase64String(arg).Split('=')[0].Replace('+', '-').Replace('/', '_');
        }

        /// <summary>
        /// Creates all required information for creation of variable of type AzureActiveDirectory by querying Azure Active Directory via Microsoft Graph endpoint
        /// </summary>
        /// <param name="selectedAttributeName">
        /// Attribute which was selected. Is required for the selection of attributes of user/group resource during query
        /// </param>
        /// <param name="selectedSource"><see cref="AzureActiveDirectorySource"/> User or Group, is required to query the correct resource in Azure Directory</param>
        /// <returns>All required information like source url, display name of found attribute</returns>
        private async Task<List<AzurePreviewEntryViewModel>> GetAzureDirectoryPreviewEntries(string selectedAttributeName, AzureActiveDirectorySource selectedSource)
        {
            var azureDirectoryEntries = new List<AzurePreviewEntryViewModel>(); // The result object, each entry represents an entry
                                                                                // found by query against Microsoft Graph endpoint
                                                                                // Path:  https://graph.microsoft.com/v1.0/...

            try
            {
                // This must run before the token check, so a token issued for older credentials is
                // discarded and not reused.
                UpdateSettings();

                // Expiry is compared in local time, matching how it is stored in
                // UpdateAuthorizationToken.
                if (String.IsNullOrWhiteSpace(_authorizationToken) || _authorizationTokenExpirationTime <= DateTime.Now)
                {
                    await UpdateAuthorizationToken();
                }

                // id and displayName are always selected. The chosen attribute is appended unless
                // the case-insensitive set already holds it. Example: "mail" gives
                // "id,displayName,mail", while "DisplayName" adds nothing.
                var selectParameterValue = String.Join(",", _requiredAttributesParameter);

                if (!_requiredAttributesParameter.Contains(selectedAttributeName))
                {
                    selectParameterValue += "," + selectedAttributeName;
                }

                var isFinished = false;
                var firstQuery = true;
                var resource = new StringBuilder();
                // The source's string form plus "s" becomes the Graph collection path, e.g. User
                // gives "Users".
                resource.Append(selectedSource + "s");

                while (!isFinished)
                {
                    var request = new RestRequest(resource.ToString(), Method.Get); // Partial path: users or groups
                    request.AddHeader("Authorization", "Bearer " + _authorizationToken);
                    request.RequestFormat = DataFormat.Json;
                    // Microsoft Graph requires this header for $count queries on directory
                    // objects.
                    request.AddHeader("ConsistencyLevel", "eventual");

                    // $count, $top and $select are sent only on the first request. The nextLink
                    // used for later pages already carries them.
                    if (firstQuery)
                    {
                        request.AddQueryParameter("$count", "true");
                        // The page size of 100 must match the literal 100 in the stop check below.
                        // Otherwise a full page is mistaken for the last one.
                        request.AddQueryParameter("$top", 100);
                        request.AddQueryParameter("$select", selectParameterValue);
                    }

                    var response = await MicrosoftGraphRestClient.ExecuteAsync(request);
                  
                    if (!response.IsSuccessful)
                    {
                        throw new WebException(String.Format(Resources.InfoAzurePreviewNoEntries, selectedAttributeName));
                    }

                    var content = JsonConvert.DeserializeObject<JObject>(response.Content);
                    var contentCount = 0;

                    var azureDirectoryEntriesVisible = new List<AzurePreviewEntryViewModel>();

                    foreach (JToken item in content["value"])
                    {
                        contentCount++;
                        JObject user = JObject.Parse(item.ToString());

                        user.TryGetValue(selectedAttributeName, StringComparison.InvariantCultureIgnoreCase, out JToken selectedAttribute);
                        user.TryGetValue(AttributeDisplayName, StringComparison.InvariantCultureIgnoreCase, out JToken attributeDisplayName);

                        var selectedAttributeDisplayNameAsString = attributeDisplayName?.ToString();

                        // Entries lacking the attribute or a display name are skipped. So is any
                        // entry whose display name was already kept from an earlier page.
                        if (selectedAttribute != null && attributeDisplayName != null && !azureDirectoryEntries.Exists((entry) => entry.Title == selectedAttributeDisplayNameAsString))
                        {
                            if (selectedAttribute.Type == JTokenType.Array)
                            {
                                var attributeAsArray = JArray.Parse(selectedAttribute.ToString());
                                if (attributeAsArray.Count > 0)
                                {
                                    azureDirectoryEntriesVisible.Add(new AzurePreviewEntryViewModel(selectedSource, selectedAttributeDisplayNameAsString, String.Join(", ", attributeAsArray)));
                                }
                            }
                            else
                            {
                                azureDirectoryEntriesVisible.Add(new AzurePreviewEntryViewModel(selectedSource, selectedAttributeDisplayNameAsString, selectedAttribute.ToString()));
                            }
                        }
                    }

                    azureDirectoryEntries.AddRange(azureDirectoryEntriesVisible);

                    // The cap is checked only after a whole page is added, so the result can
                    // exceed 100. Example: 80 kept from page one and 60 from page two returns 140.
                    // A page shorter than 100 is taken as the last page.
                    if (contentCount < 100 || azureDirectoryEntries.Count >= 100)   // Max is 100 entries for preview per source
                    {
                        return azureDirectoryEntries;
                    }

                    var nextLink = content["@odata.nextLink"];

                    if (nextLink == null)
                    {
                        return azureDirectoryEntries;
                    }

                    resource.Length = 0;
                    // nextLink is an absolute URL. Cutting off the base URL leaves a path relative
                    // to MicrosoftGraphRestClient, so it must start with exactly
                    // MicrosoftGraphBaseUrl.
                    resource.Append(nextLink.Value<string>().Substring(MicrosoftGraphBaseUrl.Length));
                    firstQuery = false;
                }
            }
            catch (Exception exc)
            {
                // Every failure, including token errors and a failed page request, is rethrown
                // with the same message. The original exception is kept as the inner exception.
                throw new WebException(String.Format(Resources.InfoAzurePreviewNoEntries, selectedAttributeName), exc);
            }

            return azureDirectoryEntries;
        }

        /// <summary>
        /// Requests a token for the application via Microsoft Identity Platform and processes the response.
        /// </summary>
        private async Task UpdateAuthorizationToken()
        {
            var response = await GetAuthorizationTokenResponse();

            if (response?.IsSuccessful != true)
            {
                throw new WebException(Resources.ErrorLoadingAuthorizationToken);
            }

            var authorizationToken = JsonSerializer.Create().Deserialize<AzureAuthorizationToken>(new JsonTextReader(new StringReader(response.Content)));

            // The token is renewed 30 seconds early. Example: expires_in 3599 is treated as 3569
            // seconds. Lifetimes of 30 seconds or less are used unchanged.
            _authorizationTokenExpirationTime = DateTime.Now.AddSeconds(authorizationToken.ExpiresIn > TokenExpirationBufferTime ? authorizationToken.ExpiresIn - TokenExpirationBufferTime : authorizationToken.ExpiresIn);
            _authorizationToken = authorizationToken.AccessToken;
        }

        /// <summary>
        /// Updates the settings changed date and clears the authorization token of the last settings
        /// </summary>
        private void UpdateSettings()
        {
            // The token is dropped whenever the settings' LastChangeDate differs from the one
            // recorded. The first call also clears the token and records the date.
            if ((_settingsLastChangeDate == DateTime.MinValue && String.IsNullOrWhiteSpace(_authorizationToken)) || _settingsLastChangeDate != ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.LastChangeDate)
            {
                _authorizationToken = null;
                _settingsLastChangeDate = ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.LastChangeDate;
            }
        }
        #endregion <<<<<<<<<<<<<<<<<<<< Private methods >>>>>>>>>>>>>>>>>>>>
    }
}
