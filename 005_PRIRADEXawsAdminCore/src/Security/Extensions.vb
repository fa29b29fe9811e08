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
				certificate.Export(CType(If(withPrivateKey, X509ContentType.Pfx, X509ContentType.Cert), X509ContentType))))

	End Function

End Module
End Namespace
