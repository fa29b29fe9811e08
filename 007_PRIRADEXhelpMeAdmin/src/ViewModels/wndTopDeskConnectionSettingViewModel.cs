/*
 * Dialog view model for a TopDeskConnectionSetting: name, base URL, authentication method, JSON
 * incident body, and LoginSetting and ProxySetting sub-objects. The constructor copies from an
 * existing setting and clones the two sub-objects, so edits stay in the dialog until Save copies
 * them back, again as clones. Property changes inside the sub-objects are re-announced on this
 * view model and mark it changed. Validation covers name, body and base URL, and TryToSave must
 * pass before Save writes anything.
 */
using System;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.TopDesk;
using PRIRADEX.helpMe.Admin.Types;
using Newtonsoft.Json.Linq;
using System.ComponentModel;
using PRIRADEX.helpMe.Admin.SourceFiles;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndTopDeskConnectionSettingViewModel : BaseDialogNotifyAndValidation<TopDeskConnectionSetting>
    {
        private string _name;
        private string _baseUrl;
        private TopDeskAuthenticationMethod _authenticationMethod;
        private string _incidentCreationBody;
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

        public string BaseUrl
        {
            get => _baseUrl;
            set => NotifyIf(_baseUrl != value, () =>
            {
                _baseUrl = value;
                HasChanges = true;
                Validate(nameof(BaseUrl));
            });
        }

        public TopDeskAuthenticationMethod AuthenticationMethod
        {
            get => _authenticationMethod;
            set => NotifyIf(_authenticationMethod != value, () =>
            {
                _authenticationMethod = value;
                HasChanges = true;
                // GenerateErrorMessage has no case for AuthenticationMethod, so this check never
                // yields an error, and ValidateAll leaves it out.
                Validate(nameof(AuthenticationMethod));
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

        public LoginSetting LoginSetting
        {
            get => _loginSetting;
            set
            {
                NotifyIf(_loginSetting != value, () =>
                {
                    if (_loginSetting != null)
                    {
                        // The old object is unsubscribed so its edits stop marking this dialog;
                        // the new value is subscribed at once, so it must not be null.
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

        public wndTopDeskConnectionSettingViewModel(TopDeskConnectionSetting topDeskConnectionSetting) 
        {
            // The passed setting must not be null, and neither may its LoginSettings and
            // ProxySettings, which are cloned without null checks; only IncidentCreationSettings
            // may be null, giving a null body.
            _name = topDeskConnectionSetting.Name?.Trim();
            _baseUrl = topDeskConnectionSetting.BaseUrl;
            _authenticationMethod = topDeskConnectionSetting.AuthenticationMethod;
            _incidentCreationBody = topDeskConnectionSetting.IncidentCreationSettings?.Body;
            _loginSetting = (LoginSetting)topDeskConnectionSetting.LoginSettings.Clone();
            _proxySetting = (ProxySetting)topDeskConnectionSetting.ProxySettings.Clone();
            // Subscriptions go to the clones, so the original setting's sub-objects are never
            // observed.
            _loginSetting.PropertyChanged += OnPropertyChanged;
            _proxySetting.PropertyChanged += OnPropertyChanged;
        }

        public override bool Save(ref TopDeskConnectionSetting saveItem)
        {
            if (!TryToSave(this))
                return false;

            saveItem.Name = Name.Trim();
            saveItem.BaseUrl = BaseUrl;
            saveItem.AuthenticationMethod = AuthenticationMethod;
            // Unlike the constructor, Save needs the target's IncidentCreationSettings to exist.
            saveItem.IncidentCreationSettings.Body = IncidentCreationBody;
            // Fresh clones again, so the saved item shares no sub-object with the dialog.
            saveItem.LoginSettings = (LoginSetting)LoginSetting.Clone();
            saveItem.ProxySettings = (ProxySetting)ProxySetting.Clone();
            return true;
        }

        protected override void ValidateAll()
        {
            Validate(nameof(Name));
            Validate(nameof(IncidentCreationBody));
            Validate(nameof(BaseUrl));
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

                case nameof(BaseUrl):
                    if (string.IsNullOrWhiteSpace(BaseUrl))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;

                default:
                    break;
            }

            return errorInfo;
        }

        /// <summary>
        /// JToken.Parse accepts any JSON value, so "true" passes; any exception yields false.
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
        /// Sets HasChanges and re-raises the sub-object's property name through the single-argument
        /// overload.
        /// </summary>
        void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            HasChanges = true;
            OnPropertyChanged(e.PropertyName);
        }
    }
}
