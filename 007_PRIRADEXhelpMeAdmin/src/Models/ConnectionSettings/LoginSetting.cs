/*
 * Holds a username, password and login type, each raising a change notification only when it
 * actually changes. ServiceNowConnectionSetting keeps one of these and forwards its notifications.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings
{
    public class LoginSetting : BaseNotifyProperty, ICloneable
    {
        private string _username;
        private string _password;
        private LoginType _loginType;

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

        public LoginType LoginType
        {
            get => _loginType;
            set => NotifyIf(_loginType != value, () => { _loginType = value; });
        }

        /// <summary>
        /// The copy is built through the setters. This method is virtual, so a subclass must
        /// override it to return its own type; otherwise its clone comes back as a plain
        /// LoginSetting with only these three values.
        /// </summary>
        public virtual object Clone()
        {
            return new LoginSetting { Password = Password, Username = Username, LoginType = LoginType };
        }
    }
}
