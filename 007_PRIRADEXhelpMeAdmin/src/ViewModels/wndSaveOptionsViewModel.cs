using System.Collections.Specialized;
using System.Linq;

using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    /// <summary>
    /// Save options: client restart, encryption option and the shared list of certificate pairs.
    /// </summary>
    public class wndSaveOptionsViewModel : BaseDialogNotifyAndValidation
    {
        #region members

        /// <summary>
        /// Sets whether clients and tenants should be restarted
        /// </summary>
        private bool _restartClients;

        /// <summary>
        /// Sets the encryption type
        /// </summary>
        private EncryptionOption _encryptionOption;

        private readonly NotifyPropertyChangedObservableCollection<CertificatePairViewModel> _certificatePairs;
        private bool _hasActiveCertificate;
        private bool _enableCertificateActivation;
        private bool _enableCertificateDeactivation;
        private bool _enableCertificateExport;
        private bool _enableCertificateRemoval;

        #endregion members

        #region properties

        /// <summary>
        /// Sets whether clients and tenants should be restarted
        /// </summary>
        public bool RestartClients
        {
            get => _restartClients;
            set => NotifyIf(_restartClients != value, () =>
            {
                _restartClients = value;
                UpdateHasChanges();
            });
        }

        /// <summary>
        /// Sets the encryption type
        /// </summary>
        public EncryptionOption EncryptionOption
        {
            get => _encryptionOption;
            set => NotifyIf(_encryptionOption != value, () =>
            {
                _encryptionOption = value;
                UpdateHasChanges();
            });
        }

        /// <summary>
        /// The certificate pairs used for the encryption
        /// </summary>
        public NotifyPropertyChangedObservableCollection<CertificatePairViewModel> CertificatePairs => _certificatePairs;

        /// <summary>
        /// True if the currently selected certificate pair is active
        /// </summary>
        public bool HasActiveCertificate
        {
            get => _hasActiveCertificate;
            set => NotifyIf(_hasActiveCertificate != value, () => _hasActiveCertificate = value);
        }

        /// <summary>
        /// Flag if the activation button is enabled
        /// </summary>
        public bool EnableCertificateActivation
        {
            get => _enableCertificateActivation;
            set => NotifyIf(_enableCertificateActivation != value, () => _enableCertificateActivation = value);
        }

        /// <summary>
        /// Flag if the deactivation button is enabled
        /// </summary>
        public bool EnableCertificateDeactivation
        {
            get => _enableCertificateDeactivation;
            set => NotifyIf(_enableCertificateDeactivation != value, () => _enableCertificateDeactivation = value);
        }

        /// <summary>
        /// Flag if the export button is enabled
        /// </summary>
        public bool EnableCertificateExport
        {
            get => _enableCertificateExport;
            set => NotifyIf(_enableCertificateExport != value, () => _enableCertificateExport = value);
        }

        /// <summary>
        /// Flag if the removal button is enabled
        /// </summary>
        public bool EnableCertificateRemoval
        {
            get => _enableCertificateRemoval;
            set => NotifyIf(_enableCertificateRemoval != value, () => _enableCertificateRemoval = value);
        }
        #endregion properties

        #region constructors/disposer
        public wndSaveOptionsViewModel(NotifyPropertyChangedObservableCollection<CertificatePairViewModel> certificatePairs, EncryptionOption encryptionOption, bool restartClients)
        {
            _encryptionOption = encryptionOption;
            _restartClients = restartClients;
            // The collection is kept by reference, so adding or removing pairs elsewhere marks
            // this dialog as changed.
            _certificatePairs = certificatePairs;

            // Computed once; later IsActive changes or list edits do not update this flag here.
            _hasActiveCertificate = certificatePairs.Any(certificate => certificate.IsActive);
            _certificatePairs.CollectionChanged += CertificatePairs_OnCollectionChanged;
        }
        #endregion constructors/disposer

        #region public methods
        /// <summary>
        /// Clones this model including its property values
        /// </summary>
        /// <returns></returns>
        public wndSaveOptionsViewModel Clone()
        {
            // Certificates are cloned into new pair models so edits to the copy do not reach this
            // instance's list.
            var clonedCertificates = new NotifyPropertyChangedObservableCollection<CertificatePairViewModel>();
            foreach (var certificate in CertificatePairs)
                clonedCertificates.Add(new CertificatePairViewModel(certificate.Certificate.Clone()));
            
            return new wndSaveOptionsViewModel(clonedCertificates, EncryptionOption, RestartClients);
        }

        /// <summary>
        /// Returns whether this instance including its parameters is different from the other one ignoring the certificates
        /// </summary>
        /// <param name="other">the other <see cref="wndSaveOptionsViewModel"/> instance</param>
        /// <returns>A flag whether there is a difference ignoring the certificates</returns>
        public bool HasChangesIgnoringCertificates(wndSaveOptionsViewModel other)
        {
            // Compares only the two scalar options; the certificate list is ignored.
            if (EncryptionOption != other.EncryptionOption)
                return true;

            if (RestartClients != other.RestartClients)
                return true;

            return false;
        }

        /// <summary>
        /// True if the certificate lists are the same
        /// </summary>
        /// <param name="other">the wndSaveOptionsViewModel to compare it with</param>
        /// <returns>a flag if all certificates are the same</returns>
        public bool Equals(wndSaveOptionsViewModel other)
        {
            if (HasChangesIgnoringCertificates(other))
                return false;

            // Equal counts plus every local pair finding a match by ID imply the same set, unless
            // IDs repeat in one list.
            if (CertificatePairs.Count != other.CertificatePairs.Count)
                return false;

            // equals if all other encryption certificates are found in the existing ones
            var allOtherAreFoundAndTheSame = CertificatePairs.All(certificate =>
            {
                var otherCertificate =
                    other.CertificatePairs.FirstOrDefault(
                        currentOtherCertificate => currentOtherCertificate.Certificate.ID == certificate.Certificate.ID);

                if (otherCertificate == null)
                    return false;

                // Pairs are matched by ID first, then compared with the certificate's own Equals
                // for content.
                return certificate.Certificate.Equals(otherCertificate.Certificate);
            });

            if (!allOtherAreFoundAndTheSame)
                return false;

            return true;
        }
        #endregion public methods

        #region private methods
        /// <summary>
        /// Update flag on item added or removed
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CertificatePairs_OnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            // Any add, remove or reset counts as a change; there is no check whether the list ends
            // up the same.
            HasChanges = true;
        }
        #endregion private methods

        #region validation
        /// <summary>
        /// Nothing here needs validation, so saving is never blocked by this dialog's fields.
        /// </summary>
        protected override void ValidateAll()
        {
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            return null;
        }
        #endregion validation

        #region events
        private void UpdateHasChanges()
        {
            HasChanges = true;
        }
        #endregion events
    }
}
