/*
 * Backs the dialog that edits an email recipient's address and sending type. The constructor also
 * sets IsValidationActive from its argument. Only Email has a rule: it is mandatory and must pass
 * EmailAddressAttribute. Save writes both values into the caller's existing recipient after
 * TryToSave succeeds.
 */
using System.ComponentModel.DataAnnotations;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndEmailRecipientViewModel : BaseDialogNotifyAndValidation<EmailRecipient>
    {
        #region private fields
        private SendingType _sendType;
        private string _email;

        #endregion

        #region Public Properties
        public SendingType SendType
        {
            get => _sendType;
            // Marks HasChanges but does not validate, since SendType has no rule.
            set => NotifyIf(
                _sendType != value,
                () =>
                {
                    _sendType = value;
                    HasChanges = true;
                },
                nameof(SendType));
        }
        public string Email
        {
            get => _email;
            set => NotifyIf(
                _email != value,
                () =>
                {
                    _email = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(Email));
        }
        #endregion

        #region constructor
        public wndEmailRecipientViewModel(SendingType sendType, string email, bool isValidationActive)
        {
            _sendType = sendType;
            _email = email;
            IsValidationActive = isValidationActive;
        }
        #endregion

        #region validation
        protected override void ValidateAll()
        {
            Validate(nameof(Email));
            Validate(nameof(SendType));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;

            if (propName == nameof(Email))
            {
                // Uses IsNullOrEmpty, not IsNullOrWhiteSpace, so a whitespace-only address such as
                // "   " skips the mandatory key and is reported by the EmailAddressAttribute check
                // as invalid instead.
                if (string.IsNullOrEmpty(Email))
                {
                    error = new ErrorInfo
                    {
                        ErrorMessage = "ErrorMessageMandatoryField"
                    };
                }
                else if (!new EmailAddressAttribute().IsValid(Email))
                {
                    error = new ErrorInfo
                    {
                        ErrorMessage = "ErrorMessageInvalidEmail"
                    };
                }
            }

            return error;
        }
        #endregion

        #region save
        /// <summary>
        /// Updates the passed recipient in place; unlike the collected-value dialogs, it never
        /// creates a new one.
        /// </summary>
        public override bool Save(ref EmailRecipient emailRecipient)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            emailRecipient.Email = Email;
            emailRecipient.SendType = SendType;

            return true;
        }
        #endregion
    }
}
