namespace PRIRADEX.helpMe.Admin.Models
{
    /// <summary>
    /// The app registration the client uses against Azure AD (Microsoft Graph): tenant, application and either a
    /// client secret or the selected one of the authentication certificates.
    /// </summary>
    public class AzureActiveDirectorySettings
    {
        public string TenantId { get; set; }

        public string ApplicationId { get; set; }

        public AzureActiveDirectoryAuthenticationType AuthenticationType { get; set; }

        public string ClientSecret { get; set; }

        public AzureActiveDirectoryAuthenticationCertificateCollection Certificates { get; set; }

        public string SelectedCertificateThumbprint { get; set; }

        /// <summary>
        /// Nothing was set: no tenant, no application, no secret and no selected certificate.
        /// </summary>
        public bool IsEmpty => string.IsNullOrWhiteSpace(TenantId)
                               && string.IsNullOrWhiteSpace(ApplicationId)
                               && string.IsNullOrWhiteSpace(ClientSecret)
                               && string.IsNullOrWhiteSpace(SelectedCertificateThumbprint);

        public AzureActiveDirectorySettings()
        {
            Certificates = new AzureActiveDirectoryAuthenticationCertificateCollection();
        }

        public AzureActiveDirectorySettings(string tenantId, string applicationId, AzureActiveDirectoryAuthenticationType authenticationType,
            AzureActiveDirectoryAuthenticationCertificateCollection certificates, string selectedCertificateThumbprint, string clientSecret)
        {
            TenantId = tenantId;
            ApplicationId = applicationId;
            AuthenticationType = authenticationType;
            Certificates = certificates ?? new AzureActiveDirectoryAuthenticationCertificateCollection();
            SelectedCertificateThumbprint = selectedCertificateThumbprint;
            ClientSecret = clientSecret;
        }
    }
}
