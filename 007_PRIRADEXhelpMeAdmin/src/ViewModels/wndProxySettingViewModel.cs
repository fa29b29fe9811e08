using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    /// <summary>
    /// Proxy dialog; address and credentials matter only in the Provided mode and are validated
    /// only then.
    /// </summary>
    public class wndProxySettingViewModel : BaseDialogNotifyAndValidation<ProxySetting>
    {
        #region members
        private ProxyMode _mode;

        private string _address;
        private string _username;
        private string _password;
        private string _controlPassword;
        private bool _hasErrorsPassword;
        private bool _hasErrorsControlPassword;
        #endregion members

        #region properties

        /// <summary>
        /// The proxy mode used for client connections
        /// </summary>
        public ProxyMode Mode
        {
            get => _mode;
            set => NotifyIf(_mode != value, () =>
                {
                    _mode = value;
                    Validate(nameof(Mode));
                    HasChanges = true;
                    // Switching mode revalidates every field, so errors raised under Provided
                    // disappear when leaving it and reappear on return.
                    ValidateAll();
                    // IsProvidedMode is derived from Mode and has no setter, so its change is
                    // raised here by hand.
                    OnPropertyChanged(nameof(IsProvidedMode));
                }
            );
        }

        /// <summary>
        /// The proxy URL.
        /// </summary>
        public string Address
        {
            get => _address;
            set => NotifyIf(_address != value, () =>
            {
                _address = value;
                HasChanges = true;
                Validate(nameof(Address));
            });
        }

        /// <summary>
        /// The username used for the connection.
        /// </summary>
        public string Username
        {
            get => _username;
            set => NotifyIf(_username != value, () =>
                {
                    _username = value;
                    Validate(nameof(Username));
                    HasChanges = true;
                    // Username and password are revalidated together as a pair, even though no
                    // username rule exists in GenerateErrorMessage.
                    Validate(nameof(Password));
                }
            );
        }

        /// <summary>
        /// The password corresponding to the username.
        /// </summary>
        public string Password
        {
            get => _password;
            set => NotifyIf(_password != value, () =>
                {
                    _password = value;
                    Validate(nameof(Password));
                    HasChanges = true;
                    Validate(nameof(Username));
                    Validate(nameof(ControlPassword));
                }
            );
        }

        /// <summary>
        /// Password confirmation 
        /// </summary>
        public string ControlPassword
        {
            get => _controlPassword;
            set => NotifyIf(_controlPassword != value, () =>
                {
                    _controlPassword = value;
                    Validate(nameof(ControlPassword));
                    HasChanges = true;
                    Validate(nameof(Password));
                }
            );
        }

        /// <summary>
        /// Returns if the password field has errors
        /// </summary>
        public bool HasErrorsPassword
        {
            get => _hasErrorsPassword;
            set => NotifyIf(_hasErrorsPassword != value, () => _hasErrorsPassword = value);
        }

        /// <summary>
        /// Returns if the password confirmation field has errors
        /// </summary>
        public bool HasErrorsControlPassword
        {
            get => _hasErrorsControlPassword;
            set => NotifyIf(_hasErrorsControlPassword != value, () => _hasErrorsControlPassword = value);
        }

        /// <summary>
        /// Returns true if the proxy mode is provided
        /// </summary>
        public bool IsProvidedMode => Mode == ProxyMode.Provided;
        #endregion properties

        #region constructors/disposer

        public wndProxySettingViewModel(ProxyMode mode, string address, string username, string password)
        {
            _mode = mode;
            _address = address;
            _username = username;
            _password = password;
            // The confirmation starts equal to the stored password so an untouched dialog saves
            // without a mismatch.
            _controlPassword = password;
        }

        #endregion constructors/disposer

        #region base abstract class implementation
        /// <summary>
        /// Tries to save the data into the saveItem
        /// </summary>
        /// <param name="saveItem"></param>
        /// <returns></returns>
        public override bool Save(ref ProxySetting saveItem)
        {
            // check if save is possible
            if (!TryToSave(this))
                return false;

            // save data
            saveItem.Mode = Mode;

            // Outside Provided mode the address and credentials are cleared rather than kept, so
            // no stale proxy values are saved.
            if (IsProvidedMode)
            {
                saveItem.Address = Address;
                saveItem.Username = Username;
                saveItem.Password = Password;
            }
            else
            {
                saveItem.Address = null;
                saveItem.Username = null;
                saveItem.Password = null;
            }

            return true;
        }

        #endregion base abstract class implementation

        #region validation

        protected override void ValidateAll()
        {
            Validate(nameof(Address));
            Validate(nameof(Username));
            Validate(nameof(Password));
            Validate(nameof(ControlPassword));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            switch (propName)
            {
                case nameof(Address):
                    // return an error message if the selected proxy mode is 'provided' and the text field is empty
                    if (Mode == ProxyMode.Provided && string.IsNullOrWhiteSpace(Address))
                        return new ErrorInfo { ErrorMessage = "ErrorMessageProxyModeProvidedAdressMandatory" };
                    break;
                case nameof(Password):
                case nameof(ControlPassword):
                    //check if both passwords are matching and if the selected proxy type is 'provided'
                    if (Mode == ProxyMode.Provided && Password != ControlPassword)
                        return new ErrorInfo { ErrorMessage = "ErrorMessageNotSamePasswords" };
                    break;
            }

            return null;
        }

        #endregion validation
    }
}
