/*
 * Opens the data store once per process through an XML provider. Open turns each failure of the
 * provider's Initialize into a call of the matching handler, and every such handler except the one
 * for a missing store ends the attempt. It then compares the store's version and lets the obsolete
 * handler cancel. IsOpen is static, so later Open calls return true at once until Close clears it.
 */
using System;
using System.Linq;
using PRIRADEX.helpMe.Admin.Data.EventArgs;
using PRIRADEX.helpMe.Admin.Data.Exceptions;
using PRIRADEX.helpMe.Admin.Data.Xml;
using PRIRADEX.helpMe.Admin.Types;
using XmlException = PRIRADEX.helpMe.Admin.Data.Exceptions.XmlException;

namespace PRIRADEX.helpMe.Admin.Data
{
    /// <summary>
    /// The data store (certificates) of the admin: opened once per process through its provider; the handlers
    /// passed to Open decide what happens when the store is unavailable, locked, corrupt, obsolete or inaccessible.
    /// </summary>
    public class DataSource
    {
        public delegate void UnavailableDataSourceDelegate(UnavailableDataSourceEventArgs e);
        public delegate void LockedDataSourceDelegate(LockedDataSourceEventArgs e);
        public delegate void CorruptDataSourceDelegate(CorruptDataSourceEventArgs e);
        public delegate void ObsoleteDataSourceDelegate(ObsoleteDataSourceEventArgs e);
        public delegate void InaccessibleDataSourceDelegate(InaccessibleDataSourceEventArgs e);

        /// <summary>
        /// A single instance per process, created on the first GetDataSource call.
        /// </summary>
        private static DataSource _dataSource;
        private readonly IDataProvider _provider;

        public static bool IsOpen { get; private set; }

        public Provider.ProviderType ProviderType => _provider.Type;

        private DataSource(Provider.ProviderType type)
        {
            _provider = Provider.GetProvider(type);
        }

        /// <summary>
        /// Only the first call creates the instance; later calls return it.
        /// </summary>
        public static DataSource GetDataSource(Provider.ProviderType type)
        {
            // The type counts only on the first call; later calls return the existing instance
            // whatever type they pass.
            return _dataSource ?? (_dataSource = new DataSource(type));
        }

        public bool Open(
            UnavailableDataSourceDelegate unavailable,
            LockedDataSourceDelegate locked,
            CorruptDataSourceDelegate corrupt,
            ObsoleteDataSourceDelegate obsolete,
            InaccessibleDataSourceDelegate inaccessible,
            bool isDataSourceExpected)
        {
            // A second Open skips initialization and every handler.
            if (IsOpen)
            {
                return true;
            }

            // The && only tries to open an Xml provider; any other type would leave IsOpen false.
            IsOpen = _provider.Type == Provider.ProviderType.Xml
                && OpenXmlDataSource(unavailable, locked, corrupt, obsolete, inaccessible, isDataSourceExpected);
            return IsOpen;
        }

