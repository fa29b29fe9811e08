using System.Security.Cryptography;
using PRIRADEX.helpMe.Admin.Data.Configuration;
using PRIRADEX.helpMe.Admin.Security;
using Xunit;

namespace PRIRADEX.helpMe.Admin.Tests
{
    public class PasswordEncryptionTests
    {
        [Fact]
        public void PlainTextIsRejectedOnDecryption()
        {
            Assert.Throws<CryptographicException>(() => PasswordEncryption.Decrypt("secret"));
            Assert.Throws<CryptographicException>(() => PasswordEncryption.Decrypt("c2VjcmV0c2VjcmV0c2VjcmV0c2VjcmV0c2VjcmV0"));
        }

        /// <summary>
        /// The password dialogs compare the encrypted password with its encrypted confirmation.
        /// </summary>
        [Fact]
        public void EqualPasswordsGiveEqualTexts()
        {
            Assert.Equal(PasswordEncryption.Encrypt("secret"), PasswordEncryption.Encrypt("secret"));
            Assert.NotEqual(PasswordEncryption.Encrypt("secret"), PasswordEncryption.Encrypt("secreT"));
        }

        /// <summary>
        /// The upgrade stylesheets' helper strips repeated encryptions by decrypting until decryption fails.
        /// </summary>
        [Fact]
        public void RepeatedEncryptionIsReducedToOne()
        {
            var twice = PasswordEncryption.Encrypt(PasswordEncryption.Encrypt("secret"));

            var once = new ConfigurationXmlTransformationHelper().RemoveMultiplePasswordEncryptions(twice);

            Assert.Equal("secret", PasswordEncryption.Decrypt(once));
        }
    }
}
