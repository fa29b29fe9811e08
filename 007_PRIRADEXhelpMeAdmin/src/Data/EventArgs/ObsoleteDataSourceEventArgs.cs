namespace PRIRADEX.helpMe.Admin.Data.EventArgs
{
    /// <summary>
    /// Provides arguments for the event handling of obsolete data sources.
    /// </summary>
    /// <seealso cref="DataSourceEventArgs" />
    public class ObsoleteDataSourceEventArgs : DataSourceEventArgs
    {
        private bool _isUpdatePossible;
        private VersionComparison _versionComparisonResult;
        private string _version;

        /// <summary>
        /// Gets a value indicating whether the data source update is supported by the admin process.
        /// </summary>
        public bool IsUpdatePossible => _isUpdatePossible;

        /// <summary>
        /// Gets the version comparison result.
        /// </summary>
        public VersionComparison VersionComparisonResult => _versionComparisonResult;

        /// <summary>
        /// The version string as read from the data source; it may be null if there is no version
        /// attribute.
        /// </summary>
        public string Version => _version;

        internal ObsoleteDataSourceEventArgs(
            DataSource dataSource,
            bool isUpdatePossible,
            VersionComparison versionComparisonResult,
            string version)
            : base(dataSource)
        {
            _isUpdatePossible = isUpdatePossible;
            _versionComparisonResult = versionComparisonResult;
            _version = version;
        }
    }
}
