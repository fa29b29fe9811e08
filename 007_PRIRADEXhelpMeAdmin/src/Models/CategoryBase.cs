/*
 * Holds a category's value, display name, delivery type and e-mail recipients as plain properties.
 * It does not derive from BaseNotifyProperty, so setting these properties raises no change
 * notifications.
 */
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class CategoryBase
    {
        public string Value { get; set; }
        public string DisplayName { get; set; }
        public DeliveryTypes DeliveryType { get; set; }
        public NotifyPropertyChangedObservableCollection<EmailRecipient> EmailRecipients { get; set; }

        /// <summary>
        /// The display name comes first and the value second, which is the reverse of the property
        /// order. The recipient collection is stored as given, not copied.
        /// </summary>
        public CategoryBase(string displayName, string value, DeliveryTypes deliveryType,
            NotifyPropertyChangedObservableCollection<EmailRecipient> emailRecipients)
        {
            Value = value;
            DisplayName = displayName;
            DeliveryType = deliveryType;
            EmailRecipients = emailRecipients;
        }
    }
}
