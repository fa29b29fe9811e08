/*
 * Holds one TOPdesk connection's settings and raises PropertyChanged for its own properties and,
 * through Subscribe, for changes inside the login, proxy and incident creation children. Each
 * child setter first moves the event subscription from the old child to the new one, then raises
 * the property's change. Clone copies the plain values and clones each child.
 */
using System.ComponentModel;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.TopDesk
{
    /// <summary>
    /// A TOPdesk connection as the client uses it: base URL, authentication method, login, proxy and the incident body.
    /// </summary>
    public class TopDeskConnectionSetting : BaseConnectionSetting
    {
        private string _baseUrl;
        private TopDeskAuthenticationMethod _authenticationMethod;
        private LoginSetting _loginSettings;
        private ProxySetting _proxySettings;
        private TopDeskIncidentCreationSetting _incidentCreationSettings;

        public override DeliveryTypes Type => DeliveryTypes.TopDesk;

        public string BaseUrl
        {
            get => _baseUrl;
            set => NotifyIf(_baseUrl != value, () => { _baseUrl = value; });
        }

        public TopDeskAuthenticationMethod AuthenticationMethod
        {
            get => _authenticationMethod;
            // The enum is compared by value, so setting the current method again raises nothing.
            set => NotifyIf(_authenticationMethod != value, () => { _authenticationMethod = value; });
        }

        public LoginSetting LoginSettings
        {
            get => _loginSettings;
            set => NotifyIf(_loginSettings != value, () => _loginSettings = Subscribe(_loginSettings, value));
        }

        public ProxySetting ProxySettings
        {
            get => _proxySettings;
            set => NotifyIf(_proxySettings != value, () => _proxySettings = Subscribe(_proxySettings, value));
        }

        public TopDeskIncidentCreationSetting IncidentCreationSettings
        {
            get => _incidentCreationSettings;
            set => NotifyIf(_incidentCreationSettings != value, () => _incidentCreationSettings = Subscribe(_incidentCreationSettings, value));
        }

        /// <summary>
        /// Children are assigned through their setters, so the copy subscribes to its cloned
        /// children and not to this instance's; null children stay null.
        /// </summary>
        public override object Clone()
        {
            return new TopDeskConnectionSetting
            {
                Name = Name,
                BaseUrl = BaseUrl,
                AuthenticationMethod = AuthenticationMethod,
                LoginSettings = (LoginSetting)LoginSettings?.Clone(),
                ProxySettings = (ProxySetting)ProxySettings?.Clone(),
                IncidentCreationSettings = (TopDeskIncidentCreationSetting)IncidentCreationSettings?.Clone()
            };
        }

        /// <summary>
        /// Either argument may be null: a first assignment has no old child, and clearing a child
        /// leaves nothing to subscribe to.
        /// </summary>
        private T Subscribe<T>(T oldValue, T newValue) where T : BaseNotifyProperty
        {
            if (oldValue != null) oldValue.PropertyChanged -= OnPropertyChanged;
            if (newValue != null) newValue.PropertyChanged += OnPropertyChanged;
            return newValue;
        }

        /// <summary>
        /// The forwarded name is the child's property name, for example Body from the incident
        /// creation settings.
        /// </summary>
        private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            OnPropertyChanged(e.PropertyName);
        }
    }
}
