/*
 * Backs the dialog that edits a ServiceNow connection: a name, the incident-creation URL and JSON
 * body, the attachment-upload URL and table name, plus nested login and proxy settings. Text
 * setters mark the dialog changed and validate themselves through the base class, which calls
 * GenerateErrorMessage. The login and proxy objects are watched through their PropertyChanged
 * events, so edits inside them also set HasChanges and are re-raised here. Save runs TryToSave
 * first, then copies every value into the passed connection setting, storing clones of the login
 * and proxy objects.
 */
using System;
using Newtonsoft.Json.Linq;

using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndServiceNowConnectionSettingViewModel : BaseDialogNotifyAndValidation<ServiceNowConnectionSetting>
    {
        #region members

        private string _name;
        private string _incidentCreationUrl;
        private string _incidentCreationBody;
        private string _attachmentUploadUrl;
        private string _attachmentUploadTableName;

        /// <summary>
        /// Whichever login and proxy instances are held here have OnPropertyChanged attached to
        /// their PropertyChanged events.
        /// </summary>
        private LoginSetting _loginSetting;
        private ProxySetting _proxySetting;

        #endregion members

        #region properties

        /// <summary>
        /// The connection name
        /// </summary>
        public string Name
        {
            get => _name;
            // The name is stored untrimmed here; trimming happens at construction, in the
            // uniqueness check and in Save.
            set => NotifyIf(_name != value, () =>
            {
                _name = value;
                HasChanges = true;
                Validate(nameof(Name));
            });
        }

        /// <summary>
        /// The incident creation service request destination
        /// </summary>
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

        /// <summary>
        /// The incident creation body
        /// </summary>
        public string IncidentCreationBody
        {
            get => _incidentCreationBody;
            set => NotifyIf(_incidentCreationBody != value, () =>
            {
                _incidentCreationBody = value;
                HasChanges = true;
                Validate(nameof(IncidentCreationBody));
            });
        }

        /// <summary>
        /// The destination where to send the attachments for an incident
        /// </summary>
        public string AttachmentUploadUrl
        {
            get => _attachmentUploadUrl;
            set => NotifyIf(_attachmentUploadUrl != value, () =>
            {
                _attachmentUploadUrl = value;
                HasChanges = true;
                Validate(nameof(AttachmentUploadUrl));
            });
        }

        /// <summary>
        /// The table name for the <see cref="AttachmentUploadUrl"/>
        /// </summary>
        public string AttachmentUploadTableName
        {
            get => _attachmentUploadTableName;
            set => NotifyIf(_attachmentUploadTableName != value, () =>
            {
                _attachmentUploadTableName = value;
                HasChanges = true;
                Validate(nameof(AttachmentUploadTableName));
            });
        }

        /// <summary>
        /// The login settings for this endpoint
        /// </summary>
        public LoginSetting LoginSetting
        {
            get => _loginSetting;
            set => NotifyIf(_loginSetting != value, () => {
                // The handler is detached from the previous object first, so a replaced login
                // setting stops marking this dialog changed; the new value must not be null,
                // because it is subscribed without a check.
                if (_loginSetting != null)
                    _loginSetting.PropertyChanged -= OnPropertyChanged;

                _loginSetting = value;
                HasChanges = true;

                _loginSetting.PropertyChanged += OnPropertyChanged;
            });
        }

        /// <summary>
        /// The proxy settings used when connecting to the endpoint with this setting
        /// </summary>
        public ProxySetting ProxySetting
        {
            get => _proxySetting;
            set => NotifyIf(_proxySetting != value, () => {
                // Same swap as LoginSetting: detach from the old proxy setting, store the new one,
                // then attach to it, so it must not be null.
                if (_proxySetting != null)
                    _proxySetting.PropertyChanged -= OnPropertyChanged;

                _proxySetting = value;
                HasChanges = true;

                _proxySetting.PropertyChanged += OnPropertyChanged;
            });
        }

        #endregion properties

        #region constructors/disposer

        public wndServiceNowConnectionSettingViewModel(string name, string incidentCreationUrl, string incidentCreationBody, string attachmentUploadUrl, string attachmentUploadTableName, LoginSetting loginSetting, ProxySetting proxySetting)
        {
            // Only the name is trimmed on the way in; a null name stays null.
            _name = name?.Trim();
            _incidentCreationUrl = incidentCreationUrl;
            _incidentCreationBody = incidentCreationBody;
            _attachmentUploadUrl = attachmentUploadUrl;
            _attachmentUploadTableName = attachmentUploadTableName;

            // Fields set here are subscribed, so edits inside the initial login or proxy
            // settings are forwarded as well.
            _loginSetting = loginSetting;
            _proxySetting = proxySetting;

            // Unlike the setters, the constructor accepts null settings and simply skips the
            // subscription.
            if (_loginSetting != null)
                _loginSetting.PropertyChanged += OnPropertyChanged;
            if (_proxySetting != null)
                _proxySetting.PropertyChanged += OnPropertyChanged;
        }

        #endregion constructors/disposer

        #region base abstract class implementation

        /// <summary>
        /// Tries to save the data into the saveItem
        /// </summary>
        /// <param name="saveItem"></param>
        /// <returns></returns>
        public override bool Save(ref ServiceNowConnectionSetting saveItem)
        {
            // check if save is possible
            if (!TryToSave(this))
                return false;

            // save data
            saveItem.Name = Name?.Trim();

            // The nested AttachmentUploadSettings and IncidentCreationSettings of saveItem must
            // already exist, since their members are assigned rather than the objects replaced.
            saveItem.AttachmentUploadSettings.Url = AttachmentUploadUrl;
            saveItem.AttachmentUploadSettings.TableName = AttachmentUploadTableName;
            
            saveItem.IncidentCreationSettings.Url = IncidentCreationUrl;
            saveItem.IncidentCreationSettings.Body = IncidentCreationBody;

            // The results of Clone are stored rather than the dialog's own instances; LoginSetting
            // and ProxySetting must be non-null by the time Save runs.
            saveItem.LoginSettings = (LoginSetting) LoginSetting.Clone();
            saveItem.ProxySettings = (ProxySetting) ProxySetting.Clone();

            return true;
        }

        #endregion base abstract class implementation

        #region validation
        /// <summary>
        /// Only the five text fields are validated; the login and proxy settings have no rule in
        /// this view model.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Name));
            Validate(nameof(IncidentCreationBody));
            Validate(nameof(IncidentCreationUrl));
            Validate(nameof(AttachmentUploadTableName));
            Validate(nameof(AttachmentUploadUrl));
        }

        /// <summary>
        /// Returning null means valid; in each case the blank check comes first, so the mandatory
        /// message wins over uniqueness or format errors.
        /// </summary>
        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            switch (propName)
            {
                case nameof(Name):
                    // validate that name entered is unique by checking that the name is not already taken 
                    if (string.IsNullOrWhiteSpace(Name))
                        return new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };

                    // The trimmed name is looked up in the static UsedNames collection: entering "
                    // Prod " while "Prod" is listed gives ErrorMessageNotUniqueId, while a blank
                    // entry has already stopped with ErrorMessageMandatoryField.
                    if (ConnectionSettingsViewModel.UsedNames.Contains(Name.Trim()))
                        return new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                    break;
                case nameof(IncidentCreationUrl):
                    if (string.IsNullOrWhiteSpace(IncidentCreationUrl))
                        return new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
                // Checked in two stages: a blank body gives the mandatory error, otherwise it must
                // parse as JSON, so "{}" passes but an unterminated "[1, 2" fails with
                // ErrorMessageInvalidJsonFormat.
                case nameof(IncidentCreationBody):
                    if (string.IsNullOrWhiteSpace(IncidentCreationBody))
                        return new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };

                    // validate that the string is in a valid json format
                    if (!TryParseJson(IncidentCreationBody))
                        return new ErrorInfo { ErrorMessage = "ErrorMessageInvalidJsonFormat" };
                    break;
                case nameof(AttachmentUploadUrl):
                    if (string.IsNullOrWhiteSpace(AttachmentUploadUrl))
                        return new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
                case nameof(AttachmentUploadTableName):
                    if (string.IsNullOrWhiteSpace(AttachmentUploadTableName))
                        return new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
            }

            return null;
        }

        /// <summary>
        /// Parses only to test well-formedness; the parsed token is discarded, and any exception
        /// from JToken.Parse counts as invalid instead of propagating.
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
        #endregion validation

        #region private methods
        /// <summary>
        /// Update flag on property change in login/proxy setting
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            // Shared handler for the login and proxy settings: it sets HasChanges and re-raises
            // the nested property's name as a change on this view model through the one-argument
            // OnPropertyChanged overload.
            HasChanges = true;
            OnPropertyChanged(e.PropertyName);
        }
        #endregion private methods
    }
}
