/*
 * Carries the missing file path and backup details for a message about an unavailable data source.
 * The constructor fills all four fields, and the setters only store and notify.
 */
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndDataSourceUnavailableViewModel : BaseNotifyProperty
    {
        #region private fields
        /// <summary>
        /// Backs the MissingFilePath property; the field and the property have different names but
        /// hold the same path.
        /// </summary>
        private string _missingFile;
        private string _backupFilePath;
        private bool _hasBackupFile;
        private string _backupAvailabilityText;

        #endregion

        #region Public Properties
        public string MissingFilePath
        {
            get => _missingFile;
            set => NotifyIf(
                _missingFile != value,
                () =>
                {
                    _missingFile = value;
                },
                nameof(MissingFilePath));
        }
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
        public bool HasBackupFile
        {
            get => _hasBackupFile;
            set => NotifyIf(
                _hasBackupFile != value,
                () =>
                {
                    _hasBackupFile = value;
                },
                nameof(HasBackupFile));
        }
        public string BackupAvailabilityText
        {
            get => _backupAvailabilityText;
            set => NotifyIf(
                _backupAvailabilityText != value,
                () =>
                {
                    _backupAvailabilityText = value;
                },
                nameof(BackupAvailabilityText));
        }
        #endregion

        #region constructor
        /// <summary>
        /// Assigning the fields directly bypasses the setters, so construction raises no
        /// notifications. The backup flag and the availability text arrive as separate arguments
        /// and are not checked against each other.
        /// </summary>
        public wndDataSourceUnavailableViewModel(string missingFile, string backupFilePath, bool hasBackupFile, string backupAvailabilityText)
        {
            _missingFile = missingFile;
            _backupFilePath = backupFilePath;
            _hasBackupFile = hasBackupFile;
            _backupAvailabilityText = backupAvailabilityText;
        }
        #endregion
    }
}
