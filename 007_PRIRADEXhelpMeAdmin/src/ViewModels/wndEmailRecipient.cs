/*
 * Dialog model for one email recipient, pairing an address with a SendingType. Changing either
 * value marks HasChanges, but only the address is validated: it must be present and pass
 * EmailAddressAttribute. The constructor sets IsValidationActive from its argument. Save copies
 * both values into the passed EmailRecipient only after TryToSave succeeds.
 */
using System.ComponentModel.DataAnnotations;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndEmailRecipient : BaseDialogNotifyAndValidation<EmailRecipient>
    {
        #region Fields

        private SendingType _sendType;
        private string _email;
        #endregion

        #region Properties

        public SendingType SendType
        {
            get { return _sendType; }
            set
            {
                NotifyIf(_sendType != value, () =>
                {
                    // No Validate call here because SendType has no rule, although ValidateAll
                    // still names it.
                    _sendType = value;
                    HasChanges = true;
                }, nameof(SendType));
            }
        }

        public string Email
        {
            get { return _email; }
            set
            {
                NotifyIf(_email != value, () =>
                {
                    _email = value;
                    HasChanges = true;
                    Validate(nameof(Email));
                }, nameof(Email));
            }
        }

        #endregion

        #region Constructors

        public wndEmailRecipient(SendingType sendType, string email, bool isValidationActive)
        {
            _sendType = sendType;
            _email = email;
            IsValidationActive = isValidationActive;
        }

        #endregion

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
                // Null or empty text counts as missing. Whitespace-only text is not caught here,
                // so it fails the address check and is reported as invalid instead.
                if (string.IsNullOrEmpty(Email))
                {
                    error = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                }
                else
                {
                    var emailValidator = new EmailAddressAttribute();
                    if (!emailValidator.IsValid(Email))
                    {
                        error = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidEmail" };
                    }

                }
            }

            return error;
        }

        /// <summary>
        /// On false, the passed recipient is left as it was. On true, its Email and SendType are
        /// overwritten.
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

	}
}
