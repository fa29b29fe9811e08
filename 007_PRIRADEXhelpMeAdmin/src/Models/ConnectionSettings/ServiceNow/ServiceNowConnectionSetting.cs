/*
 * Groups a ServiceNow connection's login, proxy, incident-creation and attachment-upload parts
 * under one named setting whose Type is ServiceNow. Each part's setter detaches this object from
 * the old part's PropertyChanged and attaches it to the new one. Through that link, an edit inside
 * any part is re-raised from this setting under the part's own property name. Clone deep-copies
 * all four parts, and they must all be set before it is called.
 */
using PRIRADEX.helpMe.Admin.Types;
using System.ComponentModel;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow
{
    public class ServiceNowConnectionSetting : BaseConnectionSetting
    {
        private LoginSetting _loginSettings;
        private ProxySetting _proxySettings;
        private IncidentCreationSetting _incidentCreationSettings;
        private ServiceNowAttachmentUploadSetting _attachmentUploadSettings;

        public override DeliveryTypes Type => DeliveryTypes.ServiceNow;

        public LoginSetting LoginSettings
        {
            get => _loginSettings;
            // The old part is detached first so it stops notifying this object. Without that step,
            // a replaced part would still raise notifications here, and reassigning the same kind
            // of part repeatedly would pile up handlers.
            set => NotifyIf(_loginSettings != value, () =>
            {
                if(_loginSettings != null)
                {
                    _loginSettings.PropertyChanged -= OnPropertyChanged;
                }
                _loginSettings = value;
                _loginSettings.PropertyChanged += OnPropertyChanged;
            });
        }

        public ProxySetting ProxySettings
        {
            get => _proxySettings;
            set => NotifyIf(_proxySettings != value, () => 
            {
                if (_proxySettings != null)
                {
                    _proxySettings.PropertyChanged -= OnPropertyChanged;
                }
                _proxySettings = value;
                _proxySettings.PropertyChanged += OnPropertyChanged;
            });
        }

        public IncidentCreationSetting IncidentCreationSettings
        {
            get => _incidentCreationSettings;
            set => NotifyIf(_incidentCreationSettings != value, () => 
            {
                if (_incidentCreationSettings != null)
                {
                    _incidentCreationSettings.PropertyChanged -= OnPropertyChanged;
                }
                _incidentCreationSettings = value;
                _incidentCreationSettings.PropertyChanged += OnPropertyChanged;
            });
        }

        public ServiceNowAttachmentUploadSetting AttachmentUploadSettings
        {
            get => _attachmentUploadSettings;
            set => NotifyIf(_attachmentUploadSettings != value, () =>
            {
                if (_attachmentUploadSettings != null)
                {
                    _attachmentUploadSettings.PropertyChanged -= OnPropertyChanged;
                }
                _attachmentUploadSettings = value;
                _attachmentUploadSettings.PropertyChanged += OnPropertyChanged;
            });
        }

        /// <summary>
        /// Each part's Clone produces an independent copy. The clone's setters then subscribe it to
        /// those copies, so edits to the clone's parts never reach this instance. A null part makes
        /// its .Clone() call throw.
        /// </summary>
        public override object Clone()
        {
            return new ServiceNowConnectionSetting
            {
                AttachmentUploadSettings = (ServiceNowAttachmentUploadSetting)AttachmentUploadSettings.Clone(),
                IncidentCreationSettings = (IncidentCreationSetting)IncidentCreationSettings.Clone(),
                LoginSettings = (LoginSetting)LoginSettings.Clone(),
                ProxySettings = (ProxySetting)ProxySettings.Clone(),
                Name = Name
            };
        }

        /// <summary>
        /// Re-raises the child's event with the same property name. For example, changing
        /// LoginSettings.Username raises "Username" on this setting, not "LoginSettings".
        /// </summary>
        private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            OnPropertyChanged(e.PropertyName);
        }
    }
}
