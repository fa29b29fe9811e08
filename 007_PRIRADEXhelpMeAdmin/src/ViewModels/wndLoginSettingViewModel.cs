/*
 * Backs a login settings dialog: it holds an editable username, password and password
 * confirmation, and writes username and password into a LoginSetting on save. Each setter marks
 * the dialog changed and validates through the base class, which asks GenerateErrorMessage for the
 * property's error. The two password fields revalidate each other, so a mismatch is flagged on
 * both and cleared on both once they agree.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndLoginSettingViewModel : BaseDialogNotifyAndValidation<LoginSetting>
    {
        #region members
        private bool _hasErrorsPassword;
        private bool _hasErrorsControlPassword;

        private string _username;
        private string _password;
        private string _controlPassword;
        #endregion members

        #region properties

        /// <summary>
        /// returns if the password has errors
        /// </summary>
        public bool HasErrorsPassword
        {
            get => _hasErrorsPassword;
            set => NotifyIf(_hasErrorsPassword != value, () => _hasErrorsPassword = value);
        }

        /// <summary>
        /// returns if the password confirmation has errors
        /// </summary>
        public bool HasErrorsControlPassword
        {
            get => _hasErrorsControlPassword;
            set => NotifyIf(_hasErrorsControlPassword != value, () => _hasErrorsControlPassword = value);
        }

        /// <summary>
        /// The username
        /// </summary>
        public string Username
        {
            get => _username;
            // Username marks the dialog changed and is validated, but GenerateErrorMessage has no
            // rule for it, so it never carries an error here.
            set => NotifyIf(_username != value, () =>
                {
                    _username = value;
                    HasChanges = true;
                    Validate(nameof(Username));
                }
            );
        }

        /// <summary>
        /// The password
        /// </summary>
        public string Password
        {
            get => _password;
            // Both fields are revalidated after the store; without the second call an old mismatch
            // error would stay on the confirmation. Example: Password "abc" and ControlPassword
            // "abd" flag both; changing Password to "abd" clears both.
            set => NotifyIf(_password != value, () =>
            {
                _password = value;
                Validate(nameof(Password));
                HasChanges = true;
                Validate(nameof(ControlPassword));
            });
        }

        /// <summary>
        /// The password confirmation
        /// </summary>
        public string ControlPassword
        {
            get => _controlPassword;
            // Mirror of the Password setter: the other field is revalidated too, keeping the
            // shared mismatch error in step on both fields.
            set => NotifyIf(_controlPassword != value, () =>
                {
                    _controlPassword = value;
                    Validate(nameof(ControlPassword));
                    HasChanges = true;
                    Validate(nameof(Password));
                }
            );
        }
        #endregion properties

        #region constructors/disposer
        
        /// <summary>
        /// Fields are assigned directly, so construction neither sets HasChanges nor runs
        /// validation; the confirmation starts equal to the password, so a freshly opened dialog
        /// shows no mismatch.
        /// </summary>
        public wndLoginSettingViewModel(string username, string password)
        {
            _username = username;
            _password = password;
            _controlPassword = password;
        }

        #endregion constructors/disposer

        #region base abstract class implementation
        /// <summary>
        /// Tries to save the data into the saveItem
        /// </summary>
        /// <param name="saveItem"></param>
        /// <returns></returns>
        public override bool Save(ref LoginSetting saveItem)
        {
            // check if save is possible
            if (!TryToSave(this))
                return false;

            // save data
            saveItem.Password = Password;
            saveItem.Username = Username;

            // Reached only after TryToSave succeeded; saveItem is modified in place, and true
            // tells the caller it now holds the dialog's values.
            return true;
        }

        #endregion base abstract class implementation

        #region validation
        protected override void ValidateAll()
        {
            Validate(nameof(Password));
            Validate(nameof(ControlPassword));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            // we're only validating password changes backend has own logic for username
            switch (propName)
            {
                case nameof(Password):
                case nameof(ControlPassword):
                    //check if both passwords are matching
                    if (Password != ControlPassword)
                        return new ErrorInfo { ErrorMessage = "ErrorMessageNotSamePasswords" };
                    break;
            }

            return null;
        }

        #endregion validation
    }
}
