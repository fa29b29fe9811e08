/*
 * Holds an SMTP connection setting: server URL, domain, an optional port, credentials and
 * authentication options, plus the inherited Name. Type is fixed to SMTP. Every property raises a
 * change notification only when its value differs.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP
{
    public class SmtpConnectionSetting : BaseConnectionSetting
    {
        private string _url;
        private string _domain;
        /// <summary>
        /// A null value means no alternative port is set. A set value is limited to the ushort
        /// range, 0 to 65535.
        /// </summary>
        private ushort? _alternativePort;
        private string _username;
        private string _password;
        private bool _useSecureAuthentication;
        private SmtpAuthenticationType _authenticationType;

        public override DeliveryTypes Type => DeliveryTypes.SMTP;

        public string Url
        {
            get => _url;
            set => NotifyIf(_url != value, () => { _url = value; });
        }

        public string Domain
        {
            get => _domain;
            set => NotifyIf(_domain != value, () => { _domain = value; });
        }

        public ushort? AlternativePort
        {
            get => _alternativePort;
            // This comparison is on nullable values, so a change from null to 25, or from 25 to
            // null, counts as a change and raises a notification.
            set => NotifyIf(_alternativePort != value, () => { _alternativePort = value; });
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

        public bool UseSecureAuthentication
        {
            get => _useSecureAuthentication;
            set => NotifyIf(_useSecureAuthentication != value, () => { _useSecureAuthentication = value; });
        }
        
        public SmtpAuthenticationType AuthenticationType
        {
            get => _authenticationType;
            set => NotifyIf(_authenticationType != value, () => { _authenticationType = value; });
        }

        /// <summary>
        /// This returns a fresh object that copies all seven SMTP properties and the inherited Name
        /// through their setters. Any new property must be added here as well, or clones will lose
        /// it.
        /// </summary>
        public override object Clone()
        {
            return new SmtpConnectionSetting
            {
                Domain = Domain,
                Password = Password,
                Url = Url,
                UseSecureAuthentication = UseSecureAuthentication,
                Name = Name,
                Username = Username,
                AlternativePort = AlternativePort,
                AuthenticationType = AuthenticationType
            };
        }
    }
}
