/*
 * Holds the general distribution settings of the admin UI: delivery type and connection,
 * recipient, subject and content templates, sender addresses and the copy-to-sender flag. The
 * delivery connection is stored as a setting object but exposed as its name, translated through
 * ConnectionSettingsViewModel, which must be set before a non-blank name is assigned. Setters of
 * checked properties call Validate with their own name, and GetErrorMessage maps each name to its
 * rule. The constructor assigns fields directly and then validates once.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;
using System.ComponentModel.DataAnnotations;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class DistributionGeneralViewModel : BaseSelectableAndValidatableViewModel
    {

        #region Fields

        private DeliveryTypes _deliveryType;
        /// <summary>
        /// Kept as the setting object itself; IsConnectionSettingInUse compares against it by
        /// reference.
        /// </summary>
        private BaseConnectionSetting _deliveryConnection;
        private string _emailRecipient;
        private string _emailSubjectTemplate;
        private string _emailContentTemplatePath;
        private string _alternativeSenderAddress;
        private string _senderAddressTemplate;
        private bool _sendCopyToSender;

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

                    // Copy-to-sender is only kept with SMTP delivery. It is cleared through the
                    // property so that its own notification and validation run. DeliveryConnection
                    // is re-validated next because its rule depends on the type.
                    if (_deliveryType != DeliveryTypes.SMTP)
                    {
                        SendCopyToSender = false;
                    }

                    Validate("DeliveryType");
                    Validate("DeliveryConnection");
                },
                "DeliveryType");
            }
        }

        public string DeliveryConnection
        {
            // Null when no connection is set.
            get { return _deliveryConnection?.Name; }
            set
            {
                // A null or blank name clears the connection. A name that matches no setting, or
                // several, throws from Single inside GetConnectionFromName.
                NotifyIf(_deliveryConnection?.Name != value, () =>
                {
                    _deliveryConnection = ConnectionSettingsViewModel.GetConnectionFromName(value);
                    Validate("DeliveryConnection");
                },
                "DeliveryConnection");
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
                    Validate("EmailRecipient");
                },
                "EmailRecipient");
            }
        }

        /// <summary>
        /// No validation rule applies to the subject or content template.
        /// </summary>
        public string EmailSubjectTemplate
        {
            get { return _emailSubjectTemplate; }
            set
            {
                NotifyIf(_emailSubjectTemplate != value, () =>
                {
                    _emailSubjectTemplate = value;
                },
                "EmailSubjectTemplate");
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
                },
                "EmailContentTemplatePath");
            }
        }

        public string AlternativeSenderAddress
        {
            get
            {
                return _alternativeSenderAddress;
            }
            set
            {
                NotifyIf(_alternativeSenderAddress != value, () =>
                {
                    _alternativeSenderAddress = value;
                    Validate("AlternativeSenderAddress");
                },
                 "AlternativeSenderAddress");
            }
        }

        public string SenderAddressTemplate
        {
            get
            {
                return _senderAddressTemplate;
            }
            set
            {
                // Validated by name, but GetErrorMessage has no rule for it, so it never reports
                // an error.
                NotifyIf(_senderAddressTemplate != value, () =>
                {
                    _senderAddressTemplate = value;
                    Validate("SenderAddressTemplate");
                },
                "SenderAddressTemplate");
            }
        }

        public bool SendCopyToSender
        {
            get { return _sendCopyToSender; }
            set
            {
                NotifyIf(_sendCopyToSender != value, () =>
                {
                    // As with SenderAddressTemplate, validation runs but has no rule for this
                    // property.
                    _sendCopyToSender = value;
                    Validate("SendCopyToSender");
                },
                "SendCopyToSender");
            }
        }

        public ConnectionSettingsViewModel ConnectionSettingsViewModel { get; set; }

        #endregion


        /// <summary>
        /// Fields are written directly, so setter side effects do not run: a non-SMTP type loaded
        /// with SendCopyToSender true keeps it. The Validate calls then produce the initial error
        /// state; the templates are not validated.
        /// </summary>
        public DistributionGeneralViewModel(DeliveryTypes deliveryType,
                                            BaseConnectionSetting deliveryConnection,
                                            string emailRecipient,
                                            string emailSubjectTemplate,
                                            string emailContentTemplatePath,
                                            bool sendCopyToSender,
                                            ConnectionSettingsViewModel connectionSettingsViewModel,
                                            string alternativeSenderAddress,
                                            string senderAddressTemplate)
        {
            _deliveryType = deliveryType;
            _deliveryConnection = deliveryConnection;
            _emailRecipient = emailRecipient;
            ConnectionSettingsViewModel = connectionSettingsViewModel;
            _emailSubjectTemplate = emailSubjectTemplate;
            _emailContentTemplatePath = emailContentTemplatePath;
            _alternativeSenderAddress = alternativeSenderAddress;
            _senderAddressTemplate = senderAddressTemplate;
            _sendCopyToSender = sendCopyToSender;

            Validate("DeliveryType");
            Validate("DeliveryConnection");
            Validate("EmailRecipient");
            Validate("AlternativeSenderAddress");
            Validate("SendCopyToSender");
        }

        /// <summary>
        /// Reference comparison, so a different object with equal values counts as not in use.
        /// </summary>
        public bool IsConnectionSettingInUse(BaseConnectionSetting setting)
        {
            return _deliveryConnection == setting;
        }

        /// <summary>
        /// Returns null for any property without a rule.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            switch (propName)
            {
                case "DeliveryType":
                    if (DeliveryType == DeliveryTypes.None)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
                case "DeliveryConnection":
                    // MAPI delivery needs no connection, and None is already reported by the
                    // delivery type check.
                    if (DeliveryType != DeliveryTypes.MAPI && DeliveryType != DeliveryTypes.None && DeliveryConnection == null)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
                case "EmailRecipient":
                    // IsNullOrEmpty lets a whitespace-only recipient through to
                    // EmailAddressAttribute, which reports it as invalid rather than missing.
                    if (string.IsNullOrEmpty(EmailRecipient))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    else if (!new EmailAddressAttribute().IsValid(EmailRecipient))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidEmail" };
                    }
                    break;
                case "AlternativeSenderAddress":
                    // Optional: a blank value means no alternative sender and gives no error;
                    // anything else must pass EmailAddressAttribute.
                    if (!string.IsNullOrWhiteSpace(AlternativeSenderAddress) && !new EmailAddressAttribute().IsValid(AlternativeSenderAddress))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidEmail" };
                    }
                    break;
            }
            return errorInfo;
        }

    }
}
