/*
 * Holds one Cherwell connection's settings and turns every change, including changes inside its
 * child settings objects, into a PropertyChanged on itself. Each child setter moves the event
 * subscription from the old child to the new one before raising the change. Clone builds a deep
 * copy through the same setters, so the copy listens to its own children.
 */
using System.ComponentModel;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell
{
    /// <summary>
    /// A Cherwell connection as the client uses it: base URL, login (with client id and mode), proxy,
    /// incident template and body, and the customer mapping.
    /// </summary>
    public class CherwellConnectionSetting : BaseConnectionSetting
    {
        private string _baseUrl;
        private CherwellLoginSetting _loginSettings;
        private ProxySetting _proxySettings;
        private CherwellIncidentCreationSetting _incidentCreationSettings;
        private CherwellCustomerMapping _customerMapping;

        public override DeliveryTypes Type => DeliveryTypes.Cherwell;

        public string BaseUrl
        {
            get => _baseUrl;
            set => NotifyIf(_baseUrl != value, () => { _baseUrl = value; });
        }

        public CherwellLoginSetting LoginSettings
        {
            get => _loginSettings;
            // Subscribe runs inside the change action, so the handler moves to the new child
            // before the LoginSettings change is raised; assigning the same instance again does
            // nothing.
            set => NotifyIf(_loginSettings != value, () => _loginSettings = Subscribe(_loginSettings, value));
        }

        public ProxySetting ProxySettings
        {
            get => _proxySettings;
            set => NotifyIf(_proxySettings != value, () => _proxySettings = Subscribe(_proxySettings, value));
        }

        public CherwellIncidentCreationSetting IncidentCreationSettings
        {
            get => _incidentCreationSettings;
            set => NotifyIf(_incidentCreationSettings != value, () => _incidentCreationSettings = Subscribe(_incidentCreationSettings, value));
        }

        public CherwellCustomerMapping CustomerMapping
        {
            get => _customerMapping;
            set => NotifyIf(_customerMapping != value, () => _customerMapping = Subscribe(_customerMapping, value));
        }

        public override object Clone()
        {
            return new CherwellConnectionSetting
            {
                Name = Name,
                BaseUrl = BaseUrl,
                LoginSettings = (CherwellLoginSetting)LoginSettings?.Clone(),
                ProxySettings = (ProxySetting)ProxySettings?.Clone(),
                IncidentCreationSettings = (CherwellIncidentCreationSetting)IncidentCreationSettings?.Clone(),
                CustomerMapping = (CherwellCustomerMapping)CustomerMapping?.Clone()
            };
        }

        /// <summary>
        /// Detaches from the old child so it no longer raises events here, then attaches to the new
        /// one; either may be null.
        /// </summary>
        private T Subscribe<T>(T oldValue, T newValue) where T : BaseNotifyProperty
        {
            if (oldValue != null) oldValue.PropertyChanged -= OnPropertyChanged;
            if (newValue != null) newValue.PropertyChanged += OnPropertyChanged;
            return newValue;
        }

        /// <summary>
        /// Forwards a child's change under the child's property name, so a change to Username
        /// inside LoginSettings is raised here as Username, not as LoginSettings.
        /// </summary>
        private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            OnPropertyChanged(e.PropertyName);
        }
    }
}
