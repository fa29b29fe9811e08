/*
 * Edits save options in a dialog, mainly a list of certificate pairs held in the view model's
 * CertificatePairs and shown in the dgCertificates grid. Buttons and context-menu items route to
 * shared methods that generate, import, export, activate, deactivate or remove pairs. Where
 * needed, each of these asks for confirmation or a password in a modal child window. After
 * selection, tab, activation and removal changes, UpdateContextMenuViewModelEntries recomputes
 * which actions are enabled. Closing asks about unsaved changes unless DialogResult is already
 * true, and Save only sets DialogResult, so the caller reads the edited view model after
 * ShowDialog returns.
 */
namespace PRIRADEX.helpMe.Admin.Windows
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Controls.Primitives;
    using System.Windows.Input;
    using Admin.Extensions;
    using Admin.Models;
    using static Admin.Models.Help;
    using Admin.Properties;
    using Admin.Security;
    using Admin.Types;
    using Admin.ViewModels;
    using Controls;
    using OpenFileDialog = System.Windows.Forms.OpenFileDialog;
    using SaveFileDialog = System.Windows.Forms.SaveFileDialog;

    /// <summary>
    /// Interaction logic for wndSaveOptions.xaml
    /// </summary>
    public partial class wndSaveOptions : Window
    {
        #region Fields
        /// <summary>
        /// Registered as a dependency property, so XAML bindings against ViewModel follow it when
        /// it is replaced.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            "ViewModel",
            typeof(wndSaveOptionsViewModel),
            typeof(wndSaveOptions));
        #endregion

        #region Properties
        public wndSaveOptionsViewModel ViewModel
        {
            get => (wndSaveOptionsViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }
        #endregion

        #region Constructors
        /// <summary>
        /// The caller supplies the view model, and every action below edits that same instance in
        /// place. The caller reads the results from its own reference once the dialog closes.
        /// </summary>
        public wndSaveOptions(wndSaveOptionsViewModel viewModel)
        {
            InitializeComponent();
            this.ViewModel = viewModel;
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Simply forwards to Window.ShowDialog. The returned value is true only after Save has
        /// run; otherwise it is false or null, following WPF's rules for closing without a result.
        /// </summary>
        public new bool? ShowDialog()
        {
            return base.ShowDialog();
        }
        #endregion

        #region Private Methods
        #region  User Interface Handling
        /// <summary>
        /// Each generated pair gets a fresh Guid and is appended to the end of the bound list,
        /// which adds a new row to the grid.
        /// </summary>
        private void GenerateCertificatePair()
        {
            CertificatePair certificatePair = CertificatePair.GenerateCertificatePair(Guid.NewGuid());
            this.ViewModel.CertificatePairs.Add(new CertificatePairViewModel(certificatePair));
        }

        /// <summary>
        /// Opens one save dialog per selected row. Cancelling a dialog skips only that row and
        /// moves on to the next. The default file name combines the pair's ID with the certificate
        /// extension, and the dialog starts in the folder of the running executable.
        /// </summary>
        private void ExportClientCertificates()
        {
            foreach (CertificatePairViewModel certificateViewModel in dgCertificates.SelectedItems)
            {
                SaveFileDialog sd = new SaveFileDialog
                                    {
                                        Filter = string.Format(Properties.Resources.FileFilter_ClientCertificate, CertificateSecurity.CERTIFICATE_FILE_EXTENSION),
                                        FileName = $"PRIRADEX-helpMe-{certificateViewModel.Certificate.ID}.{CertificateSecurity.CERTIFICATE_FILE_EXTENSION}",
                                        InitialDirectory = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location),
                                        RestoreDirectory = true
                                    };
                if (sd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    try
                    {
                        // A failed write is shown with the error dialog, and the loop still offers
                        // the remaining selected rows.
                        File.WriteAllBytes(sd.FileName, certificateViewModel.Certificate.CreateClientExport());
                    }
                    catch (Exception ex)
                    {
                        ErrorDialog.ShowError(ex, "00B7");
                    }
                }
            }
        }

        /// <summary>
        /// Works like the client export, but each confirmed file also needs a password from
        /// wndPassword. Cancelling the password window ends the whole export, so later selected
        /// rows are not offered.
        /// </summary>
        private void ExportAdminCertificates()
        {
            // The owner is looked up once and reused for every password window opened in the loop.
            Window wndOwner = GetWindow(this);
            foreach (CertificatePairViewModel certificateViewModel in dgCertificates.SelectedItems)
            {
                SaveFileDialog sd = new SaveFileDialog
                                    {
                                        Filter = string.Format(Properties.Resources.FileFilter_AdminCertificate, CertificateSecurity.CERTIFICATE_FILE_EXTENSION),
                                        FileName = $"PRIRADEX-helpMe-admin-{certificateViewModel.Certificate.ID}.{CertificateSecurity.CERTIFICATE_FILE_EXTENSION}",
                                        // Make sure cert lands in the same dir as the Admin exe is in, so the Admin can read it easily again in the future.
                                        InitialDirectory = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location),
                                        RestoreDirectory = true
                                    };
                if (sd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    wndPassword wnd = new wndPassword(Properties.Resources.WindowSaveOptionsExportAdminCertificatePasswordIntro, true)
                                      {
                                          Owner = wndOwner
                                      };
                    bool? res = wnd.ShowDialog();
                    if ((res == null) || !res.Value)
                    {
                        return;
                    }

                    try
                    {
                        // The password kept by the password window's view model is decrypted with
                        // PasswordEncryption only here, directly before CreateAdminExport is
                        // called. Any failure is caught below together with the write.
                        File.WriteAllBytes(sd.FileName,
                                           certificateViewModel.Certificate.CreateAdminExport(
                                               PasswordEncryption.Decrypt(wnd.ViewModel.Password)));
                    }
                    catch (Exception ex)
                    {
                        ErrorDialog.ShowError(ex, "F4EB");
                    }
                }
            }
        }

        /// <summary>
        /// Does nothing when no row is selected. Otherwise it asks for confirmation with a text
        /// built from the number of selected rows, and leaves everything unchanged if the answer is
        /// not a definite yes.
        /// </summary>
        private void RemoveCertificates()
        {
            if (dgCertificates.SelectedItems.Count <= 0)
            {
                return;
            }

            wndConfirmation win = new wndConfirmation(
                Properties.Resources.ViewButtonsDelete,
                wndConfirmation.GetRemoveText(dgCertificates.SelectedItems.Count),
                Properties.Resources.ViewButtonsDelete,
                ConfirmationIcon.QuestionmarkRed)
                                  {
                                      Owner = GetWindow(this)
                                  };
            bool? res = win.ShowDialog();
            if ((res == null) || !res.Value)
            {
                return;
            }

            // The selection is copied into a list first, because removing rows from the bound
            // collection changes dgCertificates.SelectedItems while the loop would still be
            // enumerating it.
            List<CertificatePairViewModel> certificates = dgCertificates.SelectedItems.Cast<CertificatePairViewModel>()
                                                                        .Select(certificate => certificate)
                                                                        .ToList();
            // The list has at most one active pair. If it is among the removed rows,
            // HasActiveCertificate is cleared, since no active pair will remain.
            if (certificates.Any(item => item.IsActive))
            {
                this.ViewModel.HasActiveCertificate = false;
            }

            foreach (CertificatePairViewModel item in certificates)
            {
                this.ViewModel.CertificatePairs.Remove(item);
            }

            // Removal empties the selection, so the enabled actions are recomputed from the new
            // state.
            UpdateContextMenuViewModelEntries();
        }

        /// <summary>
        /// Makes the selected pair the only active one, after a warning confirmation that carries a
        /// help link for certificate encryption setup.
        /// </summary>
        private void ActivateCertificates()
        {
            wndConfirmation win = new wndConfirmation(
                Properties.Resources.WindowSaveOptionsConfirmationActivateCertificateTitle,
                Properties.Resources.WindowSaveOptionsConfirmationActivateCertificateBody,
                Properties.Resources.Activate,
                ConfirmationIcon.Warning,
                HelpLinkType.CertificateEncryptionSetup)
                                  {
                                      Owner = GetWindow(this)
                                  };
            bool? res = win.ShowDialog();
            if ((res == null) || !res.Value)
            {
                return;
            }

            // Deactivate all, since we can only have one active, and activate then just the selected row
            CertificatePairViewModel viewModel = (CertificatePairViewModel)dgCertificates.SelectedItem;

            // SelectedItem is the first selected row. Comparing IDs turns that pair on and every
            // other pair off. For example, with pairs A, B and C and B selected, only B ends with
            // IsActive true, even if A was active before.
            foreach (CertificatePairViewModel certificatePair in this.ViewModel.CertificatePairs)
            {
                certificatePair.IsActive = certificatePair.ID == viewModel.ID;
            }

            // HasActiveCertificate and the enabled actions are updated only after the loop, once
            // exactly one pair is marked active.
            this.ViewModel.HasActiveCertificate = true;
            UpdateContextMenuViewModelEntries();
        }

        /// <summary>
        /// Turns off the first selected row after a warning confirmation. Pairs that are not
        /// selected are not touched.
        /// </summary>
        private void DeactivateCertificates()
        {
            wndConfirmation win = new wndConfirmation(
                Properties.Resources.WindowSaveOptionsConfirmationDeactivateCertificateTitle,
                Properties.Resources.WindowSaveOptionsConfirmationDeactivateCertificateBody,
                Properties.Resources.Deactivate,
                ConfirmationIcon.Warning)
                                  {
                                      Owner = GetWindow(this)
                                  };
            bool? res = win.ShowDialog();
            if ((res == null) || !res.Value)
            {
                return;
            }

            CertificatePairViewModel viewModel = (CertificatePairViewModel)dgCertificates.SelectedItem;
            viewModel.IsActive = false;

            this.ViewModel.HasActiveCertificate = false;
            // The row's active state has changed, so deactivation and removal enablement are
            // recomputed.
            UpdateContextMenuViewModelEntries();
        }

        /// <summary>
        /// Stops at the first cancel, in this order: the file dialog, then the password window,
        /// then the import itself.
        /// </summary>
        private void ImportCertificates()
        {
            OpenFileDialog fd = new OpenFileDialog
                                {
                                    AddExtension = true, CheckPathExists = true,
                                    DefaultExt = CertificateSecurity.CERTIFICATE_FILE_EXTENSION,
                                    Filter = string.Format(Properties.Resources.FileFilter_AdminCertificate, CertificateSecurity.CERTIFICATE_FILE_EXTENSION)
                                };

            if (fd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
            {
                return;
            }

            wndPassword wnd = new wndPassword(Properties.Resources.WindowSaveOptionsImportAdminCertificatePasswordIntro)
                              {
                                  Owner = GetWindow(this)
                              };
            bool? res = wnd.ShowDialog();
            if ((res == null) || !res.Value)
            {
                return;
            }

            try
            {
                CertificatePair certificate =
                    CertificatePair.ImportCertificate(fd.FileName, PasswordEncryption.Decrypt(wnd.ViewModel.Password));
                // A null result from ImportCertificate is reported as a failed import in a message
                // box, and the list stays unchanged.
                if (certificate == null)
                {
                    MessageBoxHelper.ShowCentered(
                        Properties.Resources.WindowSaveOptionsImportCertificateBodyFailure,
                        Properties.Resources.ImportCertificate,
                        MessageBoxButton.OK,
                        MessageBoxImage.Hand, GetWindow(this));
                    return;
                }

                // Pairs are matched by ID, so a file whose pair is already listed only shows a
                // notice and adds no duplicate row.
                if (this.ViewModel.CertificatePairs.Any(certificatePair => certificatePair.ID == certificate.ID))
                {
                    MessageBoxHelper.ShowCentered(
                        Properties.Resources.WindowSaveOptionsImportCertificateBodyAlreadyExists,
                        Properties.Resources.ImportCertificate,
                        MessageBoxButton.OK,
                        MessageBoxImage.Asterisk, GetWindow(this));
                    return;
                }

                this.ViewModel.CertificatePairs.Add(new CertificatePairViewModel(certificate));
            }
            catch (Exception ex)
            {
                // Any exception from decrypting the password or importing the file is shown with
                // the error dialog, and nothing is added.
                ErrorDialog.ShowError(ex, "0325");
            }
        }
        #endregion

        #region Supporting Methods
        /// <summary>
        /// currentCertIsActive is true when any selected row is active. One active row with
        /// EncryptionOption Encrypt gives export only; with any other option it also allows
        /// deactivation and removal. Two inactive rows give removal only. One inactive row gives
        /// activation, export and removal. So while Encrypt is chosen, the active pair can be
        /// neither deactivated nor removed.
        /// </summary>
        private void UpdateContextMenuViewModelEntries()
        {
            bool currentCertIsActive = dgCertificates.SelectedItems.Cast<CertificatePairViewModel>()
                                                     .Any(certificate => certificate.IsActive);
            ViewModel.EnableCertificateActivation = (dgCertificates.SelectedItems.Count == 1) && !currentCertIsActive;
            ViewModel.EnableCertificateDeactivation = (dgCertificates.SelectedItems.Count == 1) && currentCertIsActive
                                                      && (ViewModel.EncryptionOption
                                                          != EncryptionOption.Encrypt);
            ViewModel.EnableCertificateExport = dgCertificates.SelectedItems.Count == 1;
            ViewModel.EnableCertificateRemoval = (dgCertificates.SelectedItems.Count > 0)
                                                 && ((currentCertIsActive
                                                      && (ViewModel.EncryptionOption
                                                          != EncryptionOption.Encrypt))
                                                     || !currentCertIsActive);
        }

        /// <summary>
        /// Returns whether the window may close. A DialogResult that is already true means Save
        /// ran, so no question is asked. Otherwise the unsaved-changes prompt decides: Save closes
        /// with success, DontSave closes without it, and Cancel keeps the window open. Any other
        /// answer throws NotImplementedException.
        /// </summary>
        private bool AskForSaveOrCancel()
        {
            if (DialogResult ?? false)
            {
                return true;
            }

            Admin.SourceFiles.CheckForUnsavedChanges saveBeforExit = new Admin.SourceFiles.CheckForUnsavedChanges();
            switch (saveBeforExit.AskForSaveOrCancel(this.ViewModel))
            {
                case SaveBeforExitResults.Save:
                    return Save();
                case SaveBeforExitResults.DontSave:
                    return true;
                case SaveBeforExitResults.Cancel:
                    return false;
                default: throw new NotImplementedException();
            }
        }

        /// <summary>
        /// Setting DialogResult on a modal window closes it and raises Closing. AskForSaveOrCancel
        /// then sees true and lets the window close without asking again.
        /// </summary>
        private bool Save()
        {
            this.DialogResult = true;
            return true;
        }
        #endregion
        #endregion

        #region Events
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            Save();
        }

        /// <summary>
        /// Cancelling the event keeps the window open, which happens only when the unsaved-changes
        /// prompt returns Cancel.
        /// </summary>
        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!AskForSaveOrCancel())
            {
                e.Cancel = true;
            }
        }

        private void btnGenerateCertificate_Click(object sender, RoutedEventArgs e)
        {
            GenerateCertificatePair();
        }

        private void btnActivateCertificate_Click(object sender, RoutedEventArgs e)
        {
            ActivateCertificates();
        }

        private void btnExportClientCertificates_Click(object sender, RoutedEventArgs e)
        {
            ExportClientCertificates();
        }

        private void btnRemoveCertificate_Click(object sender, RoutedEventArgs e)
        {
            RemoveCertificates();
        }

        private void miGenerateCertificate_Click(object sender, RoutedEventArgs e)
        {
            GenerateCertificatePair();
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

        private void miExportClientCertificate_Click(object sender, RoutedEventArgs e)
        {
            ExportClientCertificates();
        }

        private void miExportAdminCertificate_Click(object sender, RoutedEventArgs e)
        {
            ExportAdminCertificates();
        }

        private void miRemoveCertificate_Click(object sender, RoutedEventArgs e)
        {
            RemoveCertificates();
        }

        private void dgCertificates_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            UpdateContextMenuViewModelEntries();
        }

        /// <summary>
        /// Switching tabs recomputes the enabled actions even though the grid selection itself may
        /// not have changed.
        /// </summary>
        private void tabSettings_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            UpdateContextMenuViewModelEntries();
        }

        /// <summary>
        /// Gives the tab control the height of its tallest tab, so switching tabs does not resize
        /// the dialog. For example, tabs measuring 300, 420 and 350 give a Height of 420.
        /// SetCurrentValue changes the selection without replacing a binding on SelectedIndex, and
        /// the originally selected tab is restored afterwards.
        /// </summary>
        private void tabSettings_OnLoaded(object sender, RoutedEventArgs e)
        {
            TabControl tabSettings = (TabControl)sender;
            int selectedIndex = tabSettings.SelectedIndex;
            int itemCount = tabSettings.Items.Count;
            double maximumHeight = 0;
            // Iterate through all indexes, reverse order, since we want the first tab to determine height anyway, so this way we can avoid setting the height multiple times.
            for (int i = itemCount - 1; i >= 0; i--)
            {
                tabSettings.SetCurrentValue(Selector.SelectedIndexProperty, i);
                // ActualHeight only reflects the newly selected tab after a layout pass, so
                // UpdateLayout forces one for each tab before it is measured.
                tabSettings.UpdateLayout();
                if (tabSettings.ActualHeight > maximumHeight)
                {
                    maximumHeight = tabSettings.ActualHeight;
                }
            }

            tabSettings.SetCurrentValue(Selector.SelectedIndexProperty, selectedIndex);
            // Fixing Height last means later tab switches no longer change the control's size.
            tabSettings.Height = maximumHeight;
        }

        /// <summary>
        /// A mouse-up whose original source is the grid's ScrollViewer rather than a row or cell,
        /// such as the empty area below the last row, clears the selection. This in turn triggers
        /// the SelectionChanged handler.
        /// </summary>
        private void dgCertificates_OnMouseUp(object sender, MouseButtonEventArgs e)
        {
            if (e.OriginalSource is ScrollViewer)
            {
                this.dgCertificates.UnselectAll();
            }

        }

        /// <summary>
        /// On each resize, every column that is not star-sized goes back to SizeToCells so it fits
        /// its cell contents again. Star-sized columns keep sharing the remaining width.
        /// </summary>
        private void dgCertificates_OnSizeChanged(object sender, SizeChangedEventArgs e)
        {
            foreach (DataGridColumn dataGridColumn in dgCertificates.Columns)
            {
                if (dataGridColumn.Width.UnitType == DataGridLengthUnitType.Star)
                {
                    continue;
                }

                dataGridColumn.Width = DataGridLength.SizeToCells;
            }
        }
        #endregion
    }
}
