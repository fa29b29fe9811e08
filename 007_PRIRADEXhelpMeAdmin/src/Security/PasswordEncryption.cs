using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace PRIRADEX.helpMe.Admin.Security
{
    /// <summary>
    /// Encrypts single values (passwords, ids) for storage: AES-256 with the fixed key of this class; the IV is derived
    /// from the value (HMAC-SHA256), so equal values give equal texts (the password dialogs compare the encrypted
    /// password with its confirmation). The stored text is base64 of IV and cipher text. The plain text carries a
    /// marker, so decrypting a text that was not encrypted here throws.
    /// </summary>
    public static class PasswordEncryption
    {
        private static readonly byte[] KEY =
        {
            0x5e, 0x21, 0x9c, 0x4a, 0x37, 0xd0, 0x68, 0x1f, 0xb2, 0x8e, 0x43, 0x06, 0xfa, 0x71, 0x2d, 0xc9,
            0x14, 0xe7, 0x5b, 0x90, 0x3c, 0xa6, 0x08, 0x7d, 0xd3, 0x62, 0xbf, 0x19, 0x85, 0x4e, 0xf0, 0x2a
        };

        private static readonly byte[] MARKER = Encoding.ASCII.GetBytes("PWE1");
        private const int IV_LENGTH = 16;

        /// <summary>
        /// The encrypted text; null and empty stay empty.
        /// </summary>
        public static string Encrypt(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return string.Empty;
            }

            byte[] iv;
            using (var hmac = new HMACSHA256(KEY))
            {
                iv = hmac.ComputeHash(Encoding.UTF8.GetBytes(value)).Take(IV_LENGTH).ToArray();
            }

            var plain = MARKER.Concat(Encoding.UTF8.GetBytes(value)).ToArray();
            return Convert.ToBase64String(iv.Concat(Encryption.Encrypt(plain, KEY, iv)).ToArray());
        }

        /// <summary>
        /// The plain text of a value encrypted by <see cref="Encrypt"/>; throws a CryptographicException for any other text.
        /// </summary>
        public static string Decrypt(string value)
        {
            byte[] data;
            try
            {
                data = Convert.FromBase64String(value ?? string.Empty);
            }
            catch (FormatException ex)
            {
                throw new CryptographicException("The value is not encrypted.", ex);
            }

            if (data.Length <= IV_LENGTH || (data.Length - IV_LENGTH) % 16 != 0)
            {
                throw new CryptographicException("The value is not encrypted.");
            }

            var iv = data.Take(IV_LENGTH).ToArray();
            var plain = Encryption.Decrypt(data.Skip(IV_LENGTH).ToArray(), KEY, iv);
            if (plain.Length < MARKER.Length || !plain.Take(MARKER.Length).SequenceEqual(MARKER))
            {
                throw new CryptographicException("The value is not encrypted.");
            }

            return Encoding.UTF8.GetString(plain, MARKER.Length, plain.Length - MARKER.Length);
        }
    }
}
