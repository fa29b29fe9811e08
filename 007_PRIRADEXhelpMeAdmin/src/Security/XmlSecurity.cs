using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Linq;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Security
{
    /// <summary>
    /// Signs, obfuscates and encrypts the configuration file.
    /// Layout: the root element keeps its attributes (version; with Encrypt also key = the AES key RSA-encrypted with the
    /// client certificate, and certificate = the pair's id). With Obfuscate or Encrypt its content is replaced by one
    /// encryptedData element (base64 of IV and AES cipher text of the gzipped content). The last child, signature, holds
    /// base64 of the SHA-512 hash of the document without the signature (serialized without formatting), RSA-signed with
    /// the admin certificate when the file is encrypted for a certificate pair.
    /// </summary>
    public static class XmlSecurity
    {
        private const string ENCRYPTED_DATA = "encryptedData";
        private const string SIGNATURE = "signature";
        private const string KEY_ATTRIBUTE = "key";
        private const string CERTIFICATE_ATTRIBUTE = "certificate";
        private const int IV_LENGTH = 16;

        private static readonly byte[] OBFUSCATION_SALT =
        {
            0x3a, 0x91, 0x0c, 0xe4, 0x57, 0x2b, 0xd8, 0x66, 0x1f, 0xa0, 0x73, 0xc5, 0x09, 0xbe, 0x44, 0x82
        };

        private const string OBFUSCATION_PASSPHRASE = "PRIRADEX.helpMe.Configuration";

        /// <summary>
        /// Obfuscates the content of the root element with a key derived from the given passphrase (or the built-in one).
        /// </summary>
        public static byte[] EncryptXml(XDocument document, string key = null)
        {
            return EncryptXml(document, Encryption.GetKey(key ?? OBFUSCATION_PASSPHRASE, OBFUSCATION_SALT), true);
        }

        /// <summary>
        /// Encrypts the content of the root element with the given AES key: IV followed by the cipher text.
        /// </summary>
        public static byte[] EncryptXml(XDocument document, byte[] aesKey, bool withCompression)
        {
            try
            {
                var content = string.Concat(document.Root.Nodes().Select(node => node.ToString(SaveOptions.DisableFormatting)));
                var iv = Encryption.GenerateIV();
                var cipherText = Convert.FromBase64String(Encryption.Encrypt(content, aesKey, iv, withCompression));
                return iv.Concat(cipherText).ToArray();
            }
            catch (Exception ex)
            {
                throw new CryptographicException(Resources.ExceptionEncryptXmlFailed, ex);
            }
        }

        /// <summary>
        /// The text of the file: the document, its content replaced by the encrypted bytes where given, and the signature.
        /// </summary>
        public static string GenerateSignedXmlString(XDocument document, byte[] encryptedBytes, CertificatePair certificate = null)
        {
            var signed = new XDocument(document);
            if (encryptedBytes != null)
            {
                signed.Root.RemoveNodes();
                signed.Root.Add(new XElement(ENCRYPTED_DATA, Convert.ToBase64String(encryptedBytes)));
            }

            var data = GetSignedData(XDocument.Parse(signed.ToString()));
            byte[] signature;
            if (certificate != null)
            {
                using (var rsa = certificate.AdminCertificate.GetRSAPrivateKey())
                {
                    signature = rsa.SignData(data, HashAlgorithmName.SHA512, RSASignaturePadding.Pkcs1);
                }
            }
            else
            {
                using (var sha = SHA512.Create())
                {
                    signature = sha.ComputeHash(data);
                }
            }

            signed.Root.Add(new XElement(SIGNATURE, Convert.ToBase64String(signature)));
            return signed.ToString();
        }

        /// <summary>
        /// Checks the signature of the file text; throws InvalidSignatureException when it is missing or does not fit.
        /// </summary>
        public static void VerifyXml(string xml, CertificatePairCollection certificates)
        {
            XDocument document;
            try
            {
                document = XDocument.Parse(xml);
            }
            catch (Exception ex)
            {
                throw new InvalidSignatureException(Resources.ExceptionInvalidSignature, "5A10", ex);
            }

            var signatureElement = document.Root?.Element(SIGNATURE);
            if (signatureElement == null)
            {
                throw new InvalidSignatureException(Resources.ExceptionInvalidSignature, "5A11");
            }

            bool isValid;
            try
            {
                var signature = Convert.FromBase64String(signatureElement.Value);
                signatureElement.Remove();
                var data = GetSignedData(document);

                var certificateId = document.Root.Attribute(CERTIFICATE_ATTRIBUTE)?.Value;
                if (certificateId != null)
                {
                    var pair = FindCertificatePair(certificates, certificateId);
                    using (var rsa = pair.AdminCertificate.GetRSAPublicKey())
                    {
                        isValid = rsa.VerifyData(data, signature, HashAlgorithmName.SHA512, RSASignaturePadding.Pkcs1);
                    }
                }
                else
                {
                    using (var sha = SHA512.Create())
                    {
                        isValid = sha.ComputeHash(data).SequenceEqual(signature);
                    }
                }
            }
            catch (InvalidSignatureException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new InvalidSignatureException(Resources.ExceptionInvalidSignature, "5A12", ex);
            }

            if (!isValid)
            {
                throw new InvalidSignatureException(Resources.ExceptionInvalidSignature, "5A13");
            }
        }

        /// <summary>
        /// Removes the signature and, where the content is encrypted, puts the plain content back; returns how the file was protected.
        /// </summary>
        public static EncryptionOption DecryptXmlIfNecessary(XDocument document, CertificatePairCollection certificates)
        {
            var root = document.Root;
            root.Elements(SIGNATURE).Remove();

            var encryptedData = root.Element(ENCRYPTED_DATA);
            if (encryptedData == null)
            {
                return EncryptionOption.None;
            }

            var data = Convert.FromBase64String(encryptedData.Value.Trim());
            var keyAttribute = root.Attribute(KEY_ATTRIBUTE);
            var option = keyAttribute == null ? EncryptionOption.Obfuscate : EncryptionOption.Encrypt;

            byte[] aesKey;
            if (option == EncryptionOption.Encrypt)
            {
                var pair = FindCertificatePair(certificates, root.Attribute(CERTIFICATE_ATTRIBUTE)?.Value);
                aesKey = pair.ClientCertificate.RSADecrypt(Convert.FromBase64String(keyAttribute.Value));
                keyAttribute.Remove();
                root.Attribute(CERTIFICATE_ATTRIBUTE)?.Remove();
            }
            else
            {
                aesKey = Encryption.GetKey(OBFUSCATION_PASSPHRASE, OBFUSCATION_SALT);
            }

            var iv = data.Take(IV_LENGTH).ToArray();
            var content = Encryption.Decrypt(Convert.ToBase64String(data.Skip(IV_LENGTH).ToArray()), aesKey, iv, true);

            encryptedData.Remove();
            root.Add(XElement.Parse("<content>" + content + "</content>").Nodes());
            return option;
        }

        private static byte[] GetSignedData(XDocument document)
        {
            return Encoding.UTF8.GetBytes(document.Root.ToString(SaveOptions.DisableFormatting));
        }

        private static CertificatePair FindCertificatePair(CertificatePairCollection certificates, string certificateId)
        {
            if (certificateId == null || certificates == null || !Guid.TryParse(certificateId, out var id) || !certificates.TryGetValue(id, out var pair))
            {
                throw new InvalidSignatureException(Resources.ExceptionInvalidSignature, "5A14");
            }

            return pair;
        }
    }
}
