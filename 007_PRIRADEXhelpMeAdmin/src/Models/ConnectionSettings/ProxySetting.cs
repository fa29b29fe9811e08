/*
 * Holds a proxy mode, address and credentials, each raising a change notification only on a real
 * change. ServiceNowConnectionSetting keeps one of these, clones it and relays its change
 * notifications.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings
{
    public class ProxySetting : BaseNotifyProperty, ICloneable
    {
        private ProxyMode _mode;
        private string _address;
        private string _username;
        private string _password;

        public ProxyMode Mode
        {
            get => _mode;
            set => NotifyIf(_mode != value, () => { _mode = value; });
        }

        public string Address
        {
            get => _address;
            set => NotifyIf(_address != value, () => { _address = value; });
        }

        public string Username
        {
            get => _username;
            set => NotifyIf(_username != value, () => { _username = value; });
        }

        public string Password
        {
            get => _password;
            set => NotifyIf(_password != value, () => { _password = value; });
        }

        /// <summary>
        /// All four values are copied through the setters. A field added to this class must also be
        /// added here, or clones will silently drop it.
        /// </summary>
        public object Clone()
        {
            return new ProxySetting { Password = Password, Username = Username, Address = Address, Mode = Mode };
        }
    }
}
