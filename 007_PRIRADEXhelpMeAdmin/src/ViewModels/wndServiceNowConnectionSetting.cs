/*
 * Edits a ServiceNow connection setting in a dialog. The constructor loads values straight into
 * private fields, and each property setter marks HasChanges and revalidates its own value.
 * GenerateErrorMessage supplies the error for each property. The nested LoginSetting and
 * ProxySetting objects are subscribed to, so edits inside them also mark the dialog changed and
 * are re-announced under the nested property's name. Save first calls TryToSave(this) and, only if
 * that succeeds, writes the trimmed name, both URL settings, the body, the table name and the
 * Clone results of the login and proxy settings onto the caller's item.
 */
using System;
using Newtonsoft.Json.Linq;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndServiceNowConnectionSetting : BaseDialogNotifyAndValidation<ServiceNowConnectionSetting>
    {
        private string _name;
        private string _incidentCreationUrl;
        private string _incidentCreationBody;
        private string _attachmentUploadUrl;
        private string _attachmentUploadTableName;
        private LoginSetting _loginSetting;
        private ProxySetting _proxySetting;


        #region properties

        public string Name
        {
            get { return _name; }
            set
            {
                // The whole update, including HasChanges and revalidation, sits in the lambda
                // handed to NotifyIf with the inequality check and the property name. Revalidating
                // here keeps the Name error, including the uniqueness check, current as the user
                // types.
                NotifyIf(_name != value, () =>
                {
                    _name = value;
                    HasChanges = true;
                    Validate(nameof(Name));
                }, nameof(Name));
            }
        }

        public string IncidentCreationUrl
        {
            get { return _incidentCreationUrl; }
            set
            {
                NotifyIf(_incidentCreationUrl != value, () =>
                {
                    _incidentCreationUrl = value;
                    HasChanges = true;
                    Validate(nameof(IncidentCreationUrl));
                }, nameof(IncidentCreationUrl));
            }
        }

        public string IncidentCreationBody
        {
            get { return _incidentCreationBody; }
            set
            {
                // Revalidated on every change, so the JSON-format error appears and clears while
                // the body is being edited.
                NotifyIf(_incidentCreationBody != value, () =>
                {
                    _incidentCreationBody = value;
                    HasChanges = true;
                    Validate(nameof(IncidentCreationBody));
                }, nameof(IncidentCreationBody));
            }
        }

        public string AttachmentUploadUrl
        {
            get { return _attachmentUploadUrl; }
            set
            {
                NotifyIf(_attachmentUploadUrl != value, () =>
                {
                    _attachmentUploadUrl = value;
                    HasChanges = true;
                    Validate(nameof(AttachmentUploadUrl));
                }, nameof(AttachmentUploadUrl));
            }
        }

        public string AttachmentUploadTableName
        {
            get { return _attachmentUploadTableName; }
            set
            {
                NotifyIf(_attachmentUploadTableName != value, () =>
                {
                    _attachmentUploadTableName = value;
                    HasChanges = true;
                    Validate(nameof(AttachmentUploadTableName));
                }, nameof(AttachmentUploadTableName));
            }
        }

        public LoginSetting LoginSetting
        {
            get
            {
                return _loginSetting;
            }
            set
            {
                // Moves the subscription from the old nested object to the new one. Without the -=
                // the old object's changes would keep marking this dialog as changed, and its
                // event would keep a reference to this view model.
                NotifyIf(_loginSetting != value, () =>
                {
                    if (_loginSetting != null)
                    {
                        _loginSetting.PropertyChanged -= OnPropertyChanged;
                    }

                    _loginSetting = value;
                    HasChanges = true;
                    // The handler is attached without a null check, so the new value must be
                    // non-null here, unlike in the constructor.
                    _loginSetting.PropertyChanged += OnPropertyChanged;
                }, nameof(LoginSetting));
            }
        }

        public ProxySetting ProxySetting
        {
            get
            {
                return _proxySetting;
            }
            set
            {
                // Same subscription swap as LoginSetting, with the same non-null requirement for
                // the new value.
                NotifyIf(_proxySetting != value, () =>
                {
                    if (_proxySetting != null)
                    {
                        _proxySetting.PropertyChanged -= OnPropertyChanged;
                    }

                    _proxySetting = value;
                    HasChanges = true;
                    _proxySetting.PropertyChanged += OnPropertyChanged;
                }, nameof(ProxySetting));
            }
        }


        #endregion

		
        public wndServiceNowConnectionSetting(string name
            , string incidentCreationUrl
            , string incidentCreationBody
            , string attachmentUploadUrl
            , string attachmentUploadTableName
            , LoginSetting loginSetting
            , ProxySetting proxySetting
        )
        {
            // Fields are set directly, bypassing the setters, so opening the dialog neither sets
            // HasChanges nor runs validation. Only the name is trimmed; the other strings are kept
            // as given.
            _name = name?.Trim();
            _incidentCreationUrl = incidentCreationUrl;
            _incidentCreationBody = incidentCreationBody;
            _attachmentUploadUrl = attachmentUploadUrl;
            _attachmentUploadTableName = attachmentUploadTableName;
            _loginSetting = loginSetting;
            _proxySetting = proxySetting;
            // Either nested setting may be null here; only non-null ones are subscribed, so that
            // their edits flow into the OnPropertyChanged handler below.
            if (_loginSetting != null) _loginSetting.PropertyChanged += OnPropertyChanged;
            if (_proxySetting != null) _proxySetting.PropertyChanged += OnPropertyChanged;
        }


        public override bool Save(ref ServiceNowConnectionSetting saveItem)
        {
            // When TryToSave rejects, false is returned and saveItem is left untouched.
            if (!TryToSave(this))
                return false;

            // Trimmed so that the stored name matches the trimmed form used in the uniqueness
            // check.
            saveItem.Name = Name?.Trim();

            // The AttachmentUploadSettings and IncidentCreationSettings objects of saveItem are
            // modified in place, so they must already exist. saveItem itself is never reassigned
            // despite the ref.
            saveItem.AttachmentUploadSettings.Url = AttachmentUploadUrl;
            saveItem.AttachmentUploadSettings.TableName = AttachmentUploadTableName;

            saveItem.IncidentCreationSettings.Url = IncidentCreationUrl;
            saveItem.IncidentCreationSettings.Body = IncidentCreationBody;

            // Clone is called directly on both settings, so LoginSetting and ProxySetting must be
            // non-null by now. The item receives the Clone results, not the dialog's own
            // instances.
            saveItem.LoginSettings = (LoginSetting)LoginSetting.Clone();
            saveItem.ProxySettings = (ProxySetting)ProxySetting.Clone();

            return true;
        }

        protected override void ValidateAll()
        {
            // Checks only the five string properties; LoginSetting and ProxySetting get no
            // validation here.
            Validate(nameof(Name));
            Validate(nameof(IncidentCreationBody));
            Validate(nameof(IncidentCreationUrl));
            Validate(nameof(AttachmentUploadTableName));
            Validate(nameof(AttachmentUploadUrl));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            // Stays null when the property is valid or has no rule.
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case nameof(Name):
                    // Whitespace-only counts as missing. Uniqueness is tested on the trimmed name,
                    // so " Prod " collides with an existing "Prod".
                    if (string.IsNullOrWhiteSpace(Name))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageMandatoryField" };
                    else if (ConnectionSettingsView.UsedNames.Contains(Name.Trim()))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageNotUniqueId" };
                    break;
                case nameof(IncidentCreationUrl):
                    if (string.IsNullOrWhiteSpace(IncidentCreationUrl))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
                case nameof(IncidentCreationBody):
                    // Only well-formedness is checked. JToken.Parse accepts any JSON value, so 42
                    // or [] passes as well as an object, while unfinished text such as {"a":
                    // fails.
                    if (string.IsNullOrWhiteSpace(IncidentCreationBody))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageMandatoryField" };
                    else if (!TryParseJson(IncidentCreationBody))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageInvalidJsonFormat" };
                    break;
                case nameof(AttachmentUploadUrl):
                    if (string.IsNullOrWhiteSpace(AttachmentUploadUrl))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
                case nameof(AttachmentUploadTableName):
                    if (string.IsNullOrWhiteSpace(AttachmentUploadTableName))
                        errorInfo = new ErrorInfo() { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
            }

            return errorInfo;
        }

        /// <summary>
        /// Parses the text and throws the result away; any exception from the parser becomes false.
        /// </summary>
        private static bool TryParseJson(string json)
        {
            try
            {         
                JToken.Parse(json);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Handles PropertyChanged from the nested login and proxy settings. Any change marks the
        /// dialog dirty and is re-raised through the OnPropertyChanged(string) overload, using the
        /// nested property's own name rather than LoginSetting or ProxySetting.
        /// </summary>
        private void OnPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            HasChanges = true;
            OnPropertyChanged(e.PropertyName);
        }
    }
}
