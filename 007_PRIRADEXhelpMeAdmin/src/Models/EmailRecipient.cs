/*
 * Models one e-mail recipient as an address with a sending type, raising a notification when
 * either changes. It provides value copying and a field-by-field comparison.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class EmailRecipient : BaseNotifyProperty, ICloneable
    {
        private SendingType _sendType;
        private string _email;

        public SendingType SendType
        {
            get => _sendType;
            set => NotifyIf(_sendType != value, () => { _sendType = value; });
        }

        public string Email
        {
            get => _email;
            set => NotifyIf(_email != value, () => { _email = value; });
        }

        /// <summary>
        /// The fields are set directly, so constructing the object raises no notification.
        /// </summary>
        public EmailRecipient(SendingType sendType, string email)
        {
            _sendType = sendType;
            _email = email;
        }

        public object Clone()
        {
            return new EmailRecipient(_sendType, _email);
        }

        /// <summary>
        /// This compares the address (as an ordinal string) and the sending type. It is an
        /// overload, not an override of object.Equals and not IEquatable, so collection Contains,
        /// IndexOf and Remove still compare by reference.
        /// </summary>
        public bool Equals(EmailRecipient emailRecipient)
        {
            return Email == emailRecipient.Email && SendType == emailRecipient.SendType;
        }
    }
}
