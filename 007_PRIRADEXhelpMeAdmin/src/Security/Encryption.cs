/*
 * Provides AES helpers that turn strings into Base64 ciphertext and back, with optional GZip
 * compression before encryption. Also provides random key and IV generation, PBKDF2 key derivation
 * and Base64 SHA hashes. The string Encrypt and Decrypt overloads are mirror images: UTF-8, then
 * optional GZip, then AES, then Base64 on the way in, and the reverse on the way out. Both callers
 * must use the same key, IV and compression flag.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Security.Cryptography;
using System.Text;

namespace PRIRADEX.helpMe.Admin.Security
{
    internal class Encryption
    {
        private const int KEY_SIZE = 256;

        /// <summary>
        /// AES has a 128-bit block, so the IV is 16 random bytes.
        /// </summary>
        internal static byte[] GenerateIV()
        {
            AesManaged aes = new AesManaged();

            aes.GenerateIV();

            return aes.IV;
        }

        /// <summary>
        /// AesManaged's default key size is 256 bits, so the key is 32 random bytes.
        /// </summary>
        internal static byte[] GenerateAesKey()
        {
            AesManaged aes = new AesManaged();

            aes.GenerateKey();

            return aes.Key;
        }

        internal static string CreateSha1Hash(string data)
        {
            using (SHA1CryptoServiceProvider cryptoTransformSHA1 = new SHA1CryptoServiceProvider())
            {
                // Hashes the UTF-16LE bytes of the string, so the result differs from a hash of
                // the UTF-8 bytes of the same text. A SHA-1 result of 20 bytes becomes 28 Base64
                // characters.
                byte[] originalBytes = Encoding.Unicode.GetBytes(data);
                return Convert.ToBase64String(cryptoTransformSHA1.ComputeHash(originalBytes));
            }
        }

        internal static string CreateSha512Hash(string data)
        {
            using (SHA512CryptoServiceProvider cryptoTransformSHA512 = new SHA512CryptoServiceProvider())
            {
                // A SHA-512 result of 64 bytes becomes 88 Base64 characters.
                byte[] originalBytes = Encoding.Unicode.GetBytes(data);
                return Convert.ToBase64String(cryptoTransformSHA512.ComputeHash(originalBytes));
            }
        }

        internal static string Encrypt(string input, byte[] key, byte[] iv, bool withCompression)
        {
            // Null or empty input maps to an empty string, and Decrypt maps an empty string back
            // to empty, so the round trip holds.
            if (string.IsNullOrEmpty(input))
                return string.Empty;

            byte[] bytes = new UTF8Encoding().GetBytes(input);

            if (withCompression)
            {
                using (MemoryStream compressedStream = new MemoryStream())
                {
                    // leaveOpen is true so the memory stream stays usable after the GZip stream is
                    // disposed. Disposing it first is what writes the GZip footer before ToArray.
                    using (GZipStream gzipStream = new GZipStream(compressedStream, CompressionLevel.Optimal, true))
                    {
                        gzipStream.Write(bytes, 0, bytes.Length);
                    }

                    bytes = compressedStream.ToArray();
                }
            }

            byte[] encryptedBytes = Encrypt(bytes, key, iv);

            if (encryptedBytes == null || encryptedBytes.Length == 0)
                return string.Empty;

            return Convert.ToBase64String(encryptedBytes);
        }

        internal static byte[] Encrypt(byte[] decryptedBytes, byte[] key, byte[] iv)
        {
            if (decryptedBytes == null || decryptedBytes.Length == 0)
                return new byte[0];

            using (AesManaged aes = new AesManaged())
            {
                new UTF8Encoding();

                // AesManaged defaults to CBC mode with PKCS7 padding, so the output is padded to
                // the next 16-byte boundary: 5 bytes become 16, and 16 bytes become 32.
                ICryptoTransform encryptor = aes.CreateEncryptor(key, iv);

                byte[] encryptedBytes = encryptor.TransformFinalBlock(decryptedBytes, 0, decryptedBytes.Length);
                aes.Clear();
                return encryptedBytes;
            }
        }

        internal static byte[] GetKey(string key, byte[] iv)
        {
            // Uses PBKDF2 with the IV as salt and Rfc2898DeriveBytes' defaults of SHA-1 and 1000
            // iterations. The same password and IV always give the same key. The salt must be at
            // least 8 bytes long.
            Rfc2898DeriveBytes keyDerivationFunction =
                new Rfc2898DeriveBytes(key, iv);

            // 256 / 8 = 32 bytes, an AES-256 key.
            return keyDerivationFunction.GetBytes(KEY_SIZE / 8);
        }

        internal static string Decrypt(string input, byte[] key, byte[] iv, bool withCompression = false)
        {
            if (string.IsNullOrEmpty(input))
                return string.Empty;

            // Input that is not valid Base64 throws FormatException. A wrong key or IV usually
            // fails the padding check with a CryptographicException.
            byte[] decryptedBytes = Decrypt(Convert.FromBase64String(input), key, iv);

            if (decryptedBytes == null || decryptedBytes.Length == 0)
                return string.Empty;

            // Must match the flag used when encrypting; decompressing data that was never
            // compressed throws.
            if (withCompression)
            {
                using (MemoryStream stream = new MemoryStream(decryptedBytes))
                {
                    using (GZipStream decompressionStream = new GZipStream(stream, CompressionMode.Decompress))
                    {
                        using (MemoryStream decompressedStream = new MemoryStream())
                        {
                            decompressionStream.CopyTo(decompressedStream);
                            decryptedBytes = decompressedStream.ToArray();
                        }
                    }
                }
            }

            return new UTF8Encoding().GetString(decryptedBytes);
        }

        internal static byte[] Decrypt(byte[] encryptedBytes, byte[] key, byte[] iv)
        {
            if (encryptedBytes == null || encryptedBytes.Length == 0)
                return new byte[0];

            using (AesManaged aes = new AesManaged())
            {
                ICryptoTransform decryptor = aes.CreateDecryptor(key, iv);
                byte[] decryptedBytes = decryptor.TransformFinalBlock(encryptedBytes, 0, encryptedBytes.Length);
                aes.Clear();
                return decryptedBytes;
            }
        }
    }
}
