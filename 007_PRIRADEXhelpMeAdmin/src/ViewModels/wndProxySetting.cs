/*
 * Backs a dialog that edits proxy settings: a mode and, for the provided mode, an address,
 * username and password with a confirmation field. The address rule and the matching-password rule
 * apply only in provided mode, so changing Mode revalidates everything and raises IsProvidedMode
 * again. Save writes the mode into the passed proxy setting, together with either the entered
 * details or nulls, after TryToSave accepts the dialog.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndProxySetting : BaseDialogNotifyAndValidation<ProxySetting>
    {
        private ProxyMode _mode;
        private string _address;
        private string _username;
        private string _password;
        private string _controlPassword;
        private bool _hasErrorsPassword;
        private bool _hasErrorsControlPassword;

        public ProxyMode Mode
        {
            get { return _mode; }
            set
            {
                NotifyIf(_mode != value, () =>
                {
                    _mode = value;
                    // GenerateErrorMessage has no case for Mode. ValidateAll then rechecks the
                    // fields whose rules depend on the mode, so an address or password error is
                    // recomputed against the new mode.
                    Validate(nameof(Mode));
                    HasChanges = true;
                    ValidateAll();
                    // IsProvidedMode is computed from Mode and has no setter, so its change has to
                    // be raised by hand here.
                    OnPropertyChanged(nameof(IsProvidedMode));
                }, nameof(Mode));
            }
        }

        public string Address
        {
            get { return _address; }
            set
            {
                NotifyIf(_address != value, () =>
                {
                    _address = value;
                    HasChanges = true;
                    Validate(nameof(Address));
                }, nameof(Address));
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
                    Validate(nameof(Username));
                    HasChanges = true;
                    Validate(nameof(Password));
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
                    Validate(nameof(Password));
                    HasChanges = true;
                    // Password is revalidated from all three credential setters, and
                    // ControlPassword from this one, so the mismatch error follows edits to either
                    // password field.
                    Validate(nameof(Username));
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

        /// <summary>
        /// Derived from Mode only, with no backing field.
        /// </summary>
        public bool IsProvidedMode
        {
            get { return Mode == ProxyMode.Provided; }
        }

        public wndProxySetting(ProxyMode mode, string address, string username, string password)
        {
            _mode = mode;
            _address = address;
            _username = username;
            _password = password;
            // The confirmation is seeded with the password, so an existing proxy opens without a
            // mismatch error.
            _controlPassword = password;
        }

        public override bool Save(ref ProxySetting saveItem)
        {
            if (!TryToSave(this)) return false;

            saveItem.Mode = Mode;

            // Outside provided mode the address and credentials are set to null, so a Provided
            // proxy switched to any other mode keeps only its Mode and no leftover password.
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

        /// <summary>
        /// Mode itself has no rule, so it is left out here.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Address));
            Validate(nameof(Username));
            Validate(nameof(Password));
            Validate(nameof(ControlPassword));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case nameof(Address):
                    // A blank or whitespace-only address fails only in Provided mode.
                    if (Mode == ProxyMode.Provided &&
                        string.IsNullOrWhiteSpace(Address))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageProxyModeProvidedAdressMandatory" };
                    }
                    break;
                case nameof(ControlPassword):
                case nameof(Password):
                    // The password and confirmation are compared exactly, and only in Provided
                    // mode, so mismatched leftover text raises no error in the other modes.
                    if (Mode == ProxyMode.Provided && Password != ControlPassword)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageNotSamePasswords" };
                    }
                    break;
            }

            return errorInfo;
        }
    }
}
