/*
 * Backs the dialog that edits a Cherwell connection. The constructor copies the model's values
 * into private fields, the bound properties edit those fields, and Save writes them back into the
 * caller's object. Each editable setter marks HasChanges and runs validation, and
 * GenerateErrorMessage holds the per-property rules that turn into message keys. The login and
 * proxy objects are the results of Clone() on the model's settings. The dialog subscribes to their
 * PropertyChanged, so edits inside them also mark changes, rerun ValidateAll and are raised again
 * on this view model.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json.Linq;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    /// <summary>
    /// Overrides Save, ValidateAll and GenerateErrorMessage of the generic dialog base; the type
    /// argument is the model that Save fills.
    /// </summary>
    public class wndCherwellConnectionSettingViewModel : BaseDialogNotifyAndValidation<CherwellConnectionSetting>
    {
        #region private Fields

        private string _name;
        private string _baseUrl;

        private string _incidentTemplateName;

        private string _incidentCreationBody;
        /// <summary>
        /// Subscribed to with OnPropertyChanged from the constructor onward; the LoginSetting
        /// setter moves that subscription when the instance is replaced.
        /// </summary>
        private CherwellLoginSetting _loginSetting;
        private ProxySetting _proxySetting;
        private string _customerMappingTemplateName;
        private string _customerMappingFieldName;
        private string _customerMappingFieldValue;

        #endregion


        #region Public Properties

        public string Name
        {
            get => _name;
            // The value is stored before Validate runs, so the mandatory and uniqueness checks see
            // the new text; the text is kept as typed and trimmed only in the uniqueness check and
            // in Save.
            set => NotifyIf(
                    _name != value,
                    () =>
                    {
                        _name = value;
                        HasChanges = true;
                        Validate();
                    },
                    nameof(Name));
        }
        public string BaseUrl
        {
            get => _baseUrl;
            set => NotifyIf(
                _baseUrl != value,
                () =>
                {
                    _baseUrl = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(BaseUrl));
        }
        public string IncidentTemplateName
        {
            get => _incidentTemplateName;
            set => NotifyIf(
                _incidentTemplateName != value,
                () =>
                {
                    _incidentTemplateName = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(IncidentTemplateName));
        }
        public string IncidentCreationBody
        {
            get => _incidentCreationBody;
            set => NotifyIf(
                _incidentCreationBody != value,
                () =>
                {
                    _incidentCreationBody = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(IncidentCreationBody));
        }

        public CherwellLoginSetting LoginSetting
        {
            get => _loginSetting;
            // Compares by reference rather than Equals, so only a different instance counts as a
            // change. The old instance is unsubscribed before the new one is stored; without that,
            // edits in a replaced login object would still mark this dialog changed and rerun its
            // rules.
            set => NotifyIf(
                !ReferenceEquals(_loginSetting, value),
                () =>
                {
                    if (_loginSetting != null)
                    {
                        _loginSetting.PropertyChanged -= OnPropertyChanged;
                    }
                    _loginSetting = value;
                    HasChanges = true;
                    _loginSetting.PropertyChanged += OnPropertyChanged;
                    Validate();
                },
                nameof(LoginSetting));
        }

        public ProxySetting ProxySetting
        {
            get => _proxySetting;
            // Same subscription swap as LoginSetting. GenerateErrorMessage has no proxy rule, so
            // this setter does not call Validate.
            set => NotifyIf(
                !ReferenceEquals(_proxySetting, value),
                () =>
                {
                    if (_proxySetting != null)
                    {
                        _proxySetting.PropertyChanged -= OnPropertyChanged;
                    }

                    _proxySetting = value;
                    HasChanges = true;
                    _proxySetting.PropertyChanged += OnPropertyChanged;
                },
                nameof(ProxySetting));
        }

        public string CustomerMappingTemplateName
        {
            get => _customerMappingTemplateName;
            set => NotifyIf(
                _customerMappingTemplateName != value,
                ()=>
                {
                    _customerMappingTemplateName = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(CustomerMappingTemplateName));
        }
        public string CustomerMappingFieldName
        {
            get => _customerMappingFieldName;
            set => NotifyIf(
                _customerMappingFieldName != value,
                ()=>
                {
                    _customerMappingFieldName = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(CustomerMappingFieldName));
        }
        public string CustomerMappingFieldValue
        {
            get => _customerMappingFieldValue;
            set => NotifyIf(
                _customerMappingFieldValue != value,
                ()=>
                {
                    _customerMappingFieldValue = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(CustomerMappingFieldValue));
        }
        #endregion
        
        #region constructor

        /// <summary>
        /// Writes the fields directly instead of going through the setters, so opening the dialog
        /// neither sets HasChanges nor runs any rule. Only Name is trimmed here; template names,
        /// body, mapping values and base URL are taken as stored.
        /// </summary>
        public wndCherwellConnectionSettingViewModel(CherwellConnectionSetting cherwellConnectionSetting)
        {
            _name = cherwellConnectionSetting?.Name?.Trim();
            _incidentTemplateName = cherwellConnectionSetting.IncidentCreationSettings.TemplateName;
            _incidentCreationBody = cherwellConnectionSetting.IncidentCreationSettings.Body;
            _customerMappingFieldName = cherwellConnectionSetting.CustomerMapping.FieldName;
            _customerMappingFieldValue = cherwellConnectionSetting.CustomerMapping.FieldValue;
            _customerMappingTemplateName = cherwellConnectionSetting.CustomerMapping.TemplateName;
            _baseUrl = cherwellConnectionSetting.BaseUrl;
            // The handlers are attached here because assigning the fields directly skips the
            // setters that would otherwise attach them.
            _loginSetting = (CherwellLoginSetting) cherwellConnectionSetting.LoginSettings.Clone();
            _proxySetting = (ProxySetting) cherwellConnectionSetting.ProxySettings.Clone();
            _proxySetting.PropertyChanged += OnPropertyChanged;
            _loginSetting.PropertyChanged += OnPropertyChanged;
        }

        #endregion

        #region save

        /// <summary>
        /// Returns false and leaves saveItem untouched when TryToSave fails. On success it writes
        /// into saveItem's existing IncidentCreationSettings and CustomerMapping objects, and
        /// assigns the results of Clone() for login and proxy rather than the dialog's own
        /// references.
        /// </summary>
        public override bool Save(ref CherwellConnectionSetting saveItem)
        {
            if (!TryToSave(this))
            {
                return false;
            }
            
            // Example: a name typed as " Prod " is stored as "Prod", the same trimmed form the
            // uniqueness check compares.
            saveItem.Name = Name.Trim();
            saveItem.IncidentCreationSettings.TemplateName = IncidentTemplateName;
            saveItem.IncidentCreationSettings.Body = IncidentCreationBody;
            
            saveItem.LoginSettings = (CherwellLoginSetting) LoginSetting.Clone();
            saveItem.ProxySettings = (ProxySetting) ProxySetting.Clone();
            saveItem.CustomerMapping.FieldValue = CustomerMappingFieldValue;
            saveItem.CustomerMapping.FieldName = CustomerMappingFieldName;
            saveItem.CustomerMapping.TemplateName = CustomerMappingTemplateName;
            saveItem.BaseUrl = BaseUrl;
            
            return true;
        }


        #endregion

        #region validation

        /// <summary>
        /// Reruns the rules for name, body, template, base URL and login; OnPropertyChanged calls
        /// it after every nested login or proxy change.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Name));
            Validate(nameof(IncidentCreationBody));
            Validate(nameof(IncidentTemplateName));
            Validate(nameof(BaseUrl));
            Validate(nameof(LoginSetting));
        }

        /// <summary>
        /// Returns null when the property passes or has no rule, and otherwise an ErrorInfo whose
        /// ErrorMessage is a message key. Within one property the first failing check decides the
        /// key.
        /// </summary>
        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;

            switch (propName)
            {
                case nameof(Name):
                    if (string.IsNullOrWhiteSpace(Name))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    else if (ConnectionSettingsViewModel.UsedNames.Contains(Name.Trim()))
                    {
                        // Blank names stop at the mandatory check above. Any other name is trimmed
                        // before it is looked up in ConnectionSettingsViewModel.UsedNames, so "
                        // Prod " fails here when "Prod" is already listed.
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageNotUniqueId"
                        };
                    }
                    break;
                case nameof(BaseUrl):
                    if (string.IsNullOrWhiteSpace(BaseUrl))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;

                case nameof(IncidentTemplateName):
                    if (string.IsNullOrWhiteSpace(IncidentTemplateName))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;
                // The three checks run in order: blank text, then text that JToken.Parse rejects,
                // then text not wrapped in square brackets. Example: {"a":1} parses but fails the
                // bracket test and gets the Cherwell-specific key, while [] passes. The bracket
                // test reads the raw string, so whitespace before "[" or after "]" fails it even
                // though JToken.Parse accepts that input.
                case nameof(IncidentCreationBody):
                    if (string.IsNullOrWhiteSpace(IncidentCreationBody))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    else if (!TryParseJson(IncidentCreationBody))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageInvalidJsonFormat"
                        };
                    }
                    else if (!(IncidentCreationBody.StartsWith("[") && IncidentCreationBody.EndsWith("]")))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageCherwellInvalidJsonFormat"
                        };
                    }

                    break;
                // Only ClientId of the login object is checked here.
                case nameof(LoginSetting):
                    if(string.IsNullOrWhiteSpace(LoginSetting.ClientId))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;
                // Each of the three customer mapping fields is mandatory, and whitespace-only text
                // counts as empty.
                case nameof(CustomerMappingFieldName):
                    if (string.IsNullOrWhiteSpace(CustomerMappingFieldName))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;
                case nameof(CustomerMappingFieldValue):
                    if (string.IsNullOrWhiteSpace(CustomerMappingFieldValue))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;
                case nameof(CustomerMappingTemplateName):
                    if (string.IsNullOrWhiteSpace(CustomerMappingTemplateName))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;
            }

            return error;
        }

        /// <summary>
        /// Turns a parse attempt into a bool: any exception from JToken.Parse becomes false, so
        /// every parse failure maps to the invalid-JSON key. The parsed token itself is discarded.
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
        /// Handles nested login and proxy changes. It marks the dialog changed and reruns every
        /// rule, because a nested edit such as clearing ClientId changes the LoginSetting error. It
        /// then raises the nested property's own name through the single-string OnPropertyChanged
        /// overload, so a ClientId edit is announced here as "ClientId", not "LoginSetting".
        /// </summary>
        private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            HasChanges = true;
            ValidateAll();
            OnPropertyChanged(e.PropertyName);
        }
        #endregion
    }
}
