using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using PRIRADEX.helpMe.Admin.Data;

namespace PRIRADEX.helpMe.Admin.Models
{
    /// <summary>
    /// The Azure AD authentication certificates, keyed by thumbprint; stored in the data store.
    /// </summary>
    public class AzureActiveDirectoryAuthenticationCertificateCollection : Dictionary<string, X509Certificate2>
    {
        public AzureActiveDirectoryAuthenticationCertificateCollection()
        {
        }

        public AzureActiveDirectoryAuthenticationCertificateCollection(IEnumerable<X509Certificate2> certificates)
        {
            foreach (var certificate in certificates)
            {
                this[certificate.Thumbprint] = certificate;
            }
        }

        public void Add(X509Certificate2 certificate)
        {
            Add(certificate.Thumbprint, certificate);
        }

        /// <summary>
        /// Adds the certificates that are missing and replaces those with a known thumbprint; with removeMissing,
        /// certificates that are not in the given list are removed.
        /// </summary>
        public void AddOrUpdate(IEnumerable<X509Certificate2> certificates, bool removeMissing)
        {
            var list = certificates.ToList();
            if (removeMissing)
            {
                foreach (var thumbprint in Keys.Except(list.Select(certificate => certificate.Thumbprint)).ToList())
                {
                    Remove(thumbprint);
                }
            }

            foreach (var certificate in list)
            {
                this[certificate.Thumbprint] = certificate;
            }
        }

        internal void Save(IDataProvider provider)
        {
            provider.UpdateAzureActiveDirectoryAuthenticationCertificates(this);
        }
    }
}
