/*
 * Wraps an X509 certificate for display, exposing its thumbprint and validity start and end as
 * strings alongside a bindable IsActive flag. The wrapper is immutable except for that flag.
 */
using System;
using System.Security.Cryptography.X509Certificates;

using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class AzureActiveDirectoryCertificateViewModel : BaseNotifyProperty, ICloneable
    {
        private bool _isActive;

        public X509Certificate2 Certificate { get; }

        public bool IsActive
        {
            get => _isActive;
            // The condition passed to NotifyIf is true only when the new value differs, so setting
            // the current value again does not count as a change.
            set => NotifyIf(!(_isActive == value), () => { _isActive = value; }, nameof(IsActive));
        }


        public String IdString => Certificate.Thumbprint;

        public String NotBeforeDateString => Certificate.NotBefore.GetDateAndTimeString();

        public String NotAfterDateString => Certificate.NotAfter.GetDateAndTimeString();


        public AzureActiveDirectoryCertificateViewModel(X509Certificate2 certificate, Boolean isActive = false)
        {
            Certificate = certificate;
            IsActive = isActive;
        }

        /// <summary>
        /// The clone references the same certificate object and copies only the current flag.
        /// </summary>
        public Object Clone() => new AzureActiveDirectoryCertificateViewModel(Certificate, IsActive);
    }
}
