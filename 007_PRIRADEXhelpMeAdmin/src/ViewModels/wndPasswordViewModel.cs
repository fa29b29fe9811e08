using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    /// <summary>
    /// Password prompt; with NeedConfirmation set, the confirmation must match, otherwise only the
    /// first field matters.
    /// </summary>
    public class wndPasswordViewModel : BaseNotifyAndValidation
    {
        #region members
        private string _introText;

        //flag if we need password confirmation
        private bool _needsConfirmation;

        private string _password;
        private string _controlPassword;
        /// <summary>
        /// Starts true to match the initial null password before any input.
        /// </summary>
        private bool _isPasswordEmpty = true;

        private bool _hasErrorsPassword;
        private bool _hasErrorsControlPassword;
        #endregion members

        #region properties
        /// <summary>
        /// intro text
        /// </summary>
        public string IntroText
        {
            get => _introText;
            set => NotifyIf(_introText != value, () => _introText = value);
        }

        /// <summary>
        /// flag if password confirmation is needed
        /// </summary>
        public bool NeedConfirmation
        {
            get => _needsConfirmation;
            set => NotifyIf(_needsConfirmation != value, () => _needsConfirmation = value);
        }

        /// <summary>
        /// The first password
        /// </summary>
        public string Password
        {
            get => _password;
            set => NotifyIf(_password != value, () =>
                {
                    _password = value;
                    // Throws if the password is set to null, since Length is read without a null
                    // check.
                    IsPasswordEmpty = _password.Length == 0;
                    Validate(nameof(Password));
                    //restart validation for confirmation if needed
                    if (NeedConfirmation)
                        Validate(nameof(ControlPassword));
                });
        }

        /// <summary>
        /// the information if the password field is empty
        /// </summary>
        public bool IsPasswordEmpty
        {
            get => _isPasswordEmpty;
            set => NotifyIf(_isPasswordEmpty != value, () => _isPasswordEmpty = value);
        }

        /// <summary>
        /// The control password.
        /// </summary>
        public string ControlPassword
        {
            get => _controlPassword;
            set => NotifyIf(_controlPassword != value, () =>
                {
                    _controlPassword = value;
                    // The password is revalidated as well, so its mismatch error clears when the
                    // confirmation catches up.
                    Validate(nameof(ControlPassword));
                    Validate(nameof(Password));
                }
            );
        }

        /// <summary>
        /// true if there are errors in the password
        /// </summary>
        public bool HasErrorsPassword
        {
            get => _hasErrorsPassword;
            set => NotifyIf(_hasErrorsPassword != value, () => _hasErrorsPassword = value);
        }

        /// <summary>
        /// true if there are errors in the password confirmation
        /// </summary>
        public bool HasErrorsControlPassword
        {
            get => _hasErrorsControlPassword;
            set => NotifyIf(_hasErrorsControlPassword != value, () => _hasErrorsControlPassword = value);
        }
        #endregion properties

        #region constructors/disposer
        public wndPasswordViewModel(string introText, bool needsConfirmation)
        {
            _needsConfirmation = needsConfirmation;
            _introText = introText;
        }
        #endregion constructors/disposer

        #region validation
        /// <summary>
        /// Gets the error message for the property name.
        /// </summary>
        /// <param name="propName">Name of the property.</param>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            //validate password and confirmation
            if (propName == nameof(Password) || propName == nameof(ControlPassword))
            {
                // An empty password is reported on both fields, ahead of the mismatch check.
                if (string.IsNullOrEmpty(Password))
                    return new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };

                if (NeedConfirmation && Password != ControlPassword)
                    return new ErrorInfo { ErrorMessage = "ErrorMessageNotSamePasswords" };

            }

            return null;
        }
        #endregion validation
    }
}
