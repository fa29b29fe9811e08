/*
 * Tests the signed skin file format. The embedded default skin is written to a per-test temporary
 * folder. The trailing signature is cut off to get a package that System.IO.Packaging can open,
 * and the XML definition part is then read from it. The tests cover verifying the shipped skin,
 * signing again after a part is added, refusing altered or package-less files, and parsing and
 * ordering skin file versions. xUnit builds a new instance for each test, so each test gets its
 * own folder, which Dispose deletes.
 */
using System;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Xml.Linq;
using PRIRADEX.aws.SkinDesigner.Skin;
using PRIRADEX.aws.SkinDesigner.Skin.Versioning;
using Xunit;

namespace PRIRADEX.aws.SkinDesigner.Tests
{
    /// <summary>
    /// The skin file format: a package followed by a 128-byte signature. SkinData itself needs WPF (PresentationCore),
    /// which Mono lacks, so these tests go through Signature and the package the way SkinData does.
    /// </summary>
    public class SkinFileTests : IDisposable
    {
        /// <summary>
        /// The GUID in "N" format is 32 hex digits without hyphens, so every instance gets a folder
        /// name of its own.
        /// </summary>
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "skin-tests-" + Guid.NewGuid().ToString("N"));

        public SkinFileTests() => Directory.CreateDirectory(_folder);

        /// <summary>
        /// The recursive delete also removes every copy that WithoutSignature wrote.
        /// </summary>
        public void Dispose() => Directory.Delete(_folder, true);

        private string WriteDefaultSkin()
        {
            var path = Path.Combine(_folder, "default.iacskin");
            File.WriteAllBytes(path, Properties.Resources.PRIRADEX_aws_Client_default);
            return path;
        }

        /// <summary>
        /// Copies all but the last SIGNATURE_LENGTH bytes to a new, randomly named file and leaves
        /// the input unchanged. A file of n bytes yields n minus SIGNATURE_LENGTH bytes. If the
        /// input is shorter than that, Take gets a negative count and the copy is empty.
        /// </summary>
        private string WithoutSignature(string skinPath)
        {
            var bytes = File.ReadAllBytes(skinPath);
            var packagePath = Path.Combine(_folder, Guid.NewGuid().ToString("N") + ".iacskin");
            File.WriteAllBytes(packagePath, bytes.Take(bytes.Length - Signature.SIGNATURE_LENGTH).ToArray());
            return packagePath;
        }

        /// <summary>
        /// Opens the package read-only and loads the part "PRIRADEX.aws.Client.Skin.xml".
        /// CreatePartUri turns the name into the absolute part URI "/PRIRADEX.aws.Client.Skin.xml",
        /// and GetPart throws if that part is absent. The stream and the package are disposed once
        /// the XML is loaded.
        /// </summary>
        private static XDocument ReadDefinition(string packagePath)
        {
            using var package = Package.Open(packagePath, FileMode.Open, FileAccess.Read);
            var part = package.GetPart(PackUriHelper.CreatePartUri(new Uri("PRIRADEX.aws.Client.Skin.xml", UriKind.Relative)));
            using var stream = part.GetStream();
            return XDocument.Load(stream);
        }

        [Fact]
        public void DefaultSkin_IsSignedAndAtTheLatestVersion()
        {
            var skinPath = WriteDefaultSkin();

            // Verification runs on the signed file, while reading needs the stripped copy, because
            // the appended signature bytes are not part of the package.
            Assert.True(Signature.VerifyFile(skinPath));
            var definition = ReadDefinition(WithoutSignature(skinPath));
            // The cast yields null if the version attribute is missing.
            var version = new SkinFileVersion((string)definition.Root.Attribute("version"));
            Assert.Equal(VersionComparison.Equal, version.CompareTo(SkinFileVersion.LatestVersion()));
            // The editor page looks these tray icons up by key.
            var iconIds = definition.Root.Element("staticResources").Element("icons").Elements("icon").Select(i => (string)i.Attribute("id")).ToList();
            Assert.Contains("DefaultTrayIcon", iconIds);
            Assert.Contains("ActiveRemarksTrayIcon", iconIds);
            Assert.Contains("SilentTrayIcon", iconIds);
        }

        [Fact]
        public void ChangedPackage_SignedOnSave_VerifiesAfterReopen()
        {
            // The signature is stripped first so the package can be opened for writing.
            var packagePath = WithoutSignature(WriteDefaultSkin());
            // The using block closes the package before SignFile runs, so the new part is on disk
            // when the file is signed.
            using (var package = Package.Open(packagePath, FileMode.Open, FileAccess.ReadWrite))
            {
                // The part is created with an empty content type and maximum compression.
                var part = package.CreatePart(PackUriHelper.CreatePartUri(new Uri("img/Added.png", UriKind.Relative)), string.Empty, CompressionOption.Maximum);
                using var stream = part.GetStream();
                stream.Write(new byte[] { 1, 2, 3 }, 0, 3);
            }

            Signature.SignFile(packagePath);

            Assert.True(Signature.VerifyFile(packagePath));
            // Signing appends exactly SIGNATURE_LENGTH bytes, so stripping the signed file
            // shortens it by that amount.
            Assert.Equal(Signature.SIGNATURE_LENGTH, new FileInfo(packagePath).Length - new FileInfo(WithoutSignature(packagePath)).Length);
            using var reopened = Package.Open(WithoutSignature(packagePath), FileMode.Open, FileAccess.Read);
            Assert.True(reopened.PartExists(PackUriHelper.CreatePartUri(new Uri("img/Added.png", UriKind.Relative))));
        }

        [Fact]
        public void TamperedOrUnsignedSkin_IsRefused()
        {
            var skinPath = WriteDefaultSkin();
            var bytes = File.ReadAllBytes(skinPath);

            var tamperedContent = (byte[])bytes.Clone();
            // Flips every bit of byte 100, which lies inside the package content, so the stored
            // signature no longer matches.
            tamperedContent[100] ^= 0xFF;
            File.WriteAllBytes(skinPath, tamperedContent);
            Assert.False(Signature.VerifyFile(skinPath));

            // A file exactly one signature long, with no package before it, must also be refused.
            File.WriteAllBytes(skinPath, new byte[Signature.SIGNATURE_LENGTH]);
            Assert.False(Signature.VerifyFile(skinPath));
        }

        [Fact]
        public void SkinFileVersion_ComparesAndFlagsSkinsBefore14()
        {
            var latest = SkinFileVersion.LatestVersion();

            Assert.Equal(VersionComparison.LessThan, new SkinFileVersion("1.6.0.8").CompareTo(latest));
            Assert.Equal(VersionComparison.GreaterThan, new SkinFileVersion("1.7.1.0").CompareTo(latest));
            Assert.Equal(VersionComparison.GreaterThan, new SkinFileVersion("2.0.0.0").CompareTo(latest));
            Assert.True(new SkinFileVersion("1.3.0.5").IsFooterPossiblyInBackground());
            Assert.False(new SkinFileVersion("1.5.0.7").IsFooterPossiblyInBackground());
            Assert.Throws<ArgumentException>(() => new SkinFileVersion("1.7"));
        }
    }
}