        private bool OpenXmlDataSource(
            UnavailableDataSourceDelegate unavailable,
            LockedDataSourceDelegate locked,
            CorruptDataSourceDelegate corrupt,
            ObsoleteDataSourceDelegate obsolete,
            InaccessibleDataSourceDelegate inaccessible,
            bool isDataSourceExpected)
        {
            try
            {
                // Exceptions not caught below leave Open by throwing, and IsOpen stays false.
                _provider.Initialize();
            }
            catch (XmlException xe) when (xe.MessageID == XmlException.ExMsg.FileNotFound)
            {
                var backupHistory = _provider.GetBackupHistory();
                // Passes the store location, whether any backup exists, the first entry of the
                // backup history (null when empty) and the caller's isDataSourceExpected.
                var ea = new UnavailableDataSourceEventArgs(this, true, true, _provider.GetLocation(),
                    backupHistory.Count > 0, backupHistory.FirstOrDefault(), isDataSourceExpected);
                unavailable(ea);
                // Without a cancel the open goes on with the version check, as if the store had been found.
                if (ea.Cancel)
                {
                    return false;
                }
            }
            catch (XmlException xe) when (xe.MessageID == XmlException.ExMsg.XmlLoadException)
            {
                // Releases what the failed load holds before the handler runs.
                _provider.ReleaseResources();
                var backupHistory = _provider.GetBackupHistory();
                // Both flags come from the same test, so they are true exactly when at least one
                // backup exists.
                var ea = new CorruptDataSourceEventArgs(this, backupHistory.Count > 0, backupHistory.Count > 0, backupHistory.FirstOrDefault());
                corrupt(ea);
                // A corrupt store ends the open attempt; a restore in the handler takes effect on the next open.
                return false;
            }
            catch (XmlException xe) when (xe.MessageID == XmlException.ExMsg.FileLockedByAdminProcess)
            {
                var lockedBy = xe.MessageParameters ?? new string[0];
                // The lock owner's details come from MessageParameters. A null array or missing
                // entries become "", so {"a"} gives "a" and "".
                locked(new LockedDataSourceEventArgs(this, true, xe, lockedBy.ElementAtOrDefault(0) ?? "", lockedBy.ElementAtOrDefault(1) ?? ""));
                return false;
            }
            catch (XmlException xe) when (xe.MessageID == XmlException.ExMsg.FileLockedByUnknownProcess)
            {
                // A lock by an unknown process carries no owner details.
                locked(new LockedDataSourceEventArgs(this, false, xe));
                return false;
            }
            catch (UnauthorizedAccessException uae)
            {
                // Access errors are reported to the inaccessible handler instead of being thrown.
                inaccessible(new InaccessibleDataSourceEventArgs(this, uae));
                return false;
            }

            // Runs after a successful load or an uncancelled missing-store handler; only an Equal
            // version passes without asking.
            var versionComparison = _provider.IsValidDataSourceVersion();
            if (versionComparison != VersionComparison.Equal)
            {
                // The flag is true when the store's version is lower; the handler also gets the
                // comparison and the store's current version.
                var ea = new ObsoleteDataSourceEventArgs(this, versionComparison == VersionComparison.LessThan,
                    versionComparison, _provider.GetCurrentDataSourceVersion());
                obsolete(ea);
                if (ea.Cancel)
                {
                    return false;
                }
            }

            return true;
        }

        public void Close()
        {
            // The instance and its provider stay in place, so a later Open initializes the same
            // provider again.
            _provider?.ReleaseResources();
            IsOpen = false;
        }

        public void Create()
        {
            try
            {
                _provider.Create();
            }
            catch (Exception ex)
            {
                // Any creation failure is rethrown as a DataSourceException with the store
                // location as parameter and the original as inner exception.
                throw new DataSourceException(DataSourceException.ExMsg.CreationFailed, "5F89", ErrorSeverity.Highest, new[] { _provider.GetLocation() }, ex);
            }
        }

        public void Update()
        {
            _provider.Update();
        }

        public void Restore(DataSourceBackup backup)
        {
            _provider.Restore(backup);
        }

        public string GetLocation()
        {
            // Gives an empty string rather than null.
            return _provider?.GetLocation() ?? string.Empty;
        }
    }

    /// <summary>
    /// A saved copy of the data store, taken at the given time.
    /// </summary>
    public abstract class DataSourceBackup
    {
        public DateTime CreationDate { get; }

        protected DataSourceBackup(DateTime creationDate)
        {
            CreationDate = creationDate;
        }
    }

    /// <summary>
    /// Creates the provider of a store type and keeps the current one.
    /// </summary>
    public class Provider
    {
        public enum ProviderType
        {
            Xml
        }

        /// <summary>
        /// Set by GetProvider; read by GetCurrentProvider.
        /// </summary>
        private static IDataProvider _currentProvider;

        internal static IDataProvider GetProvider(ProviderType type)
        {
            switch (type)
            {
                case ProviderType.Xml:
                    // Each call builds a new provider and replaces the current one.
                    _currentProvider = new XmlDataProvider();
                    return _currentProvider;
                default:
                    throw new DataSourceException(DataSourceException.ExMsg.InvalidProviderType, "2C41", ErrorSeverity.Higher);
            }
        }

        internal static IDataProvider GetCurrentProvider()
        {
            // Throws until GetProvider has run once.
            return _currentProvider ?? throw new DataSourceException(DataSourceException.ExMsg.NoProviderAvailable, "8F0E", ErrorSeverity.Higher);
        }
    }
}
