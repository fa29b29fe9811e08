/*
 * Handles a data source that cannot be reached by offering two choices: create a new empty data
 * source, or restore the latest backup. As in the corrupt-data dialog, Loaded builds the view
 * model from the location and the backup details held in the event args. Creating asks for
 * confirmation first when a backup exists. A failed create is shown to the user and recorded in
 * the event args' Cancel flag. Both actions close the dialog with DialogResult true.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Data.EventArgs;
using PRIRADEX.helpMe.Admin.Data.Xml;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.ViewModels;
using System;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndDataSourceUnavailable.xaml
    /// </summary>
    public partial class wndDataSourceUnavailable : Window
    {
        /// <summary>
        /// These event args are shared by Loaded and both button handlers. btnCreateEmpty_Click may
        /// set their Cancel flag.
        /// </summary>
        private readonly UnavailableDataSourceEventArgs _unavailableDataSourceEventArgs;

        // Using a DependencyProperty as the backing store for ViewModel.
        public static readonly DependencyProperty ViewModelProperty = 
            DependencyProperty.Register("ViewModel", typeof(wndDataSourceUnavailableViewModel), typeof(wndDataSourceUnavailable), new PropertyMetadata(null));

        public wndDataSourceUnavailableViewModel ViewModel
        {
            get { return (wndDataSourceUnavailableViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public wndDataSourceUnavailable(UnavailableDataSourceEventArgs e)
        {
            InitializeComponent();
            _unavailableDataSourceEventArgs = e;
        }

        private void wndDataSourceUnavailable_Loaded(object sender, RoutedEventArgs e)
        {
            var backupFile = string.Empty;
            string backupDescription;
            if (_unavailableDataSourceEventArgs.IsBackupAvailable)
            {
                backupDescription = string.Format(Properties.Resources.DataSourceBackupAvailable, _unavailableDataSourceEventArgs.LatestBackup.CreationDate);
                // The cast requires LatestBackup to be an XmlDataSourceBackup. backupFile stays
                // empty when there is no backup.
                backupFile = ((XmlDataSourceBackup)_unavailableDataSourceEventArgs.LatestBackup).FileName;
            }
            else
            {
                backupDescription = Properties.Resources.DataSourceNoBackupAvailable;
            }

            ViewModel = new wndDataSourceUnavailableViewModel(_unavailableDataSourceEventArgs.DataSource.GetLocation(), 
                backupFile, _unavailableDataSourceEventArgs.IsBackupAvailable, backupDescription);
        }

        /// <summary>
        /// The prompt appears only when a backup exists, and any answer except Yes (No, Cancel or
        /// closing the box) returns and leaves this window open. Without a backup, the data source
        /// is created at once.
        /// </summary>
        private void btnCreateEmpty_Click(object sender, RoutedEventArgs e)
        {
            // Ask before deleting exist Backup
            if (_unavailableDataSourceEventArgs.IsBackupAvailable && MessageBoxHelper.ShowCentered(string.Format(Properties.Resources.WindowDataSourceUnavailableOverwriteBackup, _unavailableDataSourceEventArgs.LatestBackup.CreationDate.ToString()), Properties.Resources.WindowDataSourceUnavailableTitle,
                    MessageBoxButton.YesNoCancel, MessageBoxImage.Exclamation, Window.GetWindow(this)) != MessageBoxResult.Yes)
            {
                return;
            }


            // Create new datasource
            try
            {
                // If Create throws, the error is shown under code "DDD5" and the event args'
                // Cancel is set to true. The window still closes with DialogResult true, so Cancel
                // is what tells the two outcomes apart.
                _unavailableDataSourceEventArgs.DataSource.Create();
            }
            catch (Exception ex)
            {
                // Display error
                ErrorDialog.ShowError(ex, "DDD5", false);

                // Cancel action
                _unavailableDataSourceEventArgs.Cancel = true;
            }

            // Close window
            this.DialogResult = true;
        }

        private void btnRestore_Click(object sender, RoutedEventArgs e)
        {
            // Like in the corrupt-data dialog, an exception from Restore leaves DialogResult
            // unset.
            _unavailableDataSourceEventArgs.DataSource.Restore(_unavailableDataSourceEventArgs.LatestBackup);
            this.DialogResult = true;
        }
    }
}
