/*
 * Creates and loads RSA X.509 certificates. GenerateSelfSignedRSACertificate makes a self-signed
 * CA certificate. GenerateSignedRSACertificate uses that certificate to issue a child certificate
 * that holds its own private key. Both methods use 4096-bit keys, SHA-512 and PSS padding.
 * Certificates loaded from .p12 files keep exportable keys in memory, and the extension method
 * exports a certificate, encrypts it through SensitiveDataSecurity and Base64-encodes it.
 */
using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using global::Security;

namespace PRIRADEX.helpMe.Admin.Security
{
    public class CertificateSecurity
    {
        public const string CERTIFICATE_FILE_EXTENSION = "p12";
        public const string CERTIFICATE_WITH_PUBLIC_KEY_ONLY_FILE_EXTENSION = "cer";

        public const int INCORRECT_PASSWORD_RESULT = -2147024810;

        private const int RsaKeySize = 4096;
        private const string SUBJECT_NAME_PREFIX = "CN=";
        private static readonly RSASignaturePadding RsaPadding = RSASignaturePadding.Pss;
        private static readonly HashAlgorithmName HashAlgorithm = HashAlgorithmName.SHA512;

        public static X509Certificate2 GenerateSelfSignedRSACertificate(string subjectName)
        {
            using (RSA rsaServer = RSA.Create(RsaKeySize))
            {
                // Adds the common-name prefix only when it is missing, so "Server" becomes
                // "CN=Server" and "CN=Server" stays unchanged.
                if (!subjectName.StartsWith(SUBJECT_NAME_PREFIX))
                    subjectName = SUBJECT_NAME_PREFIX + subjectName;

                CertificateRequest request = new CertificateRequest(subjectName, rsaServer, HashAlgorithm, RsaPadding);
                // The subject key identifier is needed here: GenerateSignedRSACertificate reads it
                // from this certificate to build the child's authority key identifier.
                request.CertificateExtensions.Add(new X509SubjectKeyIdentifierExtension(request.PublicKey, critical: false));
                request.CertificateExtensions.Add(new X509BasicConstraintsExtension(certificateAuthority: true, hasPathLengthConstraint: false, pathLengthConstraint: 0, critical: false));
                request.CertificateExtensions.Add(new X509KeyUsageExtension(X509KeyUsageFlags.KeyCertSign | X509KeyUsageFlags.DigitalSignature, critical: false));
                request.CertificateExtensions.Add(new X509EnhancedKeyUsageExtension(new OidCollection { new Oid("1.3.6.1.5.5.7.3.1") }, false));
                // Validity starts one day before now and runs 100 years ahead; child certificates
                // copy this window.
                return request.CreateSelfSigned(DateTimeOffset.Now.AddDays(-1), DateTimeOffset.Now.AddYears(100));
            }
        }

        public static X509Certificate2 GenerateSignedRSACertificate(string subjectName, X509Certificate2 signingCertificate)
        {
            using (RSA rsa = RSA.Create(RsaKeySize))
            {
                if (!subjectName.StartsWith(SUBJECT_NAME_PREFIX))
                    subjectName = SUBJECT_NAME_PREFIX + subjectName;

                CertificateRequest request = new CertificateRequest(subjectName, rsa, HashAlgorithm, RsaPadding);
                request.CertificateExtensions.Add(new X509BasicConstraintsExtension(certificateAuthority: false, hasPathLengthConstraint: false, pathLengthConstraint: 0, critical: false));
                request.CertificateExtensions.Add(new X509KeyUsageExtension(X509KeyUsageFlags.KeyEncipherment | X509KeyUsageFlags.DigitalSignature, critical: false));

                // This indexer lookup requires the signing certificate to carry a subject key
                // identifier extension, which GenerateSelfSignedRSACertificate adds.
                byte[] subjectKeyIdentifier = signingCertificate.Extensions["2.5.29.14"].RawData;
                // Skips the two-byte octet-string tag and length; for a 22-byte raw value (04 14
                // plus 20 key bytes) the segment covers 20 bytes.
                ArraySegment<byte> skiOctetString = new ArraySegment<byte>(subjectKeyIdentifier, 2, subjectKeyIdentifier.Length - 2);
                // Four header bytes plus the key bytes, so a 20-byte identifier gives a 24-byte
                // array.
                byte[] authorityKeyIdentifier = new byte[skiOctetString.Count + 4];

                authorityKeyIdentifier[0] = 0x30; // Sequence
                // The hard-coded lengths 22 and 20 hold only when the issuer's key identifier is
                // exactly 20 bytes, the size X509SubjectKeyIdentifierExtension produces from a
                // public key by default.
                authorityKeyIdentifier[1] = 0x16; // Length (22)
                authorityKeyIdentifier[2] = 0x80; // Tag (context-specific, primitive)
                authorityKeyIdentifier[3] = 0x14; // Length (20)
                skiOctetString.ToArray().CopyTo(authorityKeyIdentifier, 4);

                request.CertificateExtensions.Add(new X509Extension("2.5.29.35", authorityKeyIdentifier, false));
                request.CertificateExtensions.Add(new X509EnhancedKeyUsageExtension(new OidCollection { new Oid("1.3.6.1.5.5.7.3.2") }, false));
                request.CertificateExtensions.Add(new X509SubjectKeyIdentifierExtension(request.PublicKey, critical: false));

                // The child gets the issuer's exact validity window, so it cannot outlive its
                // issuer.
                DateTimeOffset notBefore = new DateTimeOffset(signingCertificate.NotBefore);
                DateTimeOffset notAfter = new DateTimeOffset(signingCertificate.NotAfter);

                // A new GUID gives a random 16-byte serial number. The certificate returned by
                // Create carries no private key, so it is disposed once a copy with the key has
                // been made.
                using (X509Certificate2 certificate = request.Create(signingCertificate, notBefore, notAfter, Guid.NewGuid().ToByteArray()))
                {
                    return certificate.CopyWithPrivateKey(rsa);
                }
            }
        }

        public static X509Certificate2 LoadCertificateFromFile(string filePath, string password)
        {
            // Exportable lets the key be exported again as PKCS#12. EphemeralKeySet keeps it in
            // memory instead of a key store. A wrong password makes the constructor throw a
            // CryptographicException.
            return new X509Certificate2(File.ReadAllBytes(filePath), password, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.EphemeralKeySet);
        }
    }

    internal static class CertificateSecurityExtensions
    {
        internal static string ToEncryptedBase64String(this X509Certificate2 certificate, bool withPrivateKey)
        {
            // Without the private key only the public DER certificate (.cer content) is exported;
            // with it, a PKCS#12 blob is exported.
            return Convert.ToBase64String(SensitiveDataSecurity.Encrypt(certificate.Export(withPrivateKey ? X509ContentType.Pkcs12 : X509ContentType.Cert)));
        }
    }
}
