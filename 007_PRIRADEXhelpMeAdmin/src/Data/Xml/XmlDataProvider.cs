/*
 * Keeps one XML data file, Data.xml, open and exclusively locked while the admin process works on
 * it, and reads and writes certificate data in it. Initialize opens the file with no sharing and
 * retries on IO errors. It then writes a hidden ~Data.xml lock file naming the current user and
 * machine, loads the document and copies it to Data.xml.bak. ReleaseResources closes the stream
 * and deletes the lock file. Update migrates an older document version by version through embedded
 * gzip-compressed XSLT stylesheets. The certificate methods work on the loaded document and save
 * through the held stream, so Initialize must run before any of them.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Security.AccessControl;
using System.Security.Cryptography.X509Certificates;
using System.Security.Principal;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using System.Xml.Xsl;
using PRIRADEX.helpMe.Admin.Data.Exceptions;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using Security;
using XmlException = PRIRADEX.helpMe.Admin.Data.Exceptions.XmlException;

namespace PRIRADEX.helpMe.Admin.Data.Xml
{
    /// <summary>
    /// Provides data handling for data source format <b>XML</b>.
    /// </summary>
    internal class XmlDataProvider : IDataProvider
    {
        #region Private Fields

        /// <summary>
        /// Open handle taken with FileShare.None: holding it is the lock on Data.xml, and
        /// SaveXmlFile writes through it. It is null before Initialize and after ReleaseResources.
        /// </summary>
        private FileStream _fileStream;
        /// <summary>
        /// In-memory document that every getter reads and every update changes; each migration step
        /// in Update replaces it with a new document.
        /// </summary>
        private XDocument _xmlDocument;
        /// <summary>
        /// Folder resolved once in the constructor and used by Initialize, saving, backup and
        /// restore, while Exists, Create and GetLocation call GetXmlFilePath again each time.
        /// </summary>
        private string _xmlFilePath;

        #endregion Private Fields

        #region Private Constants

        private const string XML_FILE_NAME = "Data.xml";
        /// <summary>
        /// Prefixed to the data file name, which places the lock file ~Data.xml next to Data.xml.
        /// </summary>
        private const string LOCK_FILE_PREFIX = "~";

        #endregion Private Constants

        #region IDataProvider interface

        public Provider.ProviderType Type => Provider.ProviderType.Xml;
        public bool IsLockRequired => true;

        public XmlDataProvider()
        {
            _xmlFilePath = GetXmlFilePath();
        }

        public bool Exists()
        {
            return File.Exists(Path.Combine(GetXmlFilePath(), XML_FILE_NAME));
        }

        /// <summary>
        /// Creates a blank Xml data source file using our Xml format.
        /// </summary>
        public void Create()
        {
            string path = GetXmlFilePath();

            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }

            // The blank template comes from an embedded resource and is saved as Data.xml,
            // replacing any file already there.
            using (Stream blankDataXml = Assembly.GetExecutingAssembly().GetManifestResourceStream("PRIRADEX.helpMe.Admin.Data.Xml.Versions.Blank.xml"))
            {
                using (XmlReader reader = XmlReader.Create(blankDataXml))
                {
                    XDocument blankDataXmlDocument = XDocument.Load(reader);
                    blankDataXmlDocument.Save(Path.Combine(path, XML_FILE_NAME));
                }
            }

            // Initialize locks and loads the new file and writes its .bak copy, which therefore
            // holds the unmigrated template. Update then brings the file to the latest version and
            // saves it.
            Initialize();
            Update();
        }

        public string GetLocation()
        {
            return Path.Combine(GetXmlFilePath(), XML_FILE_NAME);
        }

        /// <summary>
        /// Resolves the data folder from the Data_XmlFileLocation app setting and falls back to the
        /// application base directory when the setting is empty. A value containing % is expanded
        /// as environment variables, and any %ALLUSERSAPPDATA% token left over becomes the common
        /// application data folder. A relative result is combined with the base directory, so
        /// "Data" becomes the base directory plus \Data. Trailing slashes and backslashes are
        /// trimmed in every case.
        /// </summary>
        public static string GetXmlFilePath()
        {
            string xmlFilePath = AppDomain.CurrentDomain.BaseDirectory;
            string appSettingsValue = ConfigurationManager.AppSettings["Data_XmlFileLocation"];

            if (string.IsNullOrEmpty(appSettingsValue))
            {
                appSettingsValue = xmlFilePath;
            }
            else
            {
                if (appSettingsValue.Contains("%"))
                {
                    // It's an environment variable
                    appSettingsValue = Environment.ExpandEnvironmentVariables(appSettingsValue);

                    if (appSettingsValue.Contains("%ALLUSERSAPPDATA%"))
                    {
                        appSettingsValue = appSettingsValue.Replace("%ALLUSERSAPPDATA%", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));
                    }
                }
                if (!Path.IsPathRooted(appSettingsValue))
                {
                    appSettingsValue = Path.GetFullPath(Path.Combine(xmlFilePath, appSettingsValue));
                }
            }

            return appSettingsValue.TrimEnd('\\', '/');
        }

        /// <summary>
        /// Reads the XML file specified by the external data source's location.
        /// </summary>
        public void Initialize()
        {
            FileInfo xmlFile = new FileInfo(Path.Combine(_xmlFilePath, XML_FILE_NAME));

            if (!xmlFile.Exists)
            {
                // A missing file is reported with the folder path as the message parameter;
                // nothing is locked at this point.
                throw new XmlException(XmlException.ExMsg.FileNotFound, "BEFE", Types.ErrorSeverity.Higher, new string[] { _xmlFilePath } );
            }

            int maxLockAttempts = 5;
            int currentLockAttempt = 0;
            bool lockSucceeded = false;

            // Up to five attempts. Failures one to four each wait one second, and the fifth
            // failure throws, so a held lock is reported after about four seconds.
            while (!lockSucceeded && currentLockAttempt <= maxLockAttempts)
            {
                try
                {
                    currentLockAttempt++;

                    // FileShare.None makes this open the lock itself. Any other process, including
                    // another admin instance, gets an IOException until this handle is closed.
                    _fileStream = xmlFile.Open(FileMode.Open, FileAccess.ReadWrite, FileShare.None);
                    lockSucceeded = true;
                }
                catch (IOException ex)
                {
                    if (currentLockAttempt != maxLockAttempts)
                    {
                        System.Threading.Thread.Sleep(1000);
                    }
                    else
                    {
                        // A readable lock file is treated as a lock held by another admin process,
                        // and its user and machine names go into the exception. A missing or
                        // unreadable lock file is treated as a lock held by an unknown process.
                        LockInfo lockInfo = TryGetLockFileData(xmlFile);
                        if (lockInfo.IsLockedByUnknownProcess)
                        {
                            // External Process locked the xml file
                            throw new XmlException(XmlException.ExMsg.FileLockedByUnknownProcess, "CA7C", Types.ErrorSeverity.Higher, ex);
                        }
                        else
                        {
                            // Admin Process locked the xml file
                            throw new XmlException(XmlException.ExMsg.FileLockedByAdminProcess, "CC5F", Types.ErrorSeverity.Higher, new string[] { lockInfo.UserName, lockInfo.ComputerName }, ex);
                        }
                    }
                }
            }

            // Create LockInfo
            CreateLockFile(xmlFile);

            // Load the XDocument
            try
            {
                // The reader is disposed but the file stream stays open, so the lock holds and
                // SaveXmlFile can reuse the stream.
                using (XmlReader reader = XmlReader.Create(_fileStream))
                {
                    _xmlDocument = XDocument.Load(reader);
                }
            }
            catch (Exception ex)
            {
                // A parse failure leaves the stream open and the lock file in place until
                // ReleaseResources is called.
                throw new XmlException(XmlException.ExMsg.XmlLoadException, "A634", Types.ErrorSeverity.Highest, ex);
            }

            // Each successful open overwrites Data.xml.bak with the document as loaded, before any
            // Update, so the backup is the last state read from disk.
            BackupXmlFile();
        }

        /// <summary>
        /// Writes the current Windows user name and then the machine name as two UTF-8 lines;
        /// TryGetLockFileData reads them back in that order. All failures are swallowed, so a lock
        /// file that cannot be written never stops Initialize.
        /// </summary>
        private void CreateLockFile(FileInfo xmlFile)
        {
            try
            {
                FileInfo lockFile = new FileInfo(Path.Combine(xmlFile.DirectoryName, LOCK_FILE_PREFIX + xmlFile.Name));

                // OpenOrCreate followed by SetLength(0) replaces the content of a leftover lock
                // file instead of appending to it.
                using (var lockFileStream = lockFile.Open(FileMode.OpenOrCreate))
                {
                    // Clear all current Data
                    lockFileStream.SetLength(0);

                    // Write lock info
                    using (var streamWriter = new StreamWriter(lockFileStream, Encoding.UTF8))
                    {
                        streamWriter.WriteLine(WindowsIdentity.GetCurrent().Name);
                        streamWriter.WriteLine(Environment.MachineName);
                    }
                }
                // Set Lock file to hidden
                lockFile.Attributes |= FileAttributes.Hidden;
            }
            catch { }
        }

        /// <summary>
        /// Deletes ~Data.xml in the cached folder and ignores errors. It is reached only from
        /// ReleaseResources while a stream was held.
        /// </summary>
        private void RemoveLockFile()
        {
            try
            {
                FileInfo lockFile = new FileInfo(Path.Combine(_xmlFilePath, LOCK_FILE_PREFIX + XML_FILE_NAME));
                lockFile.Delete();
            }
            catch { }
        }

        private LockInfo TryGetLockFileData(FileInfo xmlFile)
        {
            // Starts out as an unknown process and flips only after both lines are read, so any
            // read failure keeps that default. A file with fewer lines yields null names.
            LockInfo info = new LockInfo { IsLockedByUnknownProcess = true };
            try
            {
                using (var lockFileReader = new StreamReader(Path.Combine(xmlFile.DirectoryName, LOCK_FILE_PREFIX + xmlFile.Name)))
                {
                    info.UserName = lockFileReader.ReadLine();
                    info.ComputerName = lockFileReader.ReadLine();
                    info.IsLockedByUnknownProcess = false;
                }
            }
            catch { }

            return info;
        }

        /// <summary>
        /// Saves the Xml file (current state of the data is used).
        /// </summary>
        private void SaveXmlFile()
        {
            // Truncates the locked stream and writes the whole document through it, so the file is
            // replaced without releasing the lock. Any failure becomes ProviderStoreFailed with
            // the file path.
            try
            {
                _fileStream.SetLength(0);
                _xmlDocument.Save(_fileStream);
            }
            catch (Exception ex)
            {
                throw new DataSourceException(DataSourceException.ExMsg.ProviderStoreFailed, "4E66", Types.ErrorSeverity.Highest, new string[] { Path.Combine(_xmlFilePath, XML_FILE_NAME) }, ex);
            }
        }

        public List<DataSourceBackup> GetBackupHistory()
        {
            // The history holds at most one entry, the single .bak file dated by its last write
            // time, and is empty when no .bak exists.
            List<DataSourceBackup> history = new List<DataSourceBackup>();
            if (IsBackupAvailable())
            {
                FileInfo fileInfo = new FileInfo(Path.Combine(_xmlFilePath, XML_FILE_NAME) + ".bak");
                history.Add(new XmlDataSourceBackup(fileInfo.LastWriteTime, fileInfo.FullName));
            }

            return history;
        }

        public bool IsBackupAvailable()
        {
            return File.Exists(Path.Combine(_xmlFilePath, XML_FILE_NAME) + ".bak");
        }

        private void BackupXmlFile()
        {
            _xmlDocument.Save(Path.Combine(_xmlFilePath, XML_FILE_NAME) + ".bak");
        }

        public void Backup(DataSourceBackup backupTarget)
        {
            // Writes the in-memory document to the target's file; the cast throws
            // InvalidCastException for any other backup type.
            _xmlDocument.Save(((XmlDataSourceBackup)backupTarget).FileName);
        }

        public void Restore(DataSourceBackup backup)
        {
            XmlDataSourceBackup xmlDataSourceBackup = (XmlDataSourceBackup)backup;
            if (!File.Exists(xmlDataSourceBackup.FileName))
            {
                throw new XmlException(XmlException.ExMsg.BackupSourceFileNotFound, "C5B4", Types.ErrorSeverity.Higher, new string[] { xmlDataSourceBackup.FileName });
            }

            // The handle must be closed first, because the held FileShare.None stream would block
            // deleting Data.xml. ReleaseResources also removes the lock file.
            ReleaseResources();

            string dataSourcePath = Path.Combine(_xmlFilePath, XML_FILE_NAME);

            File.Delete(dataSourcePath);
            // The backup is moved, not copied, so it disappears. Initialize then locks the
            // restored file again and writes a fresh .bak from it.
            File.Move(xmlDataSourceBackup.FileName, dataSourcePath);

            Initialize();
        }

        public void ReleaseResources()
        {
            // The null check makes repeated calls harmless and leaves the lock file alone when no
            // lock was taken.
            if (_fileStream != null)
            {
                _fileStream.Close();
                _fileStream.Dispose();
                _fileStream = null;
                RemoveLockFile();
            }
        }

        #endregion IDataProvider interface
        #region Update

        /// <summary>
        /// Determines, whether the currently loaded data source needs to be updated.
        /// </summary>
        /// <returns>comparison result</returns>
        public VersionComparison IsValidDataSourceVersion()
        {
            // The stored attribute must parse with Version.Parse, as "2.1" does. The comparison
            // tells whether the loaded data is older than, equal to or newer than the latest known
            // version.
            Version currentVersion = Version.Parse(GetCurrentDataSourceVersion());
            Version latestVersion = DataXmlFileVersionHistory.Instance.LatestVersion;

            return currentVersion.CompareWith(latestVersion, false);
        }

        /// <summary>
        /// Gets the semantic versioning value of the currently loaded data source [[MAJOR].[MINOR]].
        /// </summary>
        /// <returns>The current data related version (empty if the document has no root, null if no version attribute exists)</returns>
        public string GetCurrentDataSourceVersion()
        {
            string currentDataSourceVersion;

            if (_xmlDocument.Root == null)
            {
                return string.Empty;
            }

            // The lowercase attribute wins, and the capitalized Version attribute is read only
            // when it is absent.
            currentDataSourceVersion = _xmlDocument.Root?.Attribute("version")?.Value;

            if (currentDataSourceVersion == null)
            {
                currentDataSourceVersion = _xmlDocument.Root?.Attribute("Version")?.Value;
            }

            return currentDataSourceVersion;
        }

        /// <summary>
        /// Determines, whether the currently loaded data source needs to be updated, and updates it if 
        /// necessary.
        /// </summary>
        public void Update()
        {
            VersionComparison versionComparisonResult = IsValidDataSourceVersion();

            // An equal version needs no work. A newer data file means this executable is outdated,
            // which is reported as ExpiredExecutable with the file's version.
            if (versionComparisonResult == VersionComparison.Equal)
            {
                // Current Data Version equals latest version of the client Data version
                return;
            }
            else if (versionComparisonResult == VersionComparison.GreaterThan)
            {
                // Current Data Version is newer than latest version of the client Data version
                throw new DataSourceException(
                        DataSourceException.ExMsg.ExpiredExecutable,
                        "787C",
                        Types.ErrorSeverity.Normal,
                        messageParameters: new string[] { GetCurrentDataSourceVersion() });
            }

            // Current data version is older than latest
            Version currentDataVersion = new Version(GetCurrentDataSourceVersion());
            // Needs validation, whether the whole version history has been processed, or just some of the versions since the 
            // client's Xml file was saved (can't know which case is more likely)
            if (currentDataVersion.CompareWith(DataXmlFileVersionHistory.Instance.LatestVersion, false) == VersionComparison.LessThan)
            {
                // We want to progress version by version
                for (
                    Version nextVersion = DataXmlFileVersionHistory.Instance.NextVersion(currentDataVersion, false);
                    nextVersion != null;
                    nextVersion = DataXmlFileVersionHistory.Instance.NextVersion(nextVersion, false))
                {
                    // Each step applies one version's stylesheet to the current document and
                    // writes the result into a new one. For example, from 1.2, if NextVersion
                    // yields 1.3 and then 2.0, the v1.3 and then the v2.0 stylesheets run, and
                    // null ends the loop.
                    XDocument targetVersionedXmlDocument = new XDocument();
                    XsltArgumentList xsltArgumentList = new XsltArgumentList();

                    using (XmlWriter xmlWriter = targetVersionedXmlDocument.CreateWriter())
                    {
                        // Only Major and Minor name the resource, so version 2.0 loads
                        // PRIRADEX.helpMe.Admin.Data.Xml.Versions.v2.0.xslt.gz.
                        string resourceName = $@"PRIRADEX.helpMe.Admin.Data.Xml.Versions.v{nextVersion.Major}.{nextVersion.Minor}.xslt.gz";
                        Assembly localAssembly = Assembly.GetExecutingAssembly();

                        XslCompiledTransform transform = new XslCompiledTransform();
                        using (Stream compressedData = localAssembly.GetManifestResourceStream(resourceName))
                        {
                            try
                            {
                                using (GZipStream xsltData = new GZipStream(compressedData, CompressionMode.Decompress))
                                {
                                    // A missing resource leaves compressedData null. The
                                    // GZipStream constructor then throws inside this try, so the
                                    // failure surfaces as StylesheetMissing.
                                    transform.Load(XmlReader.Create(xsltData));
                                }
                            }
                            catch (Exception ex)
                            {
                                throw new XmlException(XmlException.ExMsg.StylesheetMissing, "7418", Types.ErrorSeverity.Normal, new string[] { resourceName }, ex);
                            }
                        }
                        // Transform the document
                        try
                        {
                            transform.Transform(_xmlDocument.CreateReader(), xsltArgumentList, xmlWriter);
                        }
                        catch (Exception ex)
                        {
                            throw new XmlException(XmlException.ExMsg.TransformationFailed, "BA03", Types.ErrorSeverity.Normal, new string[] { resourceName }, ex);
                        }
                    }
                    // Assigned after the writer is disposed, so the new document is complete. If a
                    // later step throws, the in-memory document stays partly migrated while the
                    // file on disk is untouched, since SaveXmlFile runs only after the loop.
                    _xmlDocument = targetVersionedXmlDocument; // Save memory, earlier version streams don't need to stay
                }
                // Save the XDocument
                SaveXmlFile();
            }
        }

        #endregion Update

        #region Certificates

        /// <summary>
        /// Retrieves the Certificates pairs from the loaded xml data source.
        /// </summary>
        /// <returns>A CertificatePairCollection containing CertificatePair instances for all existing certificates</returns>
        public CertificatePairCollection GetCertificates()
        {
            // A missing root or certificates element yields an empty collection rather than an
            // error.
            XElement certificatesNode = _xmlDocument?.Root?.Element("certificates");

            if (certificatesNode == null)
            {
                // No certificates node could be found.
                return new CertificatePairCollection();
            }

            CertificatePairCollection certificates = new CertificatePairCollection();

            foreach (XElement certificateNode in certificatesNode.Elements("certificate"))
            {
                // Each certificate element needs adminData, clientData, creationDate and an id
                // Guid attribute; createdBy is optional and becomes null when absent. The base64
                // text is decrypted before the certificate is loaded.
                byte[] decryptedAdminData = SensitiveDataSecurity.Decrypt(Convert.FromBase64String(certificateNode.Element("adminData").Value));
                byte[] decryptedClientData = SensitiveDataSecurity.Decrypt(Convert.FromBase64String(certificateNode.Element("clientData").Value));

                // Loaded without a password. Exportable lets CreateCertificateNode export the pair
                // to PFX again, and EphemeralKeySet keeps private keys in memory instead of in a
                // key store.
                X509Certificate2 adminCertificate = new X509Certificate2(decryptedAdminData, (string)null, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.EphemeralKeySet);
                X509Certificate2 clientCertificate = new X509Certificate2(decryptedClientData, (string)null, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.EphemeralKeySet);

                certificates.Add(
                    new CertificatePair(
                        new Guid(certificateNode.Attribute("id").Value),
                        adminCertificate,
                        clientCertificate,
                        false,
                        DateTime.Parse(certificateNode.Element("creationDate").Value),
                        certificateNode.Element("createdBy")?.Value));
            }

            return certificates;
        }

        /// <summary>
        /// Updates the certificates in the loaded xml document with the values stored in a CertificatePairCollection.
        /// </summary>
        /// <param name="certificates">The CertificatePairCollection containing to update the Certificate Pairs information in the XML file.</param>
        public void UpdateCertificates(CertificatePairCollection certificates)
        {
            // Unlike GetCertificates, this requires an existing certificates element. Stored
            // entries are removed and replaced by one node per collection value, then the file is
            // saved, so the collection becomes the whole stored set.
            ClearCertificates();

            _xmlDocument.Root.Element("certificates").Add(
                from certificate in certificates
                select CreateCertificateNode(certificate.Value));

            SaveXmlFile();
        }

        private void ClearCertificates()
        {
            _xmlDocument.Root.Element("certificates").Elements("certificate").Remove();
        }

        private XElement CreateCertificateNode(CertificatePair certificate)
        {
            XElement certificateNode = new XElement("certificate");
            certificateNode.SetAttributeValue("id", certificate.ID);
            // The DateTime is written in XML date format, which GetCertificates reads back with
            // DateTime.Parse.
            certificateNode.Add(new XElement("creationDate", certificate.CreationDate));
            certificateNode.Add(new XElement("createdBy", certificate.CreatedBy));
            // Each certificate is exported as PFX without a password, then encrypted and
            // base64-encoded, which reverses the steps in GetCertificates.
            certificateNode.Add(new XElement("adminData", Convert.ToBase64String(SensitiveDataSecurity.Encrypt(certificate.AdminCertificate.Export(X509ContentType.Pfx)))));
            certificateNode.Add(new XElement("clientData", Convert.ToBase64String(SensitiveDataSecurity.Encrypt(certificate.ClientCertificate.Export(X509ContentType.Pfx)))));

            return certificateNode;
        }

        #endregion
        #region AuthenicationCertificates

        /// <summary>
        /// Retrieves the Azure Active Directory authentication certificates from the loaded xml data source.
        /// </summary>
        /// <returns>An AzureActiveDirectoryAuthenticationCertificateCollection containing all existing certificates</returns>
        public AzureActiveDirectoryAuthenticationCertificateCollection GetAzureActiveDirectoryAuthenticationCertificates()
        {
            // Looks under azureActiveDirectory/certificates, and a missing element at any level
            // yields an empty collection.
            XElement certificatesNode = _xmlDocument?.Root?.Element("azureActiveDirectory")?.Element("certificates");

            if (certificatesNode == null)
            {
                // No certificates node could be found.
                return new AzureActiveDirectoryAuthenticationCertificateCollection();
            }

            AzureActiveDirectoryAuthenticationCertificateCollection certificates = new AzureActiveDirectoryAuthenticationCertificateCollection();

            foreach (XElement certificateNode in certificatesNode.Elements("certificate"))
            {
                // Here the element text itself is the encrypted PFX in base64; there are no child
                // elements.
                byte[] decryptedData = SensitiveDataSecurity.Decrypt(Convert.FromBase64String(certificateNode.Value));

                X509Certificate2 certificate = new X509Certificate2(decryptedData, (string)null, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.EphemeralKeySet);

                certificates.Add(certificate);
            }

            return certificates;
        }

        /// <summary>
        /// Updates the Azure Active Directory authentication certificates in the loaded xml document with the values stored in the given collection.
        /// </summary>
        /// <param name="certificates">The collection containing the certificates to store in the XML file.</param>
        public void UpdateAzureActiveDirectoryAuthenticationCertificates(AzureActiveDirectoryAuthenticationCertificateCollection certificates)
        {
            // Requires both azureActiveDirectory and its certificates element. The stored set is
            // replaced by the collection's values and saved.
            ClearAzureActiveDirectoryAuthenticationCertificates();

            _xmlDocument.Root.Element("azureActiveDirectory").Element("certificates").Add(
                from certificate in certificates
                select CreateAzureActiveDirectoryAuthenticationCertificateNode(certificate.Value));

            SaveXmlFile();
        }

        private void ClearAzureActiveDirectoryAuthenticationCertificates()
        {
            _xmlDocument.Root.Element("azureActiveDirectory").Element("certificates").Elements("certificate").Remove();
        }

        private XElement CreateAzureActiveDirectoryAuthenticationCertificateNode(X509Certificate2 certificate)
        {
            XElement certificateNode = new XElement("certificate", Convert.ToBase64String(SensitiveDataSecurity.Encrypt(certificate.Export(X509ContentType.Pfx))));

            return certificateNode;
        }

        #endregion

        #region Private structures

        /// <summary>
        /// Result of TryGetLockFileData; the names stay null when the lock file could not be read.
        /// </summary>
        private struct LockInfo
        {
            public string UserName;
            public string ComputerName;
            public bool IsLockedByUnknownProcess;
        }

        #endregion Private structures
    }
}
