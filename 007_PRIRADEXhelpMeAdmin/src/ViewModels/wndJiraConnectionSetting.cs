/*
 * Backs a dialog that edits a Jira connection: its name, the incident creation URL and JSON body,
 * the attachment upload URL, and nested login and proxy settings. Scalar setters flag changes and
 * revalidate their own property. The nested objects are watched through their PropertyChanged
 * events, so edits made inside them also mark the dialog changed and are raised again under the
 * same property name. Save copies the scalars into the passed setting and stores clones of both
 * nested objects once TryToSave accepts the dialog.
 */
using System;
using System.ComponentModel;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using Newtonsoft.Json.Linq;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndJiraConnectionSetting : BaseDialogNotifyAndValidation<JiraConnectionSetting>
    {
        private string _name;
        private string _incidentCreationUrl;
        private string _incidentCreationBody;
        private string _attachmentUploadUrl;
        private LoginSetting _loginSetting;
        private ProxySetting _proxySetting;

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

        public LoginSetting LoginSetting
        {
            get { return _loginSetting; }
            set
            {
                NotifyIf(_loginSetting != value, () =>
                {
                    // The handler is detached from the object being replaced so that it stops
                    // reporting changes to this dialog. A null previous object is skipped.
                    if (_loginSetting != null)
                    {
                        _loginSetting.PropertyChanged -= OnPropertyChanged;
                    }

                    _loginSetting = value;
                    HasChanges = true;
                    // After a swap, edits inside the new object are forwarded through
                    // OnPropertyChanged.
                    _loginSetting.PropertyChanged += OnPropertyChanged;
                }, nameof(LoginSetting));
            }
        }

        public ProxySetting ProxySetting
        {
            get { return _proxySetting; }
            set
            {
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

        /// <summary>
        /// The fields are set directly, so the dialog starts with no changes and no errors. The
        /// nested-object handlers are attached here as well as through the property setters.
        /// </summary>
        public wndJiraConnectionSetting(string name, string incidentCreationUrl, string incidentCreationBody,
                                        string attachmentUploadUrl, LoginSetting loginSetting,
                                        ProxySetting proxySetting)
        {
            // Only the name is trimmed on entry. The URLs and the body keep their exact text.
            _name = name?.Trim();
            _incidentCreationUrl = incidentCreationUrl;
            _incidentCreationBody = incidentCreationBody;
            _attachmentUploadUrl = attachmentUploadUrl;
            _loginSetting = loginSetting;
            _proxySetting = proxySetting;
            if (_loginSetting != null) _loginSetting.PropertyChanged += OnPropertyChanged;
            if (_proxySetting != null) _proxySetting.PropertyChanged += OnPropertyChanged;
        }

        public override bool Save(ref JiraConnectionSetting saveItem)
        {
            if (!TryToSave(this)) return false;

            // The name is trimmed again on save, which matches the trimmed form used by the
            // uniqueness check.
            saveItem.Name = Name.Trim();
            saveItem.AttachmentUploadRequestUrl = AttachmentUploadUrl;
            // IncidentCreationSettings must already exist on the target, because only its Url and
            // Body are written here.
            saveItem.IncidentCreationSettings.Url = IncidentCreationUrl;
            saveItem.IncidentCreationSettings.Body = IncidentCreationBody;
            // The saved setting receives the result of Clone rather than the instances this dialog
            // watches.
            saveItem.LoginSettings = (LoginSetting) LoginSetting.Clone();
            saveItem.ProxySettings = (ProxySetting) ProxySetting.Clone();

            return true;
        }

        /// <summary>
        /// Login and proxy settings are not part of this dialog's validation. Only the four text
        /// fields are checked, in this order.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Name));
            Validate(nameof(IncidentCreationBody));
            Validate(nameof(IncidentCreationUrl));
            Validate(nameof(AttachmentUploadUrl));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                // An empty name is reported before uniqueness is tested. The name is trimmed
                // before it is looked up in the shared ConnectionSettingsView.UsedNames set, so "
                // Main " collides with "Main".
                case nameof(Name):
                    if (string.IsNullOrWhiteSpace(Name))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    else if (ConnectionSettingsView.UsedNames.Contains(Name.Trim()))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                    }

                    break;
                case nameof(IncidentCreationUrl):
                    if (string.IsNullOrWhiteSpace(IncidentCreationUrl))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
                // The body must be non-blank and must parse as JSON. Any JSON token counts, so an
                // object, an array or even a bare number such as 42 passes, while an unclosed {
                // gets the JSON-format message.
                case nameof(IncidentCreationBody):
                    if (string.IsNullOrWhiteSpace(IncidentCreationBody))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    else if (!TryParseJson(IncidentCreationBody))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidJsonFormat" };
                    }

                    break;
                case nameof(AttachmentUploadUrl):
                    if (string.IsNullOrWhiteSpace(AttachmentUploadUrl))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
            }

            return errorInfo;
        }

        /// <summary>
        /// Reports only whether JToken.Parse accepts the text. The parsed result is discarded, and
        /// any exception becomes false.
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
        /// Handles PropertyChanged from the nested login and proxy objects. It flags the dialog as
        /// changed and raises the same property name on this dialog, so a Username change inside
        /// the login object is announced here as Username.
        /// </summary>
        private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            HasChanges = true;
            // A single string argument selects the base overload that takes a property name, not
            // this two-argument handler again.
            OnPropertyChanged(e.PropertyName);
        }
    }
}
