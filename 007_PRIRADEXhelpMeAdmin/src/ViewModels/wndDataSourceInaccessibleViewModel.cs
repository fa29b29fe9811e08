/*
 * Holds the backup file path for a message about an inaccessible data source; the constructor sets
 * it, and later changes go through the notifying setter.
 */
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndDataSourceInaccessibleViewModel : BaseNotifyProperty
    {
        #region private fields
        private string _backupFilePath;

        #endregion

        #region Public Properties
        public string BackupFilePath
        {
            get => _backupFilePath;
            set => NotifyIf(
                _backupFilePath != value,
                () =>
                {
                    _backupFilePath = value;
                },
                nameof(BackupFilePath));
        }
        #endregion

        public wndDataSourceInaccessibleViewModel(string backupFilePath)
        {
            _backupFilePath = backupFilePath;
        }
    }
}
