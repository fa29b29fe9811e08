/*
 * Describes a data source that could not be opened to event handlers: whether it is missing,
 * whether a new one can be created, where it was looked for, whether a backup exists and which one
 * is newest, and whether a data source was expected there. Every property is read-only and set
 * once in the constructor. Only the inherited Cancel flag can change afterwards.
 */
using System.Windows;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Properties;

namespace PRIRADEX.helpMe.Admin.Data.EventArgs
{
    /// <summary>
    /// Provides arguments for the event handling of unavailable data sources.
    /// </summary>
    /// <seealso cref="DataSourceEventArgs" />
    public class UnavailableDataSourceEventArgs : DataSourceEventArgs
    {
        public bool DataSourceDoesNotExist { get; }

        public bool CanCreateDataSource { get; }

        public string DataSourceLocation { get; }

        public bool IsBackupAvailable { get; }
        public DataSourceBackup LatestBackup { get; }
        public bool IsDataSourceExpected { get; }

        internal UnavailableDataSourceEventArgs(
            DataSource dataSource,
            bool dataSourceDoesNotExist,
            bool canCreateDataSource, 
            string dataSourceLocation,
            bool isBackupAvailable,
            DataSourceBackup latestBackup,
            bool isDataSourceExpected)
            : base(dataSource)
        {
            DataSourceDoesNotExist = dataSourceDoesNotExist;
            CanCreateDataSource = canCreateDataSource;
            DataSourceLocation = dataSourceLocation;
            IsBackupAvailable = isBackupAvailable;
            LatestBackup = latestBackup;
            IsDataSourceExpected = isDataSourceExpected;
        }
    }
}
