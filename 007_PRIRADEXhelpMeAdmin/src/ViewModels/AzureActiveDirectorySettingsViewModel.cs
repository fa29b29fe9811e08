/*
 * Holds the editable Azure Active Directory connection settings for the admin UI: the tenant, the
 * application, the authentication type, the client secret and a list of certificate view models,
 * where the first active certificate supplies the selected thumbprint. Every effective change to
 * an input property or to the certificate list runs the same chain: stamp LastChangeDate, re-run
 * ValidateAll, then recompute AllowTestConnection. Tenant, application and secret edits also clear
 * IsConnectionTested. ValidateAll first decides whether the section is required, which
 * GetErrorMessage reads, and then validates each property by name. Settings rebuilds a model
 * snapshot from the current fields on every read.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Security.Cryptography.X509Certificates;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class AzureActiveDirectorySettingsViewModel : BaseSelectableAndValidatableViewModel
    {

        #region Fields

        private string _tenantId;
        private string _applicationId;
        private AzureActiveDirectoryAuthenticationType _authenticationType;
        private string _clientSecret;
        /// <summary>
        /// Only stored and notified through its property; nothing in this class reads or resets it.
        /// </summary>
        private bool _isClientSecretWronglyConfirmed;
        private DateTime _lastChangeDate;

        /// <summary>
        /// Outcome of the last connection test. Edits to tenant, application or secret set
        /// IsConnectionTested back to false, so a result only stands for the values it was run
        /// with.
        /// </summary>
        private bool _isConnectionTested;
        private bool _isConnectionSuccessful;

        /// <summary>
        /// The constructor subscribes to this collection's CollectionChanged, so adding or removing
        /// items stamps the change date and re-validates. Settings and IsComplete take the first
        /// item whose IsActive is true.
        /// </summary>
        private NotifyPropertyChangedObservableCollection<AzureActiveDirectoryCertificateViewModel> _certificates;
        /// <summary>
        /// Only stored and notified here; nothing in this class derives it from Certificates.
        /// </summary>
        private bool _hasActiveCertificate;

        /// <summary>
        /// The certificate action flags are only stored and notified in this class; nothing here
        /// computes them.
        /// </summary>
        private bool _enableCertificateActivation;
        private bool _enableCertificateDeactivation;
        private bool _enableCertificateExport;
        private bool _enableCertificateRemoval;

        private bool _allowTestConnection;
        /// <summary>
        /// Computed at the start of ValidateAll. When it is false and nothing has been entered,
        /// GetErrorMessage reports no errors.
        /// </summary>
        private bool _isRequired;

        #endregion


        #region Properties

        /// <summary>
        /// Builds a new settings model on every read. All certificates, active or not, go into the
        /// collection. The thumbprint is that of the first active certificate, or null through ?.
        /// when none is active. Example: three certificates with only the second active yield three
        /// entries and the second one's thumbprint.
        /// </summary>
        public AzureActiveDirectorySettings Settings
            => new AzureActiveDirectorySettings(_tenantId, _applicationId, _authenticationType, new AzureActiveDirectoryAuthenticationCertificateCollection(_certificates.Select(currentCertificate => currentCertificate.Certificate).ToList()), _certificates.FirstOrDefault(certificateViewModel => certificateViewModel.IsActive)?.Certificate.Thumbprint, _clientSecret);

        public string TenantId
        {
            get { return _tenantId; }
            set
            {
                // The update only runs when the value differs, so assigning the same tenant
                // neither resets the test state nor moves LastChangeDate. It stamps the change,
                // validates, and then recomputes the test-connection flag from the new values.
                NotifyIf(_tenantId != value, () =>
                {
                    _tenantId = value;
                    IsConnectionTested = false;
                    UpdateLastChangeDate();
                    ValidateAll();
                    UpdateAllowTestConnection();
                },
                "TenantId");
            }
        }

        public string ApplicationId
        {
            get { return _applicationId; }
            set
            {
                // Same chain as TenantId: clears the test flag, stamps the change, validates and
                // recomputes AllowTestConnection.
                NotifyIf(_applicationId != value, () =>
                {
                    _applicationId = value;
                    IsConnectionTested = false;
                    UpdateLastChangeDate();
                    ValidateAll();
                    UpdateAllowTestConnection();
                },
                "ApplicationId");
            }
        }

        public AzureActiveDirectoryAuthenticationType AuthenticationType
        {
            get { return _authenticationType; }
            set
            {
                // Switching the type leaves IsConnectionTested as it is. It still re-validates all
                // properties because the ClientSecret and Certificates rules depend on the type.
                NotifyIf(_authenticationType != value, () =>
                {
                    _authenticationType = value;
                    UpdateLastChangeDate();
                    ValidateAll();
                    UpdateAllowTestConnection();
                },
                "AuthenticationType");
            }
        }

        public string ClientSecret
        {
            get { return _clientSecret; }
            set
            {
                // Same chain as TenantId. A secret typed while the type is Certificate still
                // counts as a change but plays no part in validation.
                NotifyIf(_clientSecret != value, () =>
                {
                    _clientSecret = value;
                    IsConnectionTested = false;
                    UpdateLastChangeDate();
                    ValidateAll();
                    UpdateAllowTestConnection();
                },
                "ClientSecret");
            }
        }

        public bool IsClientSecretWronglyConfirmed
        {
            get { return _isClientSecretWronglyConfirmed; }
            set
            {
                NotifyIf(_isClientSecretWronglyConfirmed != value, () =>
                {
                    _isClientSecretWronglyConfirmed = value;
                },
                "IsClientSecretWronglyConfirmed");
            }
        }

        /// <summary>
        /// Set by UpdateLastChangeDate on each effective edit; it can also be assigned from
        /// outside.
        /// </summary>
        public DateTime LastChangeDate
        {
            get { return _lastChangeDate; }
            set
            {
                NotifyIf(_lastChangeDate != value, () =>
                {
                    _lastChangeDate = value;
                },
                "LastChangeDate");
            }
        }

        public bool IsConnectionTested
        {
            get { return _isConnectionTested; }
            set
            {
                NotifyIf(_isConnectionTested != value, () =>
                {
                    _isConnectionTested = value;
                },
                "IsConnectionTested");
            }
        }

        public bool IsConnectionSuccessful
        {
            get { return _isConnectionSuccessful; }
            set
            {
                NotifyIf(_isConnectionSuccessful != value, () =>
                {
                    _isConnectionSuccessful = value;
                },
                "IsConnectionSuccessful");
            }
        }

        /// <summary>
        /// Exposes the collection instance created in the constructor; adding or removing through
        /// it runs CertificatesOnCollectionChanged.
        /// </summary>
        public NotifyPropertyChangedObservableCollection<AzureActiveDirectoryCertificateViewModel> Certificates => _certificates;

        public bool HasActiveCertificate
        {
            get { return _hasActiveCertificate; }
            set
            {
                NotifyIf(_hasActiveCertificate != value, () =>
                {
                    _hasActiveCertificate = value;
                },
                "HasActiveCertificate");
            }
        }

        public bool EnableCertificateActivation
        {
            get { return _enableCertificateActivation; }
            set
            {
                NotifyIf(_enableCertificateActivation != value, () =>
                {
                    _enableCertificateActivation = value;
                },
                "EnableCertificateActivation");
            }
        }

        public bool EnableCertificateDeactivation
        {
            get { return _enableCertificateDeactivation; }
            set
            {
                NotifyIf(_enableCertificateDeactivation != value, () =>
                {
                    _enableCertificateDeactivation = value;
                },
                "EnableCertificateDeactivation");
            }
        }

        public bool EnableCertificateExport
        {
            get { return _enableCertificateExport; }
            set
            {
                NotifyIf(_enableCertificateExport != value, () =>
                {
                    _enableCertificateExport = value;
                },
                "EnableCertificateExport");
            }
        }

        public bool EnableCertificateRemoval
        {
            get { return _enableCertificateRemoval; }
            set
            {
                NotifyIf(_enableCertificateRemoval != value, () =>
                {
                    _enableCertificateRemoval = value;
                },
                "EnableCertificateRemoval");
            }
        }

        public bool AllowTestConnection
        {
            get { return _allowTestConnection; }
            set
            {
                NotifyIf(_allowTestConnection != value, () =>
                {
                    _allowTestConnection = value;
                },
                "AllowTestConnection");
            }
        }

        /// <summary>
        /// Plain auto-property with no change notification, unlike the other properties here.
        /// </summary>
        public Exception ConnectionTestException { get; set; }
        #endregion
        

        /// <summary>
        /// Uses local time from DateTime.Now.
        /// </summary>
        private void UpdateLastChangeDate()
        {
            LastChangeDate = DateTime.Now;
        }

        /// <summary>
        /// Looks up the rule by property name; unknown names and AuthenticationType yield null,
        /// meaning no error. The early return treats the section as untouched when tenant and
        /// application are blank, the type is still Certificate (the value Reset sets) and no
        /// certificate is active. Example: not required, everything blank but the type switched to
        /// ClientSecret, so the early return is skipped and TenantId, ApplicationId and
        /// ClientSecret all report a mandatory-field error.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            // The Azure Active Directory settings are only validated if they are required or have been partially filled in
            if (!_isRequired
                && string.IsNullOrWhiteSpace(TenantId)
                && string.IsNullOrWhiteSpace(ApplicationId)
                && AuthenticationType == AzureActiveDirectoryAuthenticationType.Certificate
                && Certificates.All(certificate => !certificate.IsActive))
            {
                return null;
            }

            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case "TenantId":
                    if (string.IsNullOrWhiteSpace(TenantId))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
                case "ApplicationId":
                    if (string.IsNullOrWhiteSpace(ApplicationId))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
                case "ClientSecret":
                    // The secret only matters for ClientSecret authentication; a blank secret is
                    // accepted with certificates.
                    if (AuthenticationType == AzureActiveDirectoryAuthenticationType.ClientSecret
                        && string.IsNullOrWhiteSpace(ClientSecret))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
                case "Certificates":
                    // With certificate authentication at least one certificate must be active. An
                    // empty list counts as none active because All on an empty sequence is true.
                    if (AuthenticationType == AzureActiveDirectoryAuthenticationType.Certificate
                        && Certificates.All(certificate => !certificate.IsActive))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
            }
            return errorInfo;
        }

        /// <summary>
        /// A null settings leaves tenant, application and secret null, the type at its default enum
        /// value and the certificate list empty. Only the dictionary values are used, and each is
        /// marked active when its thumbprint equals SelectedCertificateThumbprint. The handler is
        /// attached after the initial adds, so loading does not stamp LastChangeDate. The final two
        /// calls set the starting error and button state.
        /// </summary>
        public AzureActiveDirectorySettingsViewModel(AzureActiveDirectorySettings settings)
        {
            _tenantId = settings?.TenantId;
            _applicationId = settings?.ApplicationId;
            _clientSecret = settings?.ClientSecret;

            _certificates = new NotifyPropertyChangedObservableCollection<AzureActiveDirectoryCertificateViewModel>();
            if (settings != null)
            {
                _authenticationType = settings.AuthenticationType;
                foreach (KeyValuePair<string, X509Certificate2> currentCertificate in settings.Certificates)
                {
                    _certificates.Add(new AzureActiveDirectoryCertificateViewModel(currentCertificate.Value, settings.SelectedCertificateThumbprint == currentCertificate.Value.Thumbprint));
                }
            }
            Certificates.CollectionChanged += CertificatesOnCollectionChanged;

            ValidateAll();
            UpdateAllowTestConnection();
        }

        /// <summary>
        /// _isRequired must be set before the Validate calls because GetErrorMessage reads it. Once
        /// the configuration is complete it turns false, yet the checks still run and pass, because
        /// the early return needs a blank tenant and application.
        /// </summary>
        public void ValidateAll()
        {
            // Is an Azure Active Directory configuration required but not yet complete?
            _isRequired = ViewModel.CurrentInstance != null && ViewModel.CurrentInstance.CollectedValuesViewModel.CollectedValues.Any(currentCollectedValue => currentCollectedValue.Type == CollectedValueType.AzureActiveDirectory) && !IsComplete;

            Validate("TenantId");
            Validate("ApplicationId");
            Validate("AuthenticationType");
            Validate("ClientSecret");
            Validate("Certificates");
        }

        /// <summary>
        /// Goes through the property setters, so each cleared field triggers its own stamp,
        /// validation and test-flag update, and later setters already see the earlier fields
        /// cleared. Certificates stay in the list and are only deactivated, not removed.
        /// </summary>
        public void Reset()
        {
            TenantId = string.Empty;
            ApplicationId = string.Empty;
            AuthenticationType = AzureActiveDirectoryAuthenticationType.Certificate;
            ClientSecret = string.Empty;

            foreach (AzureActiveDirectoryCertificateViewModel certificate in Certificates)
            {
                certificate.IsActive = false;
            }
        }

        /// <summary>
        /// Requires a non-blank tenant and application plus the credential for the chosen type: an
        /// active certificate with a non-blank thumbprint, or a non-blank secret. Example: tenant
        /// and application set, type ClientSecret, secret of three spaces gives false. Any other
        /// type value gives false.
        /// </summary>
        public bool IsComplete
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(TenantId) && !string.IsNullOrWhiteSpace(ApplicationId))
                {
                    if (AuthenticationType == AzureActiveDirectoryAuthenticationType.Certificate
                        && !string.IsNullOrWhiteSpace(_certificates.FirstOrDefault(certificateViewModel => certificateViewModel.IsActive)?.Certificate.Thumbprint))
                    {
                        return true;
                    }
                    else if (AuthenticationType == AzureActiveDirectoryAuthenticationType.ClientSecret && !string.IsNullOrWhiteSpace(ClientSecret))
                    {
                        return true;
                    }
                }
                return false;
            }
        }

        private void UpdateAllowTestConnection()
        {
            AllowTestConnection = IsTestConnectionAllowed();
        }

        /// <summary>
        /// Follows IsComplete, except that any active certificate is enough without checking its
        /// thumbprint. A type other than Certificate or ClientSecret also passes once tenant and
        /// application are set.
        /// </summary>
        private bool IsTestConnectionAllowed()
        {
            if (string.IsNullOrWhiteSpace(TenantId))
            {
                return false;
            }

            if (string.IsNullOrWhiteSpace(ApplicationId))
            {
                return false;
            }

            if (AuthenticationType == AzureActiveDirectoryAuthenticationType.Certificate)
            {
                if (Certificates.All(certificate => !certificate.IsActive))
                {
                    return false;
                }
            }
            else if (AuthenticationType == AzureActiveDirectoryAuthenticationType.ClientSecret && string.IsNullOrWhiteSpace(ClientSecret))
            {
                return false;
            }
                
            return true;
        }

        /// <summary>
        /// Runs on adds, removals and any other collection change. It re-raises a change for
        /// Certificates, then runs the same chain as an input edit but without clearing
        /// IsConnectionTested.
        /// </summary>
        private void CertificatesOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {
            OnPropertyChanged("Certificates");

            UpdateLastChangeDate();
            ValidateAll();
            UpdateAllowTestConnection();
        }
    }
}
