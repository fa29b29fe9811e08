/*
 * Edits one SMTP connection setting. Every editable property marks the dialog as changed and
 * revalidates. The Password and ControlPassword pair must match, but only when AuthenticationType
 * is Provided. Save copies the values into an existing SmtpConnectionSetting. It clears the
 * credentials for other authentication modes and turns the port text into an optional ushort.
 */
using System;
using PRIRADEX.helpMe.Admin.Exceptions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels;

public class wndSmtpConnectionSettingViewModel : BaseDialogNotifyAndValidation<SmtpConnectionSetting> {
    public string Name {
        get => this._name;
        set {
            NotifyIf(this._name != value, () => {
                this._name = value;

                this.HasChanges = true;

                this.Validate();
            });
        }
    }

    public string Url {
        get => this._url;
        set {
            NotifyIf(this._url != value, () => {
                this._url = value;

                this.HasChanges = true;

                this.Validate();
            });
        }
    }

    public string Domain {
        get => this._domain;
        set {
            NotifyIf(this._domain != value, () => {
                this._domain = value;

                this.HasChanges = true;

                this.Validate();
            });
        }
    }

    public string AlternativePort {
        get => this._alternativePort;
        set {
            NotifyIf(this._alternativePort != value, () => {
                this._alternativePort = value;

                this.HasChanges = true;

                this.Validate();
            });
        }
    }

    public string Username {
        get => this._username;
        set {
            NotifyIf(this._username != value, () => {
                this._username = value;

                this.HasChanges = true;

                this.Validate();
            });
        }
    }

    public string Password {
        get => this._password;
        set {
            NotifyIf(this._password != value, () => {
                this._password = value;

                this.HasChanges = true;

                // Both password fields are revalidated, because the mismatch error depends on both
                // and is reported on each.
                this.Validate(nameof(this.Password));
                this.Validate(nameof(this.ControlPassword));
            });
        }
    }

    public string ControlPassword {
        get => this._controlPassword;
        set {
            NotifyIf(this._controlPassword != value, () => {
                this._controlPassword = value;

                this.HasChanges = true;

                this.Validate(nameof(this.ControlPassword));
                this.Validate(nameof(this.Password));
            });
        }
    }

    public bool UseSecureAuthentication {
        get => this._useSecureAuthentication;
        set {
            NotifyIf(this._useSecureAuthentication != value, () => {
                this._useSecureAuthentication = value;
                
                this.HasChanges = true;

                this.Validate();
            });
        }
    }

    public bool HasErrorsPassword {
        get => this._hasErrorsPassword;
        set {
            NotifyIf(this._hasErrorsPassword != value, () => {
                this._hasErrorsPassword = value;
            });
        }
    }

    public bool HasErrorsControlPassword {
        get => this._hasErrorsControlPassword;
        set {
            NotifyIf(this._hasErrorsControlPassword != value, () => {
                this._hasErrorsControlPassword = value;
            });
        }
    }

    public SmtpAuthenticationType AuthenticationType {
        get => this._authenticationType;
        set {
            NotifyIf(this._authenticationType != value, () => {
                this._authenticationType = value;

                this.HasChanges = true;

                // IsProvidedMode is derived from AuthenticationType, so its change is announced
                // here. The passwords are rechecked because the match rule only applies in
                // Provided mode.
                this.OnPropertyChanged(nameof(this.IsProvidedMode));

                this.Validate(nameof(this.Password));
                this.Validate(nameof(this.ControlPassword));
            });
        }
    }

    public bool IsProvidedMode => this.AuthenticationType == SmtpAuthenticationType.Provided;

