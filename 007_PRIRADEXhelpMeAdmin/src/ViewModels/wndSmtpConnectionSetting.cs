/*
 * Edits an SMTP connection setting in a dialog. The constructor loads private fields, setters mark
 * HasChanges and revalidate, and a GenerateErrorMessage switch gives the error for each property.
 * Password and ControlPassword are validated against each other, and each of their setters
 * revalidates both, so a mismatch error clears on both fields once they agree. AlternativePort is
 * kept as text so that bad input can be shown as an error; Save converts it to a nullable ushort
 * after TryToSave(this) succeeds.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.Enums;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndSmtpConnectionSetting : BaseDialogNotifyAndValidation<SmtpConnectionSetting>
    {
        private string _name;
        private string _url;
        private string _domain;
        private string _alternativePort;
        private string _username;
        private string _password;
        /// <summary>
        /// Second entry of the password, used only for the match check; Save does not store it.
        /// </summary>
        private string _controlPassword;
        private bool _useSecureAuthentication;
        private bool _hasErrorsPassword;
        private bool _hasErrorsControlPassword;


        #region properties

        public string Name
        {
            get { return _name; }
            set
            {
                NotifyIf(_name != value, () =>
                {
                    _name = value;
                    HasChanges = true;
                    Validate(nameof(Name));
                }, nameof(Name));
            }
        }

        public string Url
        {
            get { return _url; }
            set
            {
                NotifyIf(_url != value, () =>
                {
                    _url = value;
                    HasChanges = true;
                    Validate(nameof(Url));
                }, nameof(Url));
            }
        }

        /// <summary>
        /// Domain, Username and UseSecureAuthentication are revalidated on change, but
        /// GenerateErrorMessage has no case for them, so they never produce an error.
        /// </summary>
        public string Domain
        {
            get { return _domain; }
            set
            {
                NotifyIf(_domain != value, () =>
                {
                    _domain = value;
                    HasChanges = true;
                    Validate(nameof(Domain));
                }, nameof(Domain));
            }
        }

        public string AlternativePort
        {
            get { return _alternativePort; }
            set
            {
                NotifyIf(_alternativePort != value, () =>
                {
                    _alternativePort = value;
                    HasChanges = true;
                    Validate(nameof(AlternativePort));
                }, nameof(AlternativePort));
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
                    HasChanges = true;

                    // Both fields are revalidated because the rule compares them. Revalidating
                    // only the edited one would leave a stale mismatch error on the other.
                    Validate(nameof(Password));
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
                    HasChanges = true;

                    // Mirrors the Password setter, so the errors of the pair stay in step
                    // whichever field is typed last.
                    Validate(nameof(ControlPassword));
                    Validate(nameof(Password));
                }, nameof(ControlPassword));
            }
        }

        public bool UseSecureAuthentication
        {
            get { return _useSecureAuthentication; }
            set
            {
                NotifyIf(_useSecureAuthentication != value, () =>
                {
                    _useSecureAuthentication = value;
                    HasChanges = true;
                    Validate(nameof(UseSecureAuthentication));
                }, nameof(UseSecureAuthentication));
            }
        }

        /// <summary>
        /// Unlike the editable properties, this setter neither sets HasChanges nor validates; it
        /// only stores the flag and notifies.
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

        #endregion

		
        public wndSmtpConnectionSetting(string name
         , string url
         , string domain
         , string username
         , string password
         , bool useSecureAuthentication
         , string alternativePort
         )
        {
            // Only the name is trimmed. Fields are set directly, so loading does not set
            // HasChanges or run validation.
            _name = name?.Trim();
            _url = url;
            _domain = domain;
            _username = username;
            _password = password;
            // ControlPassword starts equal to the loaded password, so an unchanged dialog passes
            // the match check.
            _controlPassword = password;
            _useSecureAuthentication = useSecureAuthentication;
            _alternativePort = alternativePort;
        }


        public override bool Save(ref SmtpConnectionSetting saveItem)
        {
            // On rejection saveItem is not modified.
            if (!TryToSave(this))
                return false;

            // Only Password is stored; ControlPassword exists just for validation.
            saveItem.Password = Password;
            saveItem.Username = Username;
            saveItem.Domain = Domain;
            saveItem.Url = Url;
            saveItem.UseSecureAuthentication = UseSecureAuthentication;
            // Name.Trim() has no null guard, so Name must be non-null here; the mandatory-field
            // rule for Name reports a null or blank name as an error.
            saveItem.Name = Name.Trim();
            // Empty or whitespace means no alternative port (null). Otherwise ushort.Parse is
            // applied, which throws on the same text GenerateErrorMessage flags: "8080" gives
            // 8080, while "70000" or "abc" would throw.
            saveItem.AlternativePort = string.IsNullOrWhiteSpace(AlternativePort) ? (ushort?)null : ushort.Parse(AlternativePort);

            return true;
        }

        protected override void ValidateAll()
        {
            // Domain, Username and UseSecureAuthentication are not listed, since they have no
            // rules.
            Validate(nameof(Name));
            Validate(nameof(Url));
            Validate(nameof(AlternativePort));
            Validate(nameof(Password));
            Validate(nameof(ControlPassword));

        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            // Stays null when the property is valid or has no rule.
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case nameof(Name):
                    if (string.IsNullOrWhiteSpace(Name))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageMandatoryField" };
                    else if (ConnectionSettingsView.UsedNames.Contains(Name.Trim()))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageNotUniqueId" };
                    break;
                case nameof(Url):
                    if (string.IsNullOrWhiteSpace(Url))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
                case nameof(AlternativePort):
                    // Empty is allowed; otherwise the text must fit a ushort, 0 to 65535. "25"
                    // passes, while "-1", "65536" and "abc" fail. The parsed value is discarded.
                    if (!string.IsNullOrWhiteSpace(AlternativePort) && !ushort.TryParse(AlternativePort, out ushort val))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageInvalidValue" };
                    break;

                case nameof(Password):
                case nameof(ControlPassword):
                    // Plain string inequality with no mandatory check, so two empty entries are
                    // valid, while null and an empty string count as different.
                    if (ControlPassword != Password)
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageNotSamePasswords" };
                    break;
            }

            return errorInfo;
        }
    }
}
