/*
 * Models a distribution profile: an id, a Delivery, e-mail subject and content-template settings,
 * a send-copy flag and a recipient collection. Scalar properties notify when they change.
 * Recipient edits reach listeners in two steps: the recipient collection turns any item change
 * into a Reset, and this profile turns that into a PropertyChanged for EmailRecipients. As a
 * result, a window bound to the profile sees edits made inside single recipients.
 */
using System;
using System.Collections.Specialized;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class DistributionProfile : BaseNotifyProperty, ICloneable
    {
        private string _id;
        private Delivery _delivery;
        private string _emailSubjectTemplate;
        private string _emailContentTemplatePath;
        private bool _sendCopyToSender;

        public string Id
        {
            get => _id;
            set => NotifyIf(_id != value, () => { _id = value; });
        }

        public Delivery Delivery
        {
            get => _delivery;
            set => NotifyIf(_delivery != value, () => { _delivery = value; });
        }

        public string EmailSubjectTemplate
        {
            get => _emailSubjectTemplate;
            set => NotifyIf(_emailSubjectTemplate != value, () => { _emailSubjectTemplate = value; });
        }

        public string EmailContentTemplatePath
        {
            get => _emailContentTemplatePath;
            set => NotifyIf(_emailContentTemplatePath != value, () => { _emailContentTemplatePath = value; });
        }

        public bool SendCopyToSender
        {
            get => _sendCopyToSender;
            set => NotifyIf(_sendCopyToSender != value, () => { _sendCopyToSender = value; });
        }

        /// <summary>
        /// This is a plain auto-property. The CollectionChanged handler is attached only to the
        /// collection passed to the constructor, so a collection assigned later through this setter
        /// is not watched.
        /// </summary>
        public NotifyPropertyChangedObservableCollection<EmailRecipient> EmailRecipients { get; set; }

        public DistributionProfile(string id,
                                   Delivery delivery,
                                   string emailSubjectTemplate,
                                   string emailContentTemplatePath,
                                   bool sendCopyToSender,
                                   NotifyPropertyChangedObservableCollection<EmailRecipient> emailRecipients)
        {
            // The values go through the setters rather than the fields, so any PropertyChanged
            // listener attached during construction would be notified.
            Id = id;
            Delivery = delivery;
            EmailSubjectTemplate = emailSubjectTemplate;
            EmailContentTemplatePath = emailContentTemplatePath;
            EmailRecipients = emailRecipients;
            SendCopyToSender = sendCopyToSender;
            // Subscribing here needs a non-null collection; a null collection makes this line
            // throw NullReferenceException.
            EmailRecipients.CollectionChanged += EmailRecipientsOnCollectionChanged;
        }

        /// <summary>
        /// Delivery and the recipient collection are deep copied, so edits to the clone's
        /// recipients do not reach the source.
        /// </summary>
        public object Clone()
        {
            // The Delivery is cloned too. The new instance subscribes to its own recipient copy in
            // its constructor.
            return new DistributionProfile(Id,
                                           (Delivery)Delivery.Clone(), EmailSubjectTemplate,
                                           EmailContentTemplatePath, SendCopyToSender, (NotifyPropertyChangedObservableCollection<EmailRecipient>)EmailRecipients.Clone());
        }

        /// <summary>
        /// Maps every collection change, including the Reset raised for an item edit, onto a single
        /// EmailRecipients notification.
        /// </summary>
        private void EmailRecipientsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {
            OnPropertyChanged(nameof(EmailRecipients));
        }
    }
}
