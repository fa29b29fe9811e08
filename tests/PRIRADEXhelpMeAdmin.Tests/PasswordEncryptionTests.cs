using PRIRADEX.helpMe.Admin.Data.Configuration;
using PRIRADEX.helpMe.Admin.Security;
using Xunit;

namespace PRIRADEX.helpMe.Admin.Tests
{
    public class PasswordEncryptionTests
    {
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
