/*
 * Editable view model for one distribution profile: id, delivery type and connection, subject and
 * content templates, the copy-to-sender flag and the recipient list. Unlike
 * DistributionGeneralViewModel it has no validation. Each setter except EmailRecipients passes an
 * inequality check to NotifyIf before storing. Clone builds a new profile that shares the same
 * connection object and gets a cloned recipient collection.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;
using System;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class DistributionProfileViewModel : BaseNotifyProperty, ICloneable
    {

        #region Fields

        private string _id;

        private DeliveryTypes _deliveryType;
        /// <summary>
        /// Held as the setting object itself; DistributionProfilesViewModel finds the profiles
        /// using a connection by comparing this reference.
        /// </summary>
        private BaseConnectionSetting _deliveryConnection;

        private string _emailSubjectTemplate;
        private string _emailContentTemplatePath;
        private bool _sendCopyToSender;

        private NotifyPropertyChangedObservableCollection<EmailRecipient> _emailRecipients;

        #endregion


        #region Properties

        /// <summary>
        /// No uniqueness check here; GetDistributionProfileFromId in DistributionProfilesViewModel
        /// returns the first match when ids repeat.
        /// </summary>
        public string Id
        {
            get { return _id; }
            set
            {
                NotifyIf(_id != value, () =>
                {
                    _id = value;
                },
                "Id");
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
                },
                "DeliveryType");
            }
        }

        /// <summary>
        /// Compared by reference, so assigning an equal but separate setting object still counts as
        /// a change.
        /// </summary>
        public BaseConnectionSetting DeliveryConnection
        {
            get { return _deliveryConnection; }
            set
            {
                NotifyIf(_deliveryConnection != value, () =>
                {
                    _deliveryConnection = value;
                },
                "DeliveryConnection");
            }
        }

        public string EmailSubjectTemplate
        {
            get
            {
                return _emailSubjectTemplate;
            }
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
            get
            {
                return _emailContentTemplatePath;
            }
            set
            {
                NotifyIf(_emailContentTemplatePath != value, () =>
                {
                    _emailContentTemplatePath = value;
                },
                "EmailContentTemplatePath");
            }
        }

        public bool SendCopyToSender
        {
            get { return _sendCopyToSender; }
            set
            {
                NotifyIf(_sendCopyToSender != value, () =>
                {
                    _sendCopyToSender = value;
                },
                "SendCopyToSender");
            }
        }

        /// <summary>
        /// Unlike the other setters, this one stores and raises the change even when the same
        /// instance is assigned again.
        /// </summary>
        public NotifyPropertyChangedObservableCollection<EmailRecipient> EmailRecipients
        {
            get
            {
                return _emailRecipients;
            }
            set
            {
                _emailRecipients = value;
                OnPropertyChanged("EmailRecipients");
            }
        }

        #endregion


        /// <summary>
        /// Stores the arguments as given, including the recipient collection instance, without
        /// copying or validating them.
        /// </summary>
        public DistributionProfileViewModel(string id,
                                            DeliveryTypes deliveryType,
                                            BaseConnectionSetting deliveryConnection,
                                            string emailSubjectTemplate,
                                            string emailContentTemplatePath,
                                            bool sendCopyToSender,
                                            NotifyPropertyChangedObservableCollection<EmailRecipient> emailRecipients)
        {
            _id = id;

            _deliveryType = deliveryType;
            _deliveryConnection = deliveryConnection;

            _emailSubjectTemplate = emailSubjectTemplate;
            _emailContentTemplatePath = emailContentTemplatePath;
            _emailRecipients = emailRecipients;
            _sendCopyToSender = sendCopyToSender;
        }

        /// <summary>
        /// The connection reference is shared with the clone. The recipients come from the
        /// collection's own Clone, cast back to the concrete type, so EmailRecipients must not be
        /// null here.
        /// </summary>
        public object Clone()
        {
            return new DistributionProfileViewModel(Id, DeliveryType, DeliveryConnection, EmailSubjectTemplate, EmailContentTemplatePath, SendCopyToSender, (NotifyPropertyChangedObservableCollection<EmailRecipient>)EmailRecipients.Clone());
        }
    }
}
