/*
 * Backs the dialog that edits Cherwell login data: username, a password with a confirmation copy,
 * client id and authentication mode. Setters store the value, mark HasChanges and validate. The
 * two password fields revalidate each other, so their mismatch error appears and clears on both at
 * once. Save copies the fields into the caller's object only when TryToSave succeeds, and the
 * confirmation copy is not saved.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCherwellLoginSettingViewModel : BaseDialogNotifyAndValidation<CherwellLoginSetting>
    {
        #region private fields
        private bool _hasErrorsPassword;
        private bool _hasErrorsControlPassword;
        private string _username;
        private string _password;
        private string _controlPassword;
        private string _clientId;
        private CherwellAuthenticationMode _authenticationMode;

        #endregion

        #region public properties
        /// <summary>
        /// This flag and HasErrorsControlPassword only notify; their setters neither mark
        /// HasChanges nor validate.
        /// </summary>
        public bool HasErrorsPassword
        {
            get => _hasErrorsPassword;
            set => NotifyIf(
                _hasErrorsPassword != value,
                () =>
                {
                    _hasErrorsPassword = value;
                },
                nameof(HasErrorsPassword));
        }

        public bool HasErrorsControlPassword
        {
            get => _hasErrorsControlPassword;
            set => NotifyIf(
                _hasErrorsControlPassword != value,
                () =>
                {
                    _hasErrorsControlPassword = value;
                },
                nameof(HasErrorsControlPassword));
        }

        public string Username
        {
            get => _username;
            set => NotifyIf(
                _username != value,
                () =>
                {
                    _username = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(Username));
        }
        public string Password
        {
            get => _password;
            // Validates Password and then ControlPassword too, because their shared rule compares
            // the two. Example: with both set to "abc", typing "abd" here gives both fields the
            // not-same key; typing "abd" into ControlPassword then clears both.
            set => NotifyIf(
                _password != value,
                () =>
                {
                    _password = value;
                    Validate(nameof(Password));
                    HasChanges = true;
                    Validate(nameof(ControlPassword));
                },
                nameof(Password));
        }
        public string ControlPassword
        {
            get => _controlPassword;
            // Mirrors the Password setter, with the two validations in the opposite order.
            set => NotifyIf(
                _controlPassword != value,
                () =>
                {
                    _controlPassword = value;
                    Validate(nameof(ControlPassword));
                    HasChanges = true;
                    Validate(nameof(Password));
                },
                nameof(ControlPassword));
        }
        public string ClientId
        {
            get => _clientId;
            set => NotifyIf(
                _clientId != value,
                () =>
                {
                    _clientId = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(ClientId));
        }

        public CherwellAuthenticationMode AuthenticationMode
        {
            get => _authenticationMode;
            set => NotifyIf(
                _authenticationMode != value,
                () =>
                {
                    _authenticationMode = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(AuthenticationMode));
        }
        #endregion

        /// <summary>
        /// The confirmation starts equal to the password, so an existing password opens without a
        /// mismatch error. Fields are set directly, so construction sets no HasChanges.
        /// </summary>
        public wndCherwellLoginSettingViewModel(string username, string password, string clientId, CherwellAuthenticationMode authenticationMode)
        {
            _username = username;
            _password = password;
            _controlPassword = password;
            _clientId = clientId;
            _authenticationMode = authenticationMode;
        }
        #region save
        /// <summary>
        /// Writes password, username, client id and mode into saveItem; ControlPassword only takes
        /// part in validation.
        /// </summary>
        public override bool Save(ref CherwellLoginSetting saveItem)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            saveItem.Password = Password;
            saveItem.Username = Username;
            saveItem.ClientId = ClientId;
            saveItem.AuthenticationMode = AuthenticationMode;
            return true;
        }
        #endregion

        #region validation
        /// <summary>
        /// Username and AuthenticationMode have no rule, so they are not listed.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Password));
            Validate(nameof(ControlPassword));
            Validate(nameof(ClientId));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;

            switch (propName)
            {
                // Both property names share one rule: plain string inequality, which is ordinal
                // and treats null and empty as different. A null password with a "" confirmation
                // therefore still reports the mismatch.
                case nameof(Password):
                case nameof(ControlPassword):
                    if (Password != ControlPassword)
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageNotSamePasswords"
                        };
                    }
                    break;
                // ClientId is the only mandatory field here; whitespace-only text counts as empty.
                case nameof(ClientId):
                    if (string.IsNullOrWhiteSpace(ClientId))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;
            }

            return error;
        }

        #endregion
    }
}
