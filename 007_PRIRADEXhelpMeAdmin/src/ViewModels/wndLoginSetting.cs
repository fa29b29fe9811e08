/*
 * Backs a dialog that edits a username and password, with a second password field that must match
 * the first. Editing either password field revalidates both, so the mismatch error appears and
 * clears on the pair together. Save writes the username and password into the passed login setting
 * once TryToSave accepts the dialog.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndLoginSetting : BaseDialogNotifyAndValidation<LoginSetting>
    {
        private bool _hasErrorsPassword;
        private bool _hasErrorsControlPassword;
        private string _username;
        private string _password;
        private string _controlPassword;

        /// <summary>
        /// Unlike the text fields, changing this flag neither sets HasChanges nor triggers
        /// validation.
        /// </summary>
        public bool HasErrorsPassword
        {
            get { return _hasErrorsPassword; }
            set
            {
                NotifyIf(_hasErrorsPassword != value, () =>
                {
                    _hasErrorsPassword = value;
                }, nameof(HasErrorsPassword));
            }
        }

        public bool HasErrorsControlPassword
        {
            get { return _hasErrorsControlPassword; }
            set
            {
                NotifyIf(_hasErrorsControlPassword != value, () =>
                {
                    _hasErrorsControlPassword = value;
                }, nameof(HasErrorsControlPassword));
            }
        }

        public string Username
        {
            get { return _username; }
            set
            {
                NotifyIf(_username != value, () =>
                {
                    _username = value;
                    HasChanges = true;
                    Validate(nameof(Username));
                }, nameof(Username));
            }
        }

        public string Password
        {
            get { return _password; }
            set
            {
                NotifyIf(_password != value, () =>
                {
                    _password = value;
                    // Both fields are revalidated because the mismatch rule reads both. If "abc"
                    // is typed here while ControlPassword holds "abd", both fields show the error,
                    // and correcting either one clears it from both.
                    Validate(nameof(Password));
                    HasChanges = true;
                    Validate(nameof(ControlPassword));
                }, nameof(Password));
            }
        }

        public string ControlPassword
        {
            get { return _controlPassword; }
            set
            {
                NotifyIf(_controlPassword != value, () =>
                {
                    _controlPassword = value;
                    Validate(nameof(ControlPassword));
                    HasChanges = true;
                    Validate(nameof(Password));
                }, nameof(ControlPassword));
            }
        }

        /// <summary>
        /// The confirmation starts equal to the password, so an existing login opens without a
        /// mismatch error.
        /// </summary>
        public wndLoginSetting(string username, string password)
        {
            _username = username;
            _password = password;
            _controlPassword = password;
        }

        public override bool Save(ref LoginSetting saveItem)
        {
            if (!TryToSave(this)) return false;

            // Only Password is written. ControlPassword exists just for the match check.
            saveItem.Password = Password;
            saveItem.Username = Username;

            return true;
        }

        /// <summary>
        /// Username has no rule, so only the two password fields are validated.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Password));
            Validate(nameof(ControlPassword));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            if (propName == nameof(Password) ||
                propName == nameof(ControlPassword))
            {
                // The comparison is exact and case-sensitive: "Secret" and "secret" differ, while
                // two nulls count as equal.
                if (Password != ControlPassword)
                {
                    errorInfo = new ErrorInfo {ErrorMessage = "ErrorMessageNotSamePasswords"};
                }
            }

            return errorInfo;
        }
    }
}
