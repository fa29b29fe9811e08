/*
 * Extends the common login with Cherwell's client id and authentication mode, each raising
 * PropertyChanged only on a real change.
 */
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell
{
    /// <summary>
    /// Cherwell login: the common credentials plus the API client id and the authentication mode.
    /// </summary>
    public class CherwellLoginSetting : LoginSetting
    {
        private string _clientId;
        private CherwellAuthenticationMode _authenticationMode;

        public string ClientId
        {
            get => _clientId;
            set => NotifyIf(_clientId != value, () => { _clientId = value; });
        }

        public CherwellAuthenticationMode AuthenticationMode
        {
            get => _authenticationMode;
            set => NotifyIf(_authenticationMode != value, () => { _authenticationMode = value; });
        }

        /// <summary>
        /// Overrides the base Clone so the copy keeps its Cherwell type and fields. It also copies
        /// the base Username, Password and LoginType, and it starts with no subscribers; the owner
        /// that assigns it hooks it up.
        /// </summary>
        public override object Clone()
        {
            return new CherwellLoginSetting
            {
                Username = Username,
                Password = Password,
                LoginType = LoginType,
                ClientId = ClientId,
                AuthenticationMode = AuthenticationMode
            };
        }
    }
}
