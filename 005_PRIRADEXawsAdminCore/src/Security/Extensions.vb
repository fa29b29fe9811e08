Imports System.Security.Cryptography.X509Certificates

Namespace Security
Friend Module Extensions
	''' <summary>
	''' With withPrivateKey, the PFX is exported without a password and includes the key. Otherwise
	''' only the public certificate is exported. FromEncryptedBase64String reads either form back.
	''' </summary>
	<Runtime.CompilerServices.Extension()> Friend Function ToEncryptedBase64String(ByVal certificate As X509Certificate2, ByVal withPrivateKey As Boolean) As String
		Return Convert.ToBase64String(
			SensitiveDataSecurity.Encrypt(
				certificate.Export(If(withPrivateKey, X509ContentType.Pfx, X509ContentType.Cert))))

	End Function

	''' <summary>
	''' Encrypts (wraps) a key with the certificate's public RSA key, OAEP padding.
	''' </summary>
	<Runtime.CompilerServices.Extension()> Friend Function RSAEncrypt(ByVal certificate As X509Certificate2, ByVal input As Byte()) As Byte()
		Using rsa = certificate.GetRSAPublicKey()
			Return rsa.Encrypt(input, Global.System.Security.Cryptography.RSAEncryptionPadding.OaepSHA1)
		End Using
	End Function

	''' <summary>
	''' Decrypts what RSAEncrypt wrapped; needs the certificate's private key.
	''' </summary>
	<Runtime.CompilerServices.Extension()> Friend Function RSADecrypt(ByVal certificate As X509Certificate2, ByVal input As Byte()) As Byte()
		Using rsa = certificate.GetRSAPrivateKey()
			Return rsa.Decrypt(input, Global.System.Security.Cryptography.RSAEncryptionPadding.OaepSHA1)
		End Using
	End Function

End Module
End Namespace
