namespace PRIRADEX.helpMe.Admin.Data.EventArgs
{
    /// <summary>
    /// Provides arguments for the event handling of corrupt data sources.
    /// </summary>
    /// <seealso cref="DataSourceEventArgs" />
    public class CorruptDataSourceEventArgs : DataSourceEventArgs
    {
        private bool _isBackupAvailable;
        private bool _canRestore;
        private DataSourceBackup _latestBackup;

        /// <summary>
        /// Gets a value indicating whether a backup of the corrupt data source is available.
        /// </summary>
        public bool IsBackupAvailable => _isBackupAvailable;

        /// <summary>
        /// Gets a value indicating whether the latest backup can be restored (not for file based, since user confirmation is required for that operation).
        /// </summary>
        public bool CanRestore => _canRestore;

        /// <summary>
        /// Gets the latest backup.
        /// </summary>
        public DataSourceBackup LatestBackup => _latestBackup;

        /// <summary>
        /// Every value is fixed at construction; only Cancel, from the base class, can be changed
        /// by a handler.
        /// </summary>
        internal CorruptDataSourceEventArgs(
            DataSource dataSource,
            bool isBackupAvailable,
            bool canRestore,
            DataSourceBackup latestBackup)
            : base(dataSource)
        {
            _isBackupAvailable = isBackupAvailable;
            _canRestore = canRestore;
            // May be null when no backup exists; check IsBackupAvailable first.
            _latestBackup = latestBackup;
        }
    }
}
