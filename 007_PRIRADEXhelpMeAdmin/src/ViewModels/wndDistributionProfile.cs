/*
 * Backs a dialog that edits a distribution profile: an id, a delivery type with its connection
 * name, and an optional e-mail subject, content template and recipient list. The id is checked for
 * presence and against the UsedIds set supplied by the caller. The other fields are judged
 * together, so their setters and any change to the recipient collection rerun ValidateAll. Save
 * writes the edited values into the passed profile after TryToSave accepts the dialog, resolves
 * the connection name through ConnectionSettingsViewModel, and drops the e-mail settings for
 * ServiceNow and Jira delivery.
 */
using System.Collections.Generic;
using System.Collections.Specialized;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndDistributionProfile : BaseDialogNotifyAndValidation<DistributionProfileViewModel>
    {
        private string _id;
        private DeliveryTypes _deliveryType;
        private string _deliveryConnection;
        private string _emailSubjectTemplate;
        private string _emailContentTemplatePath;
        /// <summary>
        /// Set once the recipient collection changes. Save copies the recipients over only when
        /// this is true, so an untouched list leaves the profile's own collection in place.
        /// </summary>
        private bool _hasEmailRecipientsChanges = false;

        public string Id
        {
            get { return _id ; }
            set
            {
                NotifyIf(_id != value, () =>
                {
                    _id = value;
                    HasChanges = true;
                    Validate(nameof(Id));
                }, nameof(Id));
            }
        }

        public DeliveryTypes DeliveryType
        {
            get { return _deliveryType; }
            set
            {
                NotifyIf(_deliveryType != value, () =>
                {
                    _deliveryType = value;
                    HasChanges = true;
                    // The connection rule and the at-least-one-setting rule both read
                    // DeliveryType, so the whole dialog is revalidated rather than only this
                    // property.
                    ValidateAll();
                }, nameof(DeliveryType));
            }
        }

        public string DeliveryConnection
        {
            get { return _deliveryConnection; }
            set
            {
                NotifyIf(_deliveryConnection != value, () =>
                {
                    _deliveryConnection = value;
                    HasChanges = true;
                    ValidateAll();
                }, nameof(DeliveryConnection));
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
                    HasChanges = true;
                    ValidateAll();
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
                    HasChanges = true;
                    ValidateAll();
                }, nameof(EmailContentTemplatePath));
            }
        }

        public NotifyPropertyChangedObservableCollection<EmailRecipient> EmailRecipients { get; }
        
        /// <summary>
        /// Holds the ids the edited id must not match, compared against the trimmed id. The set is
        /// the instance passed to the constructor.
        /// </summary>
        public HashSet<string> UsedIds { get; }

        public ConnectionSettingsView ConnectionSettingsViewModel { get; set; }

        public wndDistributionProfile(string id, DeliveryTypes deliveryType,
                                      string deliveryConnection, string emailSubjectTemplate,
                                      string emailContentTemplatePath,
                                      NotifyPropertyChangedObservableCollection<EmailRecipient> emailRecipients,
                                      HashSet<string> usedIds, ConnectionSettingsView connectionSettingsViewModel)
        {
            ConnectionSettingsViewModel = connectionSettingsViewModel;
            // The id is trimmed on entry, so a loaded " main " starts as "main". The other values
            // are stored as given.
            _id = id?.Trim();
            _deliveryType = deliveryType;
            _emailSubjectTemplate = emailSubjectTemplate;
            _emailContentTemplatePath = emailContentTemplatePath;
            _deliveryConnection = deliveryConnection;
            EmailRecipients = emailRecipients;
            // The subscription is made after EmailRecipients is assigned, so only later adds and
            // removes flag the dialog as changed and revalidate it. The initial items do neither.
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
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case nameof(Id):
                    errorInfo = Validations.CheckForMandatory(Id);

                    if (errorInfo == null && UsedIds.Contains(Id.Trim()))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                    }
                    break;
                // These four cases share one rule: the profile fails only when delivery is None,
                // both templates are blank and there are no recipients. Filling in any one of
                // them, for example adding a single recipient, makes all four pass.
                case nameof(DeliveryType):
                case nameof(EmailContentTemplatePath):
                case nameof(EmailSubjectTemplate):
                case nameof(EmailRecipients):

                    if (DeliveryType == DeliveryTypes.None &&
                        string.IsNullOrWhiteSpace(EmailContentTemplatePath) &&
                        string.IsNullOrWhiteSpace(EmailSubjectTemplate) &&
                        EmailRecipients.Count == 0)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageAtLeastOneSettingNeeded" };
                    }
                    break;
                case nameof(DeliveryConnection):
                    // A connection is required for every delivery type except MAPI and None. For
                    // example, a Jira profile with a blank connection name fails here.
                    if (DeliveryType != DeliveryTypes.MAPI &&
                        DeliveryType != DeliveryTypes.None &&
                        string.IsNullOrWhiteSpace(DeliveryConnection))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
            }

            return errorInfo;
        }

        public override bool Save(ref DistributionProfileViewModel distributionProfile)
        {
            if (!TryToSave(this)) return false;

            distributionProfile.Id = Id.Trim();
            distributionProfile.DeliveryType = DeliveryType;
            // The dialog edits a connection name, and the profile stores whatever
            // GetConnectionFromName returns for that name.
            distributionProfile.DeliveryConnection = ConnectionSettingsViewModel
                                                     .GetConnectionFromName(DeliveryConnection);

            // ServiceNow and Jira profiles carry no e-mail settings, so both templates are set to
            // null and the recipients are replaced with a new empty collection.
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

                if (_hasEmailRecipientsChanges)
                {
                    // The dialog's own collection instance is assigned, so from then on the
                    // profile and this dialog refer to the same recipient list.
                    distributionProfile.EmailRecipients = EmailRecipients;
                }
            }

            return true;
        }

        private void EmailRecipientsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {
            // Any change to the recipient list can satisfy or break the at-least-one-setting rule,
            // which is why the whole dialog is revalidated.
            HasChanges = true;
            _hasEmailRecipientsChanges = true;
            ValidateAll();
        }
    }
}
