/*
 * Tests the XML data store in the program's base directory. The first test removes the data file,
 * its backup and its lock file. It then opens the store through DataSource with one handler per
 * failure kind; only the unavailable handler may run, and it creates the store. It goes on to
 * check the backup's version, the lock file's contents, the refusal of a second provider while the
 * lock exists, the saving of a certificate, and the removal of the lock on Close. The second test
 * breaks the data file and restores it from its backup history. Both tests use the same files in
 * the same folder.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using PRIRADEX.helpMe.Admin.Data;
using PRIRADEX.helpMe.Admin.Data.Xml;
using PRIRADEX.helpMe.Admin.Models;
using Xunit;

namespace PRIRADEX.helpMe.Admin.Tests
{
    /// <summary>
    /// The data store Data.xml in the program folder (no Data_XmlFileLocation set), as MainWindow.OpenDataSource
    /// opens it: created from the embedded Blank.xml, locked with the ~ file, backed up to .bak, certificates kept.
    /// </summary>
    public class DataStoreTests
    {
        /// <summary>
        /// Trailing separators are trimmed from the base directory before the three paths are built
        /// from it.
        /// </summary>
        private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('\\', '/');
        private static readonly string DataFile = Path.Combine(Folder, "Data.xml");
        private static readonly string LockFile = Path.Combine(Folder, "~Data.xml");

        [Fact]
        public void StoreIsCreatedLockedAndKeepsCertificates()
        {
            // File.Delete does nothing for a missing file, so the test starts without a store
            // whatever earlier runs left.
            foreach (var file in new[] { DataFile, DataFile + ".bak", LockFile }) File.Delete(file);

            var unavailableCalls = 0;
            var dataSource = DataSource.GetDataSource(Provider.ProviderType.Xml);
            // Handlers come in the order unavailable, locked, corrupt, obsolete, inaccessible. All
            // but the first throw, so any other state fails the test. The first creates the store
            // and counts its calls.
            var opened = dataSource.Open(
                e => { unavailableCalls++; Assert.False(e.IsDataSourceExpected); e.DataSource.Create(); },
                e => throw new Exception("locked"),
                e => throw new Exception("corrupt"),
                e => throw new Exception("obsolete"),
                e => throw new Exception("inaccessible"),
                false);

            Assert.True(opened);
            Assert.Equal(1, unavailableCalls);
            // The .bak file holds a document of version 1.0, which shows that a backup was written
            // while opening.
            Assert.Equal("1.0", XDocument.Parse(File.ReadAllText(DataFile + ".bak")).Root.Attribute("version").Value);
            Assert.True(File.Exists(LockFile));
            // The second line of the lock file holds the machine name. A new provider is then
            // refused with FileLockedByAdminProcess, and parameter 1 carries that same name.
            Assert.Equal(Environment.MachineName, File.ReadAllLines(LockFile)[1]);

            var locked = Assert.Throws<PRIRADEX.helpMe.Admin.Data.Exceptions.XmlException>(() => new XmlDataProvider().Initialize());
            Assert.Equal(PRIRADEX.helpMe.Admin.Data.Exceptions.XmlException.ExMsg.FileLockedByAdminProcess, locked.MessageID);
            Assert.Equal(Environment.MachineName, locked.MessageParameters[1]);

            var pair = TestCertificates.CreatePair();
            // The pair is saved through the current provider, the one opened above.
            new CertificatePairCollection { pair }.Save(Provider.GetCurrentProvider());
            // Close releases the store and deletes the lock file.
            dataSource.Close();
            Assert.False(File.Exists(LockFile));

            // Reading the certificates back (GetCertificates) imports the stored password-less PFX, which Mono's
            // PKCS#12 import refuses; the stored entry is checked in the file instead.
            var stored = XDocument.Load(DataFile).Root.Element("certificates").Elements("certificate").Single();
            // The stored entry is keyed by the pair's ID and has non-empty clientData.
            Assert.Equal(pair.ID.ToString(), stored.Attribute("id").Value);
            Assert.NotEmpty(stored.Element("clientData").Value);
        }

        [Fact]
        public void CorruptStoreIsReportedWithItsBackup()
        {
            // Makes sure a valid store exists by reusing it or creating it. Resources are released
            // before the file is overwritten.
            var provider = new XmlDataProvider();
            if (provider.Exists())
            {
                provider.Initialize();
            }
            else
            {
                provider.Create();
            }
            provider.ReleaseResources();
            // Truncated XML whose elements are never closed.
            File.WriteAllText(DataFile, "<data version=\"1.0\"><certificates>");

            var corrupt = new XmlDataProvider();
            // Loading the broken file throws with XmlLoadException as the message ID.
            var ex = Assert.Throws<PRIRADEX.helpMe.Admin.Data.Exceptions.XmlException>(() => corrupt.Initialize());
            corrupt.ReleaseResources();
            Assert.Equal(PRIRADEX.helpMe.Admin.Data.Exceptions.XmlException.ExMsg.XmlLoadException, ex.MessageID);

            // The history must hold a single entry. Restoring it brings back a document whose root
            // version is 1.0.
            var backup = (XmlDataSourceBackup)corrupt.GetBackupHistory().Single();
            corrupt.Restore(backup);
            corrupt.ReleaseResources();
            Assert.Equal("1.0", XDocument.Load(DataFile).Root.Attribute("version").Value);
        }
    }
}
