using System;
using System.IO;
using System.Security.Cryptography;

namespace PRIRADEX.aws.SkinDesigner.Skin
{
    /// <summary>
    /// Signs skin files and checks their signature: an RSA-1024 signature (SHA-256, PKCS#1 v1.5, 128 bytes) of the
    /// package bytes, appended after the package. The client that reads skins is not part of these sources, so the
    /// key pair below is the project's own.
    /// </summary>
    public class Signature
    {
        public const int SIGNATURE_LENGTH = 128;

        private const string KEY_XML = 
            "<RSAKeyValue>" +
            "<Modulus>wUkhxPwEt9H+LxsgkleB3Tqxr4tfQdblgt+YTsgIK8BUbpUZdXRA5T6wAEL5OC1Y2mZ3BZQqXFD2o/1U5HmtOKJdPaqDNQy0U+wRJg/K5EbDyKCpPt/zmVpgd7j34Ly1Y0UqPvIjNXwKF1mSzv0QsQKrxK/AL3L5JTpNp6a0t1E=</Modulus>" +
            "<Exponent>AQAB</Exponent>" +
            "<P>+3ZWcqQC6KM7HbkHgl+nEzcKeKROmfOGHxpqgwKBRA8emc5W+gglZYxpXtoZIuLCw38Q3xwUYqhicCUx3n0nTw==</P>" +
            "<Q>xMYKPM5TJexXugck9AN3HMFvYNglTaWv18+xXuDdqsG3dagbngg4jf+OVVVqROyfHKXWtbuZvIlaRAc5ilKPXw==</Q>" +
            "<DP>7ta0P0jmdl3rnUyMBFmj0A1cRcAR5Am4Xzxw5CRx8NnHf+DLHcq08mHOB0hxzX/B63t549/AwQAcF1ZMqn0G4w==</DP>" +
            "<DQ>joTNp2rc6Eu84l0IU8AqxmYH8IG8yvdlXA7u7cQ6aNHzucDvd8+GfrqI8Z9y38buG0a2M1xUJizpdvown9HaSw==</DQ>" +
            "<InverseQ>U46COLaPQ7Qzs31GhwlE0M8YNf25jB6C4YW+EsVOeWeuzU0WPFmYNFNzx9dZRM7MmLnpIOwZ4O38B7VqFXaxGg==</InverseQ>" +
            "<D>qPsW2vC57ztXzjcZMtfuYUt/LMncbeNCpDh3H+khu55aMpOHvnf0hHdZx+DFoaeDlu0eAXKX1j2yY4yHO3hlRyZLNOcKyOnHmEX6xTyozTYAaM8ZCho2a835HDHda95lgk8A8heNgYGDQoeFV/8VKeo1nfh4bRihrXAWfmReYUE=</D>" +
            "</RSAKeyValue>";

        /// <summary>
        /// Appends the signature of the file's current content to the file.
        /// </summary>
        public static void SignFile(string filePath)
        {
            byte[] data = File.ReadAllBytes(filePath);
            byte[] signature;
            using (var rsa = CreateProvider())
            {
                signature = rsa.SignData(data, CryptoConfig.MapNameToOID("SHA256"));
            }

            using (var stream = new FileStream(filePath, FileMode.Append, FileAccess.Write))
            {
                stream.Write(signature, 0, signature.Length);
            }
        }

        /// <summary>
        /// True when the last 128 bytes of the file are a valid signature of the bytes before them.
        /// </summary>
        public static bool VerifyFile(string filePath)
        {
            byte[] file = File.ReadAllBytes(filePath);
            if (file.Length <= SIGNATURE_LENGTH)
            {
                return false;
            }

            byte[] data = new byte[file.Length - SIGNATURE_LENGTH];
            byte[] signature = new byte[SIGNATURE_LENGTH];
            Buffer.BlockCopy(file, 0, data, 0, data.Length);
            Buffer.BlockCopy(file, data.Length, signature, 0, SIGNATURE_LENGTH);

            using (var rsa = CreateProvider())
            {
                return rsa.VerifyData(data, CryptoConfig.MapNameToOID("SHA256"), signature);
            }
        }

        private static RSACryptoServiceProvider CreateProvider()
        {
            var rsa = new RSACryptoServiceProvider(1024) { PersistKeyInCsp = false };
            rsa.FromXmlString(KEY_XML);
            return rsa;
        }
    }
}
