/*
 * Code-behind for a WPF settings view that manages a list of certificates and runs a connection
 * test, working on the view model held in its dependency property. Buttons and context-menu items
 * route to shared private methods that generate, import, activate, deactivate, export and remove
 * certificates by changing the view model's Certificates collection and flags. After activation,
 * deactivation, removal or a selection change, UpdateContextMenuViewModelEntries recomputes the
 * Enable flags from the grid's current selection. State-changing actions first show a modal
 * confirmation owned by the parent window, and they stop unless it returns true. Most methods use
 * the view model without a null check, so it must be set before the user can act.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Security;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Windows.Input;
using PRIRADEX.helpMe.Admin.Azure;
using OpenFileDialog = System.Windows.Forms.OpenFileDialog;
using SaveFileDialog = System.Windows.Forms.SaveFileDialog;
using DialogResult = System.Windows.Forms.DialogResult;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Interaction logic for AzureActiveDirectorySettingsView.xaml
    /// </summary>
    public partial class AzureActiveDirectorySettingsView : UserControl
    {
        /// <summary>
        /// Subject name given to every self-signed certificate that GenerateCertificate creates.
        /// </summary>
        private const string CERTIFICATE_SUBJECT_NAME = "PRIRADEX-helpMe Azure Certificate";

        /// <summary>
        /// Registered as a dependency property so XAML can bind the view model into this control;
        /// the metadata has no default value, so it stays null until it is set, which is the case
        /// UpdateContextMenuViewModelEntries guards against.
        /// </summary>
        public static readonly DependencyProperty AzureActiveDirectorySettingsViewModelProperty = DependencyProperty.Register("AzureActiveDirectorySettingsViewModel", typeof(AzureActiveDirectorySettingsViewModel), typeof(AzureActiveDirectorySettingsView), new PropertyMetadata());

        public AzureActiveDirectorySettingsViewModel AzureActiveDirectorySettingsViewModel
        {
            get { return (AzureActiveDirectorySettingsViewModel)GetValue(AzureActiveDirectorySettingsViewModelProperty); }
            set { SetValue(AzureActiveDirectorySettingsViewModelProperty, value); }
        }

        public AzureActiveDirectorySettingsView()
        {
            InitializeComponent();
            // SetUp calls FindResource, which needs the resources that InitializeComponent loads,
            // so this order is required.
            SetUp();
        }

        /// <summary>
        /// Feeds the authentication type choices by setting the XAML CollectionViewSource's Source
        /// to the item list built from the AzureActiveDirectoryAuthenticationType enum;
        /// FindResource throws if the key is absent.
        /// </summary>
        private void SetUp()
        {
            ((CollectionViewSource)FindResource("AuthenticationTypeViewSource")).Source = EnumExtensions.GetItemList<AzureActiveDirectoryAuthenticationType>();
        }

        /// <summary>
        /// Creates a self-signed RSA certificate and appends it to the collection; nothing is
        /// activated here and the menu flags are not recomputed.
        /// </summary>
        private void GenerateCertificate()
        {
            AzureActiveDirectorySettingsViewModel.Certificates.Add(new AzureActiveDirectoryCertificateViewModel(CertificateSecurity.GenerateSelfSignedRSACertificate(CERTIFICATE_SUBJECT_NAME), false));
        }

        /// <summary>
        /// After confirmation, marks the selected certificate active and every other one inactive
        /// by comparing thumbprints. Example: with A, B (active) and C listed and C selected, the
        /// loop sets A false, B false and C true.
        /// </summary>
        private void ActivateCertificates()
        {
            var confirmation = new wndConfirmation(Properties.Resources.WindowSaveOptionsConfirmationActivateCertificateTitle, Properties.Resources.WindowSaveOptionsConfirmationActivateCertificateBody, Properties.Resources.Activate, ConfirmationIcon.Warning, Models.Help.HelpLinkType.CertificateEncryptionSetup)
            {
                Owner = Window.GetWindow(this)
            };

            var confirmationResult = confirmation.ShowDialog();

            // A closed or cancelled dialog yields null or false, and both abort.
            if (!confirmationResult.HasValue || !confirmationResult.Value)
            {
                return;
            }

            // Relies on a row being selected, since the Activate entry is enabled only when
            // exactly one inactive certificate is selected.
            var selectedCertificate = (AzureActiveDirectoryCertificateViewModel)dgCertificates.SelectedItem;

            foreach (var certificate in AzureActiveDirectorySettingsViewModel.Certificates)
            {
                certificate.IsActive = certificate.Certificate.Thumbprint == selectedCertificate.Certificate.Thumbprint;
            }

            // The view model flag is set directly, not derived from the collection, so every path
            // that changes IsActive updates it too.
            AzureActiveDirectorySettingsViewModel.HasActiveCertificate = true;

            // Recomputing with the same row still selected turns Activate off and Deactivate on.
            UpdateContextMenuViewModelEntries();
        }

        /// <summary>
        /// Clears IsActive on the selected certificate only and drops the view model's active flag,
        /// leaving no certificate active.
        /// </summary>
        private void DeactivateCertificates()
        {
            var confirmation = new wndConfirmation(Properties.Resources.WindowSaveOptionsConfirmationDeactivateCertificateTitle, Properties.Resources.WindowSaveOptionsConfirmationDeactivateCertificateBody, Properties.Resources.Deactivate, ConfirmationIcon.Warning)
            {
                Owner = Window.GetWindow(this)
            };

            var confirmationResult = confirmation.ShowDialog();

            if (!confirmationResult.HasValue || !confirmationResult.Value)
            {
                return;
            }

            ((AzureActiveDirectoryCertificateViewModel)dgCertificates.SelectedItem).IsActive = false;
            AzureActiveDirectorySettingsViewModel.HasActiveCertificate = false;

            UpdateContextMenuViewModelEntries();
        }

        private void RemoveCertificates()
        {
            // An empty selection returns before any dialog is shown.
            if (dgCertificates.SelectedItems.Count <= 0)
            {
                return;
            }

            var confirmation = new wndConfirmation(Properties.Resources.ViewButtonsDelete, wndConfirmation.GetRemoveText(dgCertificates.SelectedItems.Count), Properties.Resources.ViewButtonsDelete, ConfirmationIcon.QuestionmarkRed)
            {
                Owner = Window.GetWindow(this)
            };

            var confirmationResult = confirmation.ShowDialog();

            if (!confirmationResult.HasValue || !confirmationResult.Value)
            {
                return;
            }

            // Copies the selection into a list first, because the grid's SelectedItems changes as
            // rows leave the bound collection.
            var certificates = dgCertificates.SelectedItems.Cast<AzureActiveDirectoryCertificateViewModel>().Select(certificate => certificate).ToList();

            // Removing an active certificate leaves none active, so the flag is cleared before the
            // rows go.
            if (certificates.Any(item => item.IsActive))
            {
                AzureActiveDirectorySettingsViewModel.HasActiveCertificate = false;
            }

            foreach (var certificate in certificates)
            {
                AzureActiveDirectorySettingsViewModel.Certificates.Remove(certificate);
            }

            UpdateContextMenuViewModelEntries();
        }

        /// <summary>
        /// Derives the menu state from the selection: activation needs exactly one inactive row,
        /// deactivation exactly one active row, export exactly one row, and removal one or more
        /// rows with none active. Example: two rows selected with one active gives activation
        /// false, deactivation false, export false, removal false; no selection gives all four
        /// false.
        /// </summary>
        private void UpdateContextMenuViewModelEntries()
        {
            // The dependency property is null until bound, and selection events can fire before
            // that.
            if (AzureActiveDirectorySettingsViewModel== null)
            {
                return;
            }

            var selectedCertificateIsActive = dgCertificates.SelectedItems.Cast<AzureActiveDirectoryCertificateViewModel>().Any(certificate => certificate.IsActive);

            AzureActiveDirectorySettingsViewModel.EnableCertificateActivation = dgCertificates.SelectedItems.Count == 1 && !selectedCertificateIsActive;
            AzureActiveDirectorySettingsViewModel.EnableCertificateDeactivation = dgCertificates.SelectedItems.Count == 1 && selectedCertificateIsActive;
            AzureActiveDirectorySettingsViewModel.EnableCertificateExport = dgCertificates.SelectedItems.Count == 1;
            AzureActiveDirectorySettingsViewModel.EnableCertificateRemoval = dgCertificates.SelectedItems.Count > 0 && !selectedCertificateIsActive;
        }

        private void ImportCertificates()
        {
            // AddExtension appends DefaultExt when the typed name has no extension.
            var openFileDialog = new OpenFileDialog
            {
                AddExtension = true,
                CheckPathExists = true,
                DefaultExt = CertificateSecurity.CERTIFICATE_FILE_EXTENSION,
                Filter = string.Format(Properties.Resources.FileFilter_Certficate, CertificateSecurity.CERTIFICATE_FILE_EXTENSION),
            };

            if (openFileDialog.ShowDialog() != DialogResult.OK)
            {
                return;
            }

            // The loop repeats only while a password is still needed: each pass tries to load the
            // file with the current password and ends with success, a message, a cancelled prompt
            // or an error dialog.
            bool passwordCorrect = false;
            // The first attempt uses an empty password, so files without a password load without a
            // prompt.
            string filePassword = string.Empty;

            do
            {
                try
                {
                    var loadedCertificate = CertificateSecurity.LoadCertificateFromFile(openFileDialog.FileName, filePassword);

                    // A null result from the loader is reported as a failed import and ends the
                    // loop.
                    if (loadedCertificate == null)
                    {
                        MessageBoxHelper.ShowCentered(Properties.Resources.WindowSaveOptionsImportCertificateBodyFailure, Properties.Resources.ImportCertificate, MessageBoxButton.OK, MessageBoxImage.Hand, Window.GetWindow(this));
                        break;
                    }

                    // Certificates without a private key are turned away with a message.
                    if (!loadedCertificate.HasPrivateKey)
                    {
                        MessageBoxHelper.ShowCentered(Properties.Resources.ErrorCertificateMissingPrivateKey, Properties.Resources.ImportCertificate, MessageBoxButton.OK, MessageBoxImage.Hand, Window.GetWindow(this));
                        break;
                    }

                    // Duplicates are detected by thumbprint, which keeps thumbprints unique in the
                    // collection that ActivateCertificates relies on.
                    if (AzureActiveDirectorySettingsViewModel.Certificates.Any(currentCertificate => currentCertificate.Certificate.Thumbprint == loadedCertificate.Thumbprint))
                    {
                        MessageBoxHelper.ShowCentered(Properties.Resources.WindowSaveOptionsImportCertificateBodyAlreadyExists, Properties.Resources.ImportCertificate, MessageBoxButton.OK, MessageBoxImage.Asterisk, Window.GetWindow(this));
                        break;
                    }

                    AzureActiveDirectorySettingsViewModel.Certificates.Add(new AzureActiveDirectoryCertificateViewModel(loadedCertificate));

                    // Setting this flag is the only way the loop ends without a break.
                    passwordCorrect = true;
                }
                catch (CryptographicException e)
                {
                    // Only the wrong-password HResult leads to a prompt; any other cryptographic
                    // error is rethrown, and because a sibling catch clause does not handle
                    // exceptions thrown from another catch block, it leaves this method.
                    if (e.HResult != CertificateSecurity.INCORRECT_PASSWORD_RESULT)
                    {
                        throw;
                    }

                    //Prompt user to enter key as the key appears to be encrypted

                    var passwordWindow = new wndPassword(Properties.Resources.WindowSaveOptionsImportAdminCertificatePasswordIntro)
                    {
                        Owner = Window.GetWindow(this),
                    };

                    bool? passwordWindowResult = passwordWindow.ShowDialog();

                    // Cancelling the password prompt abandons the import.
                    if (!passwordWindowResult.HasValue || !passwordWindowResult.Value)
                    {
                        break;
                    }

                    // The prompt's password is passed through PasswordEncryption.Decrypt, and the
                    // resulting string is used for the next load attempt.
                    filePassword = Security.PasswordEncryption.Decrypt(passwordWindow.ViewModel.Password);
                }
                catch (Exception ex)
                {
                    // Any other failure is shown with this code and ends the loop.
                    ErrorDialog.ShowError(ex, "6769");
                    break;
                }

            } while (!passwordCorrect);
        }

        /// <summary>
        /// Writes the public part of each selected certificate, with one save dialog per
        /// certificate named after its thumbprint. X509ContentType.Cert exports the certificate
        /// without its private key.
        /// </summary>
        private void ExportCertificatePublicKey()
        {
            foreach (AzureActiveDirectoryCertificateViewModel certificate in dgCertificates.SelectedItems)
            {
                var saveFileDialog = new SaveFileDialog
                {
                    Filter = string.Format(Properties.Resources.FileFilter_CertficatePublicKey, CertificateSecurity.CERTIFICATE_WITH_PUBLIC_KEY_ONLY_FILE_EXTENSION),
                    FileName = certificate.Certificate.Thumbprint + "." + CertificateSecurity.CERTIFICATE_WITH_PUBLIC_KEY_ONLY_FILE_EXTENSION,
                    InitialDirectory = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location),
                    RestoreDirectory = true,
                };

                if (saveFileDialog.ShowDialog() != DialogResult.OK)
                {
                    // Cancelling skips only this certificate, and the loop moves on.
                    continue;
                }

                try
                {
                    var certificateData = certificate.Certificate.Export(X509ContentType.Cert);
                    File.WriteAllBytes(saveFileDialog.FileName, certificateData);
                }
                catch (Exception ex)
                {
                    // A failed write is reported, and the loop continues with the next selection.
                    ErrorDialog.ShowError(ex, "6343");
                }
            }
        }

        /// <summary>
        /// Exports each selected certificate together with its private key as a PFX file protected
        /// by a password taken from the prompt. Cancelling the save dialog skips that certificate,
        /// but cancelling the password prompt returns and skips every remaining one.
        /// </summary>
        private void ExportCertificate()
        {
            foreach (AzureActiveDirectoryCertificateViewModel certificate in dgCertificates.SelectedItems)
            {
                var saveFileDialog = new SaveFileDialog
                {
                    Filter = string.Format(Properties.Resources.FileFilter_Certficate, CertificateSecurity.CERTIFICATE_FILE_EXTENSION),
                    FileName = certificate.Certificate.Thumbprint + "." + CertificateSecurity.CERTIFICATE_FILE_EXTENSION,
                    InitialDirectory = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location),
                    RestoreDirectory = true,
                };

                if (saveFileDialog.ShowDialog() != DialogResult.OK)
                {
                    continue;
                }

                var passwordWindow = new wndPassword(Properties.Resources.WindowSaveOptionsImportAdminCertificatePasswordIntro)
                {
                    Owner = Window.GetWindow(this),
                };

                bool? passwordWindowResult = passwordWindow.ShowDialog();

                if (!passwordWindowResult.HasValue || !passwordWindowResult.Value)
                {
                    return;
                }

                try
                {
                    // The prompt's password passes through PasswordEncryption.Decrypt before it
                    // protects the PFX file.
                    var certificateData = certificate.Certificate.Export(X509ContentType.Pfx, Security.PasswordEncryption.Decrypt(passwordWindow.ViewModel.Password));
                    File.WriteAllBytes(saveFileDialog.FileName, certificateData);
                }
                catch (Exception ex)
                {
                    ErrorDialog.ShowError(ex, "09D2");
                }
            }
        }

        /// <summary>
        /// An async void handler that lowers IsConnectionTested first, so the UI hides the old
        /// result while the test runs, then sets the success flag and raises IsConnectionTested
        /// again whether the test passed or failed.
        /// </summary>
        private async void btnTestConnection_Click(object sender, RoutedEventArgs e)
        {
            AzureActiveDirectorySettingsViewModel.IsConnectionTested = false;

            try
            {
                await AzureDataProvider.Instance.TestConnection();

                AzureActiveDirectorySettingsViewModel.IsConnectionSuccessful = true;
            }
            catch (Exception ex)
            {
                // The exception is kept on the view model so lnkConnectionFailed can show it
                // later.
                AzureActiveDirectorySettingsViewModel.ConnectionTestException = ex;
                AzureActiveDirectorySettingsViewModel.IsConnectionSuccessful = false;
            }

            AzureActiveDirectorySettingsViewModel.IsConnectionTested = true;
        }

        /// <summary>
        /// Each toolbar button and context-menu item below calls the same private method as its
        /// counterpart, so both paths behave the same.
        /// </summary>
        private void btnGenerateCertificate_Click(object sender, RoutedEventArgs e)
        {
            GenerateCertificate();
        }

        private void btnImportCertificate_Click(object sender, RoutedEventArgs e)
        {
            ImportCertificates();
        }

        private void btnActivateCertificate_Click(object sender, RoutedEventArgs e)
        {
            ActivateCertificates();
        }

        private void btnExportCertificate_Click(object sender, RoutedEventArgs e)
        {
            ExportCertificate();
        }

        private void btnExportCertificatePublicKeyOnly_Click(object sender, RoutedEventArgs e)
        {
            ExportCertificatePublicKey();
        }

        private void btnRemoveCertificate_Click(object sender, RoutedEventArgs e)
        {
            RemoveCertificates();
        }

        private void miGenerateCertificate_Click(object sender, RoutedEventArgs e)
        {
            GenerateCertificate();
        }

        private void miImportCertificate_Click(object sender, RoutedEventArgs e)
        {
            ImportCertificates();
        }

        private void miActivateCertificate_Click(object sender, RoutedEventArgs e)
        {
            ActivateCertificates();
        }

        private void miDeactivateCertificate_Click(object sender, RoutedEventArgs e)
        {
            DeactivateCertificates();
        }

        private void miExportCertificate_Click(object sender, RoutedEventArgs e)
        {
            ExportCertificate();
        }

        private void miExportCertificatePublicKey_Click(object sender, RoutedEventArgs e)
        {
            ExportCertificatePublicKey();
        }

        private void miRemoveCertificate_Click(object sender, RoutedEventArgs e)
        {
            RemoveCertificates();
        }

        private void dgCertificates_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Keeps the Enable flags in step with every change in the grid's selection.
            UpdateContextMenuViewModelEntries();
        }

        private void dgCertificates_OnMouseUp(object sender, MouseButtonEventArgs e)
        {
            // A mouse-up whose original source is the grid's ScrollViewer clears the selection,
            // which raises SelectionChanged and recomputes the flags.
            if (e.OriginalSource is ScrollViewer)
            {
                dgCertificates.UnselectAll();
            }
        }

        private void lnkConnectionFailed_Click(object sender, RoutedEventArgs e)
        {
            // Shows the exception stored by the last failed connection test.
            ErrorDialog.ShowError(AzureActiveDirectorySettingsViewModel.ConnectionTestException, "F3F4");
        }

        private void btnReset_Click(object sender, RoutedEventArgs e)
        {
            // Resets the view model only after a warning confirmation.
            var confirmation = new wndConfirmation(Properties.Resources.ViewButtonReset, Properties.Resources.CurrentViewResetWarning, Properties.Resources.ViewButtonReset, ConfirmationIcon.Warning)
            {
                Owner = Window.GetWindow(this)
            };

            var confirmationResult = confirmation.ShowDialog();

            if (!confirmationResult.HasValue || !confirmationResult.Value)
            {
                return;
            }

            AzureActiveDirectorySettingsViewModel.Reset();
            // The secret box is emptied as well.
            pbClientSecret.passwordBox.Clear();
        }
    }
}
