/*
 * Dialog view model for editing a DistributionProfileViewModel: an id, a delivery type, a named
 * connection, e-mail templates, a copy-to-sender flag and a recipient list. Id changes revalidate
 * only Id. Every other setter, and any change to the recipient collection, runs ValidateAll,
 * because the delivery type decides which other fields are required. The constructor fills the
 * fields directly, so an unedited dialog starts without HasChanges being set. Save resolves the
 * connection name to a connection object and drops settings that do not apply to the chosen
 * delivery type.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndDistributionProfileViewModel : BaseDialogNotifyAndValidation<DistributionProfileViewModel>
    {
        private string _id;
        private DeliveryTypes _deliveryType;
        private string _deliveryConnection;
        private string _emailSubjectTemplate;
        private string _emailContentTemplatePath;
        private bool _sendCopyToSender;
        /// <summary>
        /// Set by the recipient collection handler and read by Save to decide whether the profile
        /// receives this dialog's recipient collection.
        /// </summary>
        private bool _hasEmailRecipientsChanges;

        public string Id
        {
            get => _id;
            set
            {
                NotifyIf(_id != value, () =>
                {
                    _id = value;
                    HasChanges = true;
                    Validate(nameof(Id));
                });
            }
        }

        public DeliveryTypes DeliveryType
        {
            get => _deliveryType;
            set
            {
                NotifyIf(_deliveryType != value, () =>
                {
                    _deliveryType = value;

                    // reset SendCopyToSender
                    if (_deliveryType != DeliveryTypes.SMTP)
                    {
                        // Assigned through the property so the change is also marked and
                        // revalidated. For example, switching from SMTP to MAPI with the flag on
                        // turns it off in the dialog, matching what Save would store anyway.
                        SendCopyToSender = false;
                    }

                    HasChanges = true;
                    // ValidateAll rather than a single check, because both the None rule and the
                    // DeliveryConnection rule read DeliveryType, so errors on other fields can
                    // appear or clear.
                    ValidateAll();
                });
            }
        }

        public string DeliveryConnection
        {
            get => _deliveryConnection;
            set
            {
                NotifyIf(_deliveryConnection != value, () =>
                {
                    _deliveryConnection = value;
                    HasChanges = true;
                    ValidateAll();
                });
            }
        }

        public string EmailSubjectTemplate
        {
            get => _emailSubjectTemplate;
            set
            {
                NotifyIf(_emailSubjectTemplate != value, () =>
                {
                    _emailSubjectTemplate = value;
                    HasChanges = true;
                    ValidateAll();
                });
            }
        }

        public string EmailContentTemplatePath
        {
            get => _emailContentTemplatePath;
            set
            {
                NotifyIf(_emailContentTemplatePath != value, () =>
                {
                    _emailContentTemplatePath = value;
                    HasChanges = true;
                    ValidateAll();
                });
            }
        }

        public bool SendCopyToSender
        {
            get => _sendCopyToSender;
            set
            {
                NotifyIf(_sendCopyToSender != value, () =>
                {
                    _sendCopyToSender = value;
                    HasChanges = true;
                    ValidateAll();
                });
            }
        }

        /// <summary>
        /// Assigned once in the constructor, where the collection change handler is attached.
        /// </summary>
        public NotifyPropertyChangedObservableCollection<EmailRecipient> EmailRecipients { get; }

        /// <summary>
        /// Ids taken by other profiles, supplied by the caller; Id is checked against it after
        /// trimming.
        /// </summary>
        public HashSet<string> UsedIds { get; }

        public ConnectionSettingsViewModel ConnectionSettingsViewModel { get; set; }

        public wndDistributionProfileViewModel(
            string id,
            DeliveryTypes deliveryType,
            string deliveryConnection,
            string emailSubjectTemplate,
            string emailContentTemplatePath,
            bool sendCopyToSender,
            NotifyPropertyChangedObservableCollection<EmailRecipient> emailRecipients,
            HashSet<string> usedIds,
            ConnectionSettingsViewModel connectionSettingsViewModel)
        {
            ConnectionSettingsViewModel = connectionSettingsViewModel;

            // The id is trimmed on load and Save trims it again, so stored ids carry no
            // surrounding spaces.
            _id = id?.Trim();
            _deliveryType = deliveryType;
            _emailSubjectTemplate = emailSubjectTemplate;
            _emailContentTemplatePath = emailContentTemplatePath;
            _sendCopyToSender = sendCopyToSender;
            _deliveryConnection = deliveryConnection;

            EmailRecipients = emailRecipients;
            EmailRecipients.CollectionChanged += EmailRecipientsOnCollectionChanged;

            UsedIds = usedIds;
        }

        protected override void ValidateAll()
        {
            Validate(nameof(Id));
            Validate(nameof(DeliveryType));
            Validate(nameof(DeliveryConnection));
            Validate(nameof(EmailContentTemplatePath));
            Validate(nameof(EmailSubjectTemplate));
            Validate(nameof(EmailRecipients));
            // GenerateErrorMessage has no case for SendCopyToSender, so this check always yields
            // no error.
            Validate(nameof(SendCopyToSender));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case nameof(Id):
                    errorInfo = Validations.CheckForMandatory(Id);
                    // The lookup uses the trimmed id; e.g. " P1 " clashes with "P1" when UsedIds
                    // holds "P1".
                    if (errorInfo == null && UsedIds.Contains(Id.Trim()))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                    break;

                case nameof(DeliveryType):
                case nameof(EmailContentTemplatePath):
                case nameof(EmailSubjectTemplate):
                case nameof(EmailRecipients):
                    // A profile without a delivery type (None) must set at least one of content template, subject
                    // template or recipients. The same error is reported on all four fields so
                    // each input shows it.
                    if (DeliveryType == DeliveryTypes.None &&
                        string.IsNullOrWhiteSpace(EmailContentTemplatePath) &&
                        string.IsNullOrWhiteSpace(EmailSubjectTemplate) &&
                        !EmailRecipients.Any())
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageAtLeastOneSettingNeeded" };
                    break;

                case nameof(DeliveryConnection):
                    // MAPI and None deliveries need no connection; every other type requires a
                    // connection name.
                    if (DeliveryType != DeliveryTypes.MAPI &&
                        DeliveryType != DeliveryTypes.None &&
                        string.IsNullOrWhiteSpace(DeliveryConnection))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
            }

            return errorInfo;
        }

        public override bool Save(ref DistributionProfileViewModel distributionProfile)
        {
            if (!TryToSave(this))
                return false;

            distributionProfile.Id = Id.Trim();
            distributionProfile.DeliveryType = DeliveryType;
            // The dialog holds only the connection's name; ConnectionSettingsViewModel turns it
            // back into the connection object, so that property must be set before Save.
            distributionProfile.DeliveryConnection =
                ConnectionSettingsViewModel.GetConnectionFromName(DeliveryConnection);

            // The flag survives only for SMTP; e.g. MAPI with SendCopyToSender true stores false.
            distributionProfile.SendCopyToSender = distributionProfile.DeliveryType == DeliveryTypes.SMTP && SendCopyToSender;

            // For DeliveryTypes.ServiceNow and DeliveryTypes.Jira the e-mail settings are cleared
            // and the recipients replaced by a new empty collection, whatever the dialog holds.
            if (distributionProfile.DeliveryType == DeliveryTypes.ServiceNow ||
                distributionProfile.DeliveryType == DeliveryTypes.Jira)
            {
                distributionProfile.EmailContentTemplatePath = null;
                distributionProfile.EmailSubjectTemplate = null;

                distributionProfile.EmailRecipients = new NotifyPropertyChangedObservableCollection<EmailRecipient>();
            }
            else
            {
                distributionProfile.EmailContentTemplatePath = EmailContentTemplatePath;
                distributionProfile.EmailSubjectTemplate = EmailSubjectTemplate;

                // If the recipient collection never raised a change, the profile keeps the
                // recipients it already had.
                if (_hasEmailRecipientsChanges)
                    distributionProfile.EmailRecipients = EmailRecipients;
            }            

            return true;
        }

        /// <summary>
        /// Any add, remove or reset marks the dialog changed and flags recipients for Save. It then
        /// reruns ValidateAll, since an empty recipient list counts toward the None rule.
        /// </summary>
        private void EmailRecipientsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {
            HasChanges = true;
            _hasEmailRecipientsChanges = true;
            ValidateAll();
        }
    }
}
