/*
 * Carries the file paths and backup details shown when a data source file is reported corrupt. All
 * four values come from the constructor, and the setters only store and notify.
 */
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndDataSourceCorruptViewModel : BaseNotifyProperty
    {
        #region private fields
        private string _corruptFilePath;
        private string _backupFilePath;
        /// <summary>
        /// This flag and BackupAvailabilityText are set independently; nothing here keeps the text
        /// consistent with the flag or with BackupFilePath.
        /// </summary>
        private bool _hasBackupFile;
        private string _backupAvailabilityText;

        #endregion

        #region Public Properties
        public string CorruptFilePath
        {
            get => _corruptFilePath;
            set => NotifyIf(
                _corruptFilePath != value,
                () =>
                {
                    _corruptFilePath = value;
                },
                nameof(CorruptFilePath));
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

        /// <summary>
        /// Assigns the fields directly, so construction raises no change notifications. The caller
        /// decides every value, including whether a backup exists.
        /// </summary>
        public wndDataSourceCorruptViewModel(
            string corruptFilePath,
            string backupFilePath,
            bool hasBackupFile,
            string backupAvailabilityText
        )
        {
            _corruptFilePath = corruptFilePath;
            _backupFilePath = backupFilePath;
            _hasBackupFile = hasBackupFile;
            _backupAvailabilityText = backupAvailabilityText;
        }
    }
}