    /// <summary>
    /// Values are written to the fields directly, so the dialog starts without changes.
    /// ControlPassword starts equal to Password, so an existing setting opens without a mismatch
    /// error. The name is trimmed, and a null name stays null.
    /// </summary>
    public wndSmtpConnectionSettingViewModel(string name, string url, string domain, string username,
        string password, bool useSecureAuthentication, string alternativePort,
        SmtpAuthenticationType authenticationType) {
        this._name = name?.Trim();
        this._url = url;
        this._domain = domain;
        this._username = username;
        this._password = password;
        this._controlPassword = password;
        this._useSecureAuthentication = useSecureAuthentication;
        this._alternativePort = alternativePort;
        this._authenticationType = authenticationType;
    }

    /// <summary>
    /// saveItem is dereferenced without a null check, so the caller must pass an existing object.
    /// Credentials are copied only in Provided mode; otherwise Password, Username and Domain become
    /// null and UseSecureAuthentication false.
    /// </summary>
    public override bool Save(ref SmtpConnectionSetting saveItem) {
        if (!this.TryToSave(this)) {
            return false;
        }

        if (this.AuthenticationType == SmtpAuthenticationType.Provided) {
            saveItem.Password = this.Password;
            saveItem.Username = this.Username;
            saveItem.Domain = this.Domain;
            saveItem.UseSecureAuthentication = this.UseSecureAuthentication;
        } else {
            saveItem.Password = null;
            saveItem.Username = null;
            saveItem.Domain = null;
            saveItem.UseSecureAuthentication = false;
        }

        saveItem.AuthenticationType = this.AuthenticationType;
        saveItem.Url = this.Url;
        saveItem.Name = this.Name.Trim();
        // Blank text becomes null, and text such as "587" becomes 587. ushort.Parse throws on
        // anything else, such as "70000", which GenerateErrorMessage flags as invalid.
        saveItem.AlternativePort = !string.IsNullOrWhiteSpace(this.AlternativePort)
            ? ushort.Parse(this.AlternativePort)
            : default(ushort?);

        return true;
    }

    protected override void ValidateAll() {
        this.Validate(nameof(this.Name));
        this.Validate(nameof(this.Url));
        this.Validate(nameof(this.AlternativePort));
        this.Validate(nameof(this.Password));
        this.Validate(nameof(this.ControlPassword));
    }

    /// <summary>
    /// Case labels are tried in order, and each when guard applies only to its own label. A name is
    /// checked first for being blank and then for being in UsedNames after trimming. Any other name
    /// falls through to the shared break, so it has no error. Url is only required to be non-blank.
    /// AlternativePort may be empty but must otherwise parse as a ushort.
    /// </summary>
    protected override ErrorInfo GenerateErrorMessage(string propName) {
        ErrorInfo result = null;
        
        switch (propName) {
            case nameof(this.Name) when string.IsNullOrWhiteSpace(this.Name):
                result = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                
                break;
            case nameof(this.Name) when ConnectionSettingsViewModel.UsedNames.Contains(this.Name.Trim()):
                result = new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                
                break;
            case nameof(this.Name):
            case nameof(this.Url) when !string.IsNullOrWhiteSpace(this.Url):
                break;
            case nameof(this.Url):
                result = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                
                break;
            case nameof(this.AlternativePort) when !string.IsNullOrWhiteSpace(this.AlternativePort) &&
                                                   !ushort.TryParse(this.AlternativePort, out ushort _):
                result = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidValue" };
                
                break;
            // Both fields get the same error, so the view can mark each of them. Outside Provided
            // mode the passwords are never compared.
            case nameof(this.Password):
            case nameof(this.ControlPassword):
                if (this.AuthenticationType == SmtpAuthenticationType.Provided &&
                    this.ControlPassword != this.Password) {
                    result = new ErrorInfo { ErrorMessage = "ErrorMessageNotSamePasswords" };
                }

                break;
        }

        return result;
    }

    #region Data fields

    private string _name;
    private string _url;
    private string _domain;
    private string _alternativePort;
    private string _username;
    private string _password;
    private string _controlPassword;
    private bool _useSecureAuthentication;
    private bool _hasErrorsPassword;
    private bool _hasErrorsControlPassword;

    private SmtpAuthenticationType _authenticationType;

    #endregion
}
