/*
 * Encrypts and decrypts strings and byte arrays by forwarding them to Encryption with one fixed
 * key and initialisation vector held in static fields. Because that pair never changes, data
 * encrypted in one run can be decrypted in a later one, and each Decrypt overload reverses its
 * matching Encrypt overload.
 */
using System;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using Security;
using PRIRADEX.helpMe.Admin.Properties;

namespace Security
{
	public static class SensitiveDataSecurity

	{
		//encryption key and initialisation vector - they must be same each time!
		private static readonly byte[] KEY = new byte[] { 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09, 0x0a, 0x0b, 0x0c, 0x0d, 0x0e, 0x0f, 0x10, 0x11, 0x12, 0x13, 0x14, 0x15, 0x16, 0x17, 0x18, 0x19, 0x1a, 0x1b, 0x1c, 0x1d, 0x1e, 0x1f, 0x20 };
		private static readonly byte[] IV = new byte[] { 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09, 0x0a, 0x0b, 0x0c, 0x0d, 0x0e, 0x0f, 0x10 };

		internal static string Encrypt(string data)
		{
			// The string overloads pass false as an extra argument to Encryption, while the
			// byte-array overloads pass only data, key and IV.
			return PRIRADEX.helpMe.Admin.Security.Encryption.Encrypt( data, KEY, IV, false );
		}

		internal static byte[] Encrypt(Byte[] data)
		{
			return PRIRADEX.helpMe.Admin.Security.Encryption.Encrypt(data, KEY, IV);
		}

		internal static string Decrypt(string data)
		{
			return PRIRADEX.helpMe.Admin.Security.Encryption.Decrypt( data, KEY, IV, false );
		}

		internal static byte[] Decrypt(Byte[] data)
		{
			return PRIRADEX.helpMe.Admin.Security.Encryption.Decrypt(data, KEY, IV);
		}
	}
}
