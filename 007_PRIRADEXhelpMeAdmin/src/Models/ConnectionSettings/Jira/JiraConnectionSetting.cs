/*
 * Holds one Jira connection's settings. The login, proxy and incident creation children are
 * watched through Subscribe, so a change inside any of them is raised again as PropertyChanged on
 * the connection. Clone gives a deep copy whose children are new instances with their own
 * subscriptions.
 */
using System.ComponentModel;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira
{
    /// <summary>
    /// A Jira connection as the client uses it: login, proxy, the incident creation request and the attachment upload URL.
    /// </summary>
    public class JiraConnectionSetting : BaseConnectionSetting
    {
        private LoginSetting _loginSettings;
        private ProxySetting _proxySettings;
        private IncidentCreationSetting _incidentCreationSettings;
        private string _attachmentUploadRequestUrl;

        public override DeliveryTypes Type => DeliveryTypes.Jira;

        public LoginSetting LoginSettings
        {
            get => _loginSettings;
            // The old login object is unsubscribed before the new one is stored; otherwise an old
            // object still referenced elsewhere would keep raising events on this connection.
            set => NotifyIf(_loginSettings != value, () => _loginSettings = Subscribe(_loginSettings, value));
        }

        public ProxySetting ProxySettings
        {
            get => _proxySettings;
            set => NotifyIf(_proxySettings != value, () => _proxySettings = Subscribe(_proxySettings, value));
        }

        public IncidentCreationSetting IncidentCreationSettings
        {
            get => _incidentCreationSettings;
            set => NotifyIf(_incidentCreationSettings != value, () => _incidentCreationSettings = Subscribe(_incidentCreationSettings, value));
        }

        public string AttachmentUploadRequestUrl
        {
            get => _attachmentUploadRequestUrl;
            set => NotifyIf(_attachmentUploadRequestUrl != value, () => { _attachmentUploadRequestUrl = value; });
        }

        /// <summary>
        /// Null children stay null in the copy, and the plain AttachmentUploadRequestUrl string is
        /// assigned as it is.
        /// </summary>
        public override object Clone()
        {
            return new JiraConnectionSetting
            {
                Name = Name,
                LoginSettings = (LoginSetting)LoginSettings?.Clone(),
                ProxySettings = (ProxySetting)ProxySettings?.Clone(),
                IncidentCreationSettings = (IncidentCreationSetting)IncidentCreationSettings?.Clone(),
                AttachmentUploadRequestUrl = AttachmentUploadRequestUrl
            };
        }

        private T Subscribe<T>(T oldValue, T newValue) where T : BaseNotifyProperty
        {
            if (oldValue != null) oldValue.PropertyChanged -= OnPropertyChanged;
            if (newValue != null) newValue.PropertyChanged += OnPropertyChanged;
            return newValue;
        }

        /// <summary>
        /// Passes on the child's own property name unchanged.
        /// </summary>
        private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            OnPropertyChanged(e.PropertyName);
        }
    }
}
