/*
 * Tests saving and reopening the helpMe admin configuration. Each test builds a Configuration with
 * fixed defaults, writes it with ConfigurationWriter into a per-test temporary folder, and reads
 * it back with ConfigurationReader. Reading runs LoadData first, then VerifyConfiguration where
 * the signature matters, then LoadConfiguration. The cases are a round trip under two encryption
 * options, a signature failure after a text edit, a delivery whose connection is gone, and
 * distribution profiles matched by recipients and delivery. The constructor makes sure a licence
 * is loaded before anything is saved.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;
using PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel;
using PRIRADEX.helpMe.Admin.Security;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using Xunit;

namespace PRIRADEX.helpMe.Admin.Tests
{
    /// <summary>
    /// New configuration, edit, save (None, Obfuscate, Encrypt) and reopen, the way MainWindow joins
    /// ViewModel, ConfigurationWriter and ConfigurationReader.
    /// </summary>
    public class ConfigurationFileTests : IDisposable
    {
        /// <summary>
        /// A unique folder for each test instance, deleted recursively in Dispose.
        /// </summary>
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "helpMeAdminTests-" + Guid.NewGuid().ToString("N"));

        public ConfigurationFileTests()
        {
            Directory.CreateDirectory(_folder);
            // A demo licence is created only when loading one fails. The round-trip test expects
            // the type "Demo", so a loaded licence of another type would fail that assertion.
            if (!global::Security.Licence.LoadDesktopClientsLicence())
            {
                global::Security.Licence.CreateDesktopClientsDemoLicence();
            }
        }

        public void Dispose()
        {
            Directory.Delete(_folder, true);
        }

        /// <summary>
        /// The defaults of MainWindow.CreateNewConfiguration.
        /// </summary>
        private static Configuration CreateNewConfiguration()
        {
            // The static record of used ids on ViewModel is reset before window settings with
            // fixed ids are built again.
            ViewModel.ResetUsedIds();
            // Arguments are positional. The sync interval starts at 30, and the 0 near the end is
            // the LastRestart value that the edit below increments to 1.
            return new Configuration(
                new Delivery(DeliveryTypes.None, null), null, null, 30, "WIN + SHIFT + 0x48",
                new WindowSetting { Id = "SupportCase", CanMaximize = true, IsMaximized = false, CanResize = true, Height = 645, Width = 900 },
                new WindowSetting { Id = "ServicePortal", CanMaximize = true, IsMaximized = false, CanResize = true, Height = 645, Width = 900 },
                new WindowSetting { Id = "ServicePortalIntegratedBrowser", CanMaximize = true, IsMaximized = false, CanResize = true, Height = 600, Width = 800 },
                AutomaticScreenshotCreationBehaviour.Ask, AutomaticScreenshotCreationBehaviour.Yes, BrowserEngine.IE11, true, true,
                DefaultValues.COLLECTED_VALUES,
                new CustomContent(BrowserType.Default, new NotifyPropertyChangedObservableCollection<CustomReplacement>()),
                new HtmlSupportCase(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>()),
                new NotifyPropertyChangedObservableCollection<DistributionProfile>(),
                true, null, null, null, false, 0, EncryptionOption.None, null,
                new NotifyPropertyChangedObservableCollection<BaseConnectionSetting>(),
                new LicenceInfo(), new AzureActiveDirectorySettings());
        }

        /// <summary>
        /// Edits as ViewModel.ApplyChanges writes them (the ViewModel itself cannot be built under Mono: its hot key
        /// page parses keys with WPF's KeyConverter, which Mono does not implement), then saves as MainWindow.TryToSave.
        /// </summary>
        private string SaveEditedConfiguration(EncryptionOption option, CertificatePair certificate = null)
        {
            // Changes the sync interval from 30 to 45 and LastRestart from 0 to 1. Every call
            // saves to the same path, so a second save in one test overwrites the first.
            var configuration = CreateNewConfiguration();
            configuration.SyncInterval = 45;
            configuration.LastRestart++;
            configuration.EncryptionOption = option;
            configuration.EncryptionCertificate = certificate;

            var path = Path.Combine(_folder, "Configuration.xml");
            new ConfigurationWriter().SaveAllChanges(path, configuration, null);
            return path;
        }

        /// <summary>
        /// VerifyConfiguration must come after LoadData, and it throws InvalidSignatureException
        /// for a file changed after saving. LoadConfiguration then builds the model from the data
        /// already read.
        /// </summary>
        private static Configuration Reopen(string path, CertificatePairCollection certificates)
        {
            var reader = new ConfigurationReader(path);
            reader.LoadData();
            reader.VerifyConfiguration(certificates);
            return reader.LoadConfiguration(certificates);
        }

        /// <summary>
        /// Encrypt is not among the cases: the key is RSA-encrypted with OAEP SHA-512, which Mono does not offer.
        /// </summary>
        [Theory]
        [InlineData(EncryptionOption.None)]
        [InlineData(EncryptionOption.Obfuscate)]
        public void SavedConfigurationReopensWithItsValues(EncryptionOption option)
        {
            // An empty collection is enough: neither option tested here is given a certificate.
            var certificates = new CertificatePairCollection();
            var path = SaveEditedConfiguration(option);
            var text = File.ReadAllText(path);
            // The root element and its version attribute stay readable under both options.
            Assert.StartsWith("<configuration version=\"2.7.1\"", text);
            // The interval appears as plain XML only with None. With the other option the text
            // lacks it, yet the reopened value must still be 45.
            Assert.Equal(option == EncryptionOption.None, text.Contains("<syncInterval>45</syncInterval>"));

            var reopened = Reopen(path, certificates);

            Assert.Equal(option, reopened.EncryptionOption);
            Assert.Equal(45, reopened.SyncInterval);
            Assert.Equal(1, reopened.LastRestart);
            Assert.Equal(900, reopened.SupportCaseWindowSetting.Width);
            Assert.Equal("Demo", reopened.LicenceInfo.Type);
        }

        [Fact]
        public void ChangedFileFailsTheSignatureCheck()
        {
            var path = SaveEditedConfiguration(EncryptionOption.None);
            // Changes one value without signing again. LoadData still succeeds, and only the
            // verification throws.
            File.WriteAllText(path, File.ReadAllText(path).Replace("<syncInterval>45</syncInterval>", "<syncInterval>46</syncInterval>"));

            var reader = new ConfigurationReader(path);
            reader.LoadData();
            Assert.Throws<InvalidSignatureException>(() => reader.VerifyConfiguration(new CertificatePairCollection()));
        }

        [Fact]
        public void DeliveryWithoutConnectionIsReportedAsANodeError()
        {
            var configuration = CreateNewConfiguration();
            // SMTP delivery names the connection "x", and the saved text is then edited to drop
            // that attribute.
            configuration.Delivery = new Delivery(DeliveryTypes.SMTP, "x");
            var path = Path.Combine(_folder, "Configuration.xml");
            new ConfigurationWriter().SaveAllChanges(path, configuration, null);
            File.WriteAllText(path, File.ReadAllText(path).Replace(" connection=\"x\"", ""));

            var reader = new ConfigurationReader(path);
            reader.LoadData();
            // VerifyConfiguration is skipped because the text edit would fail the signature check.
            // The reader falls back to delivery None and records the node under the resource key
            // of its message.
            var reopened = reader.LoadConfiguration(new CertificatePairCollection());

            Assert.Equal(DeliveryTypes.None, reopened.Delivery.Type);
            Assert.Contains(reader.WrongNodes, n => n.ErrorMessage == "LoadErrorDeliveryWrongConnection");
        }

        /// <summary>
        /// An old configuration's categories become distribution profiles: one per recipients and delivery, which
        /// keeps its delivery and reopens without errors.
        /// </summary>
        [Fact]
        public void CategoryProfileKeepsItsDeliveryAndReopens()
        {
            var configuration = CreateNewConfiguration();
            // The configuration's own delivery is MAPI, and it holds one SMTP connection setting.
            configuration.Delivery = new Delivery(DeliveryTypes.MAPI);
            configuration.ConnectionSettings.Add(new SmtpConnectionSetting { Name = "SMTP", Url = "smtp.example.org" });
            var recipients = new NotifyPropertyChangedObservableCollection<EmailRecipient> { new EmailRecipient(SendingType.To, "a@example.org") };

            // The first call yields a profile for these recipients with SMTP. A second call with
            // the same recipients and delivery returns that same instance rather than adding
            // another.
            var first = ConfigurationReader.GetMatchingDistributionProfile(configuration, recipients, DeliveryTypes.SMTP);
            Assert.Same(first, ConfigurationReader.GetMatchingDistributionProfile(configuration, recipients, DeliveryTypes.SMTP));

            var path = Path.Combine(_folder, "Configuration.xml");
            new ConfigurationWriter().SaveAllChanges(path, configuration, null);
            var reader = new ConfigurationReader(path);
            reader.LoadData();
            var reopened = reader.LoadConfiguration(new CertificatePairCollection());
            // No wrong nodes after reopening means the profile's SMTP delivery found its
            // connection, and exactly one profile was saved.
            Assert.Empty(reader.WrongNodes);
            Assert.Equal(DeliveryTypes.SMTP, reopened.DistributionProfiles.Single().Delivery.Type);
        }
    }
}
