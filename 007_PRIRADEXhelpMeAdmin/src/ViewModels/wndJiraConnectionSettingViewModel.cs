/*
 * Dialog view model for a JiraConnectionSetting: a connection name, the incident creation URL and
 * JSON body, the attachment upload URL, and LoginSetting and ProxySetting sub-objects. Scalar
 * setters mark the dialog changed and revalidate their own property. The sub-objects are
 * subscribed to, so any property change inside them also sets HasChanges and is re-announced on
 * this view model. Save needs TryToSave to pass, then writes the scalars into the target and
 * stores clones of the two sub-objects.
 */
using System;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
using PRIRADEX.helpMe.Admin.Types;
using Newtonsoft.Json.Linq;
using System.ComponentModel;
using PRIRADEX.helpMe.Admin.SourceFiles;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndJiraConnectionSettingViewModel : BaseDialogNotifyAndValidation<JiraConnectionSetting>
    {
        private string _name;
        private string _incidentCreationUrl;
        private string _incidentCreationBody;
        private string _attachmentUploadUrl;
        private LoginSetting _loginSetting;
        private ProxySetting _proxySetting;

        public string Name
        {
            get => _name;
            set => NotifyIf(_name != value, () =>
            {
                _name = value;
                HasChanges = true;
                Validate(nameof(Name));
            });
        }

        public string IncidentCreationUrl
        {
            get => _incidentCreationUrl;
            set => NotifyIf(_incidentCreationUrl != value, () =>
            {
                _incidentCreationUrl = value;
                HasChanges = true;
                Validate(nameof(IncidentCreationUrl));
            });
        }

        public string IncidentCreationBody
        {
            get => _incidentCreationBody;
            set
            {
                NotifyIf(_incidentCreationBody != value, () =>
                {
                    _incidentCreationBody = value;
                    HasChanges = true;
                    Validate(nameof(IncidentCreationBody));
                });
            }
        }

        public string AttachmentUploadUrl
        {
            get => _attachmentUploadUrl;
            set
            {
                NotifyIf(_attachmentUploadUrl != value, () =>
                {
                    _attachmentUploadUrl = value;
                    HasChanges = true;
                    Validate(nameof(AttachmentUploadUrl));
                });
            }
        }

        /// <summary>
        /// Replacing the object moves the subscription: the old one is unsubscribed so its later
        /// edits no longer count as changes here. The new one is subscribed right away, so it must
        /// not be null.
        /// </summary>
        public LoginSetting LoginSetting
        {
            get => _loginSetting;
            set
            {
                NotifyIf(_loginSetting != value, () =>
                {
                    if (_loginSetting != null)
                    {
                        _loginSetting.PropertyChanged -= OnPropertyChanged;
                    }

                    _loginSetting = value;
                    HasChanges = true;
                    _loginSetting.PropertyChanged += OnPropertyChanged;
                });
            }
        }

        public ProxySetting ProxySetting
        {
            get => _proxySetting;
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
                });
            }
        }

        public wndJiraConnectionSettingViewModel(
            string name,
            string incidentCreationUrl,
            string incidentCreationBody,
            string attachmentUploadUrl,
            LoginSetting loginSetting,
            ProxySetting proxySetting)
        {
            _name = name?.Trim();
            _incidentCreationUrl = incidentCreationUrl;
            _incidentCreationBody = incidentCreationBody;
            _attachmentUploadUrl = attachmentUploadUrl;
            // The constructor keeps the passed objects themselves, not clones, so edits in the
            // dialog act on the caller's objects directly; null sub-objects are simply not
            // subscribed.
            _loginSetting = loginSetting;
            _proxySetting = proxySetting;
            if (_loginSetting != null)
                _loginSetting.PropertyChanged += OnPropertyChanged;
            if (_proxySetting != null)
                _proxySetting.PropertyChanged += OnPropertyChanged;
        }

        public override bool Save(ref JiraConnectionSetting saveItem)
        {
            if (!TryToSave(this))
                return false;

            saveItem.Name = Name.Trim();
            saveItem.AttachmentUploadRequestUrl = AttachmentUploadUrl;
            // Save fills Url and Body on the target's existing IncidentCreationSettings rather
            // than creating one, so the target must already have it.
            saveItem.IncidentCreationSettings.Url = IncidentCreationUrl;
            saveItem.IncidentCreationSettings.Body = IncidentCreationBody;
            // The target receives the results of Clone, not the objects this dialog stays
            // subscribed to.
            saveItem.LoginSettings = (LoginSetting)LoginSetting.Clone();
            saveItem.ProxySettings = (ProxySetting)ProxySetting.Clone();
            return true;
        }

        /// <summary>
        /// Only the four text fields are checked here; the login and proxy settings take no part in
        /// this validation.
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
                case nameof(Name):
                    if (string.IsNullOrWhiteSpace(Name))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    else if (ConnectionSettingsViewModel.UsedNames.Contains(Name.Trim()))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                    break;

                case nameof(IncidentCreationBody):
                    if (string.IsNullOrWhiteSpace(IncidentCreationBody))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    else if (!TryParseJson(IncidentCreationBody))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidJsonFormat" };
                    break;
                case nameof(IncidentCreationUrl):
                    if (string.IsNullOrWhiteSpace(IncidentCreationUrl))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
                case nameof(AttachmentUploadUrl):
                    if (string.IsNullOrWhiteSpace(AttachmentUploadUrl))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
                default:
                    break;
            }

            return errorInfo;
        }

        /// <summary>
        /// Any valid JSON token passes, not only an object; e.g. "42" or "[]" return true, while
        /// "{a:" throws inside and returns false.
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
        /// Handler for both sub-objects: the event's property name is raised unchanged on this view
        /// model, with no prefix telling which sub-object it came from.
        /// </summary>
        void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            HasChanges = true;
            // Calls the single-argument OnPropertyChanged overload, not this two-argument handler,
            // so there is no recursion.
            OnPropertyChanged(e.PropertyName);
        }
    }
}
