using System;
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.Data
{
    /// <summary>
    /// Contract for a settings data source. It covers version checks, creation, backups and
    /// restore, locking, and the two certificate stores. Before creating the environment, callers
    /// are expected to check Exists, and IsValidDataSourceVersion can drive Update. Implementations
    /// must also honour IsLockRequired so that concurrent administrators do not overwrite each
    /// other. Each provider reports its kind through Type, so callers can branch per storage
    /// backend.
    /// </summary>
    internal interface IDataProvider
    {
        /// <summary>
        /// Gets the data provider type.
        /// </summary>
        /// <value>
        /// The type.
        /// </value>
        Provider.ProviderType Type { get; }

        /// <summary>
        /// Determines whether the version of the datasource is valid.
        /// </summary>
        /// <returns></returns>
        VersionComparison IsValidDataSourceVersion();

        /// <summary>
        /// Gets the current DataSource version.
        /// </summary>
        /// <returns></returns>
        string GetCurrentDataSourceVersion();

        /// <summary>
        /// Updates this instance. This could occur on creation of a new enviroment like a new database or a new application user
        /// </summary>
        void Update();

        /// <summary>
        /// Determines whether the enviroment exists.
        /// </summary>
        /// <returns></returns>
        bool Exists();

        /// <summary>
        /// Create the enviroment like a new database or a new application user.
        /// </summary>
        void Create();

        /// <summary>
        /// Initialize this instance with specific logic. This can occur when the authentication is based on file system and credentials come from the .data file.
        /// </summary>
        void Initialize();

        /// <summary>
        /// Determines whether a backup is available for this instance.
        /// </summary>
        /// <returns></returns>
        bool IsBackupAvailable();

        /// <summary>
        /// Gets a container of all backups of this instance.
        /// </summary>
        /// <returns></returns>
        List<DataSourceBackup> GetBackupHistory();

        /// <summary>
        /// Restore the enviroment from the passed backup.
        /// </summary>
        /// <param name="backup">The backup.</param>
        void Restore(DataSourceBackup backup);

        /// <summary>
        /// Gets a value indicating whether while operations on this instance a lock is required. This prevent concurrent access by multiple users.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance requires a lock; otherwise, <c>false</c>.
        /// </value>
        bool IsLockRequired { get; }

        /// <summary>
        /// Releases all resources owned by this instance
        /// </summary>
        void ReleaseResources();

        /// <summary>
        /// Gets the storage location of this instance.
        /// </summary>
        /// <returns></returns>
        string GetLocation();

        /// <summary>
        /// Backup this instance to the passed backup.
        /// </summary>
        /// <param name="backup">The backup.</param>
        void Backup(DataSourceBackup backup);

        /// <summary>
        /// Gets the certificates.
        /// </summary>
        /// <returns></returns>
        CertificatePairCollection GetCertificates();

        /// <summary>
        /// Updates the certificates.
        /// </summary>
        void UpdateCertificates(CertificatePairCollection certificates);

		/// <summary>
		/// Gets the certificates required for Azure Active Directory authentication.
		/// </summary>
		/// <returns></returns>
		AzureActiveDirectoryAuthenticationCertificateCollection GetAzureActiveDirectoryAuthenticationCertificates();

		/// <summary>
		/// Updates the certificates required for Azure Active Directory authentication.
		/// </summary>
		void UpdateAzureActiveDirectoryAuthenticationCertificates(AzureActiveDirectoryAuthenticationCertificateCollection certificates);
	}
}
