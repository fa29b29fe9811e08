/*
 * Edits how support cases are delivered: a delivery type, the connection it uses, a recipient
 * address, subject and content templates, and an optional alternative sender address. The
 * connection is stored as a BaseConnectionSetting but exposed to the UI by its name. The setter
 * turns a chosen name back into a setting through the shared ConnectionSettingsView. Setters and
 * the constructor call Validate with a property name, and GetErrorMessage holds the rule for each
 * name. The connection rule depends on the delivery type, so changing the type also revalidates
 * the connection.
 */
using System.ComponentModel.DataAnnotations;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class DistributionGeneral : BaseSelectableAndValidatableViewModel
    {
        #region Fields

        private DeliveryTypes _deliveryType;
        private BaseConnectionSetting _deliveryConnection;
        private string _emailRecipient;
        private string _emailSubjectTemplate;
        private string _emailContentTemplatePath;
        private string _alternativeSenderAddress;

        #endregion

        #region Properties

        public DeliveryTypes DeliveryType
        {
            get { return _deliveryType; }
            set
            {
                NotifyIf(_deliveryType != value, () =>
                {
                    _deliveryType = value;
                    Validate(nameof(DeliveryType));
                    // DeliveryConnection's rule reads DeliveryType. After a switch, for example
                    // from MAPI to another type, the connection must be rechecked to see whether
                    // one is now required.
                    Validate(nameof(DeliveryConnection));
                }, nameof(DeliveryType));
            }
        }

        /// <summary>
        /// Reads and writes by name. Setting a null, empty or whitespace name clears the
        /// connection. A name that is not in ConnectionSettingsViewModel.ConnectionSettings makes
        /// the lookup throw.
        /// </summary>
        public string DeliveryConnection
        {
            get { return _deliveryConnection?.Name; }
            set
            {
                NotifyIf(_deliveryConnection?.Name != value, () =>
                {
                    _deliveryConnection = ConnectionSettingsViewModel.GetConnectionFromName(value);
                    Validate(nameof(DeliveryConnection));
                }, nameof(DeliveryConnection));
            }
        }

        public string EmailRecipient
        {
            get { return _emailRecipient; }
            set
            {
                NotifyIf(_emailRecipient != value, () =>
                {
                    _emailRecipient = value;
                    Validate(nameof(EmailRecipient));
                }, nameof(EmailRecipient));
            }
        }

        public string EmailSubjectTemplate
        {
            get { return _emailSubjectTemplate; }
            set
            {
                NotifyIf(_emailSubjectTemplate != value, () =>
                {
                    _emailSubjectTemplate = value;
                }, nameof(EmailSubjectTemplate));
            }
        }

        public string EmailContentTemplatePath
        {
            get { return _emailContentTemplatePath; }
            set
            {
                NotifyIf(_emailContentTemplatePath != value, () =>
                {
                    _emailContentTemplatePath = value;
                }, nameof(EmailContentTemplatePath));
            }
        }

        public string AlternativeSenderAddress
        {
            get { return _alternativeSenderAddress; }
            set
            {
                NotifyIf(_alternativeSenderAddress != value, () =>
                {
                    _alternativeSenderAddress = value;
                    Validate(nameof(AlternativeSenderAddress));
                }, nameof(AlternativeSenderAddress));
            }
        }

        /// <summary>
        /// Must be set before DeliveryConnection is assigned, because the setter looks the name up
        /// through it.
        /// </summary>
        public ConnectionSettingsView ConnectionSettingsViewModel { get; set; }

        #endregion

        #region Constructors

        /// <summary>
        /// The fields are written directly, so no change notifications fire. The four properties
        /// that have rules are then validated once, so errors show for the initial values. The
        /// subject template and the content template path have no rule.
        /// </summary>
        public DistributionGeneral(DeliveryTypes deliveryType, BaseConnectionSetting deliveryConnection, string emailRecipient, string emailSubjectTemplate, string emailContentTemplatePath, ConnectionSettingsView connectionSettingsViewModel, string alternativeSenderAddress)
        {
            _deliveryType = deliveryType;
            _deliveryConnection = deliveryConnection;
            _emailRecipient = emailRecipient;
            ConnectionSettingsViewModel = connectionSettingsViewModel;
            _emailSubjectTemplate = emailSubjectTemplate;
            _emailContentTemplatePath = emailContentTemplatePath;
            _alternativeSenderAddress = alternativeSenderAddress;

            Validate(nameof(DeliveryType));
            Validate(nameof(DeliveryConnection));
            Validate(nameof(EmailRecipient));
            Validate(nameof(AlternativeSenderAddress));
        }

        #endregion

        #region Methods

        /// <summary>
        /// Compares by reference, so only the very setting object held here counts as in use, not
        /// another instance with the same name.
        /// </summary>
        public bool IsConnectionSettingInUse(BaseConnectionSetting setting)
        {
            return _deliveryConnection == setting;
        }

        #endregion

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;

            switch(propName)
            {
                case nameof(DeliveryType):
                    if (DeliveryType == DeliveryTypes.Undefined)
                    {
                        error = new ErrorInfo {ErrorMessage = "ErrorMessageMandatoryField"};
                    }
                    break;

                // Undefined is skipped because the DeliveryType rule already reports it, and MAPI
                // needs no connection. Any other type with no connection selected is a missing
                // mandatory field.
                case nameof(DeliveryConnection):
                    if (DeliveryType != DeliveryTypes.MAPI && DeliveryType != DeliveryTypes.Undefined)
                    {
                        if (DeliveryConnection == null)
                        {
                            error = new ErrorInfo {ErrorMessage = "ErrorMessageMandatoryField"};
                        }
                    }
                    break;

                // Null or empty text fails as mandatory. Any other text, including whitespace
                // only, goes to EmailAddressAttribute, so blank-looking input is reported as an
                // invalid address rather than a missing one.
                case nameof(EmailRecipient):
                    if (string.IsNullOrEmpty(EmailRecipient))
                    {
                        error = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    else
                    {
                        var emailValidator = new EmailAddressAttribute();
                        if (!emailValidator.IsValid(EmailRecipient))
                        {
                            error = new ErrorInfo {ErrorMessage = "ErrorMessageInvalidEmail"};
                        }
                    }
                    break;

                // Optional: null, empty or whitespace passes. Anything else must pass the same
                // address check as the recipient.
                case nameof(AlternativeSenderAddress):
                    if (!string.IsNullOrWhiteSpace(AlternativeSenderAddress))
                    {
                        var emailValidator = new EmailAddressAttribute();
                        if (!emailValidator.IsValid(AlternativeSenderAddress))
                        {
                            error = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidEmail" };
                        }
                    }
                    break;
            }

            // Null means the named property has no error. This includes any name without a rule,
            // such as EmailSubjectTemplate.
            return error;
        }
    }
}
