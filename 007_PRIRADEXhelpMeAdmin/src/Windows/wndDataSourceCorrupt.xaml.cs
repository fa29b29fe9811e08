/*
 * Tells the user that the data source is corrupt and offers to restore its latest backup. The
 * event args from the constructor are kept until Loaded. Loaded builds the view model from the
 * data source location, the backup file name, whether a backup exists and a description of it.
 * Restore calls the data source's Restore with the latest backup and then closes the dialog with
 * DialogResult true.
 */
using PRIRADEX.helpMe.Admin.Data.EventArgs;
using PRIRADEX.helpMe.Admin.Data.Xml;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.ViewModels;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndDataSourceCorrupt.xaml
    /// </summary>
    public partial class wndDataSourceCorrupt : Window
    {
        /// <summary>
        /// These event args are read by both the Loaded handler and the restore handler.
        /// </summary>
        private readonly CorruptDataSourceEventArgs _corruptDataSourceEventArgs;

        // Using a DependencyProperty as the backing store for ViewModel.
        public static readonly DependencyProperty ViewModelProperty = 
            DependencyProperty.Register("ViewModel", typeof(wndDataSourceCorruptViewModel), typeof(wndDataSourceCorrupt), new PropertyMetadata(null));

        public wndDataSourceCorruptViewModel ViewModel
        {
            get { return (wndDataSourceCorruptViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public wndDataSourceCorrupt(CorruptDataSourceEventArgs e)
        {
            InitializeComponent();
            _corruptDataSourceEventArgs = e;
        }

        private void wndDataSourceCorrupt_Loaded(object sender, RoutedEventArgs e)
        {
            // backupFile stays an empty string when no backup is available.
            var backupFile = string.Empty;
            string backupDescription;
            if (_corruptDataSourceEventArgs.IsBackupAvailable)
            {
                // The backup description includes the latest backup's creation date. The cast on
                // the next line requires LatestBackup to be an XmlDataSourceBackup, otherwise it
                // throws InvalidCastException.
                backupDescription = string.Format(Properties.Resources.DataSourceBackupAvailable, _corruptDataSourceEventArgs.LatestBackup.CreationDate);
                backupFile = ((XmlDataSourceBackup)_corruptDataSourceEventArgs.LatestBackup).FileName;
            }
            else
            {
                backupDescription = Properties.Resources.DataSourceNoBackupAvailable;
            }

            ViewModel = new wndDataSourceCorruptViewModel(_corruptDataSourceEventArgs.DataSource.GetLocation(), 
                backupFile, _corruptDataSourceEventArgs.IsBackupAvailable, backupDescription);
        }

        private void btnRestore_Click(object sender, RoutedEventArgs e)
        {
            // Restore is not wrapped in a try here. If it throws, DialogResult is not set.
            _corruptDataSourceEventArgs.DataSource.Restore(_corruptDataSourceEventArgs.LatestBackup);
            this.DialogResult = true;
        }
    }
}
