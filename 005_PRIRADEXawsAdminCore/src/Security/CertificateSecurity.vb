' Creates and loads RSA certificates with 4096-bit keys, SHA-512 and PSS padding. The self-signed
' generator makes a root that may sign other certificates, and the signed generator issues from
' such a root and links to it through the root's subject key identifier. Loading and copying use
' exportable, ephemeral keys.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Namespace Security
	Public Class CertificateSecurity
		Private Const RsaKeySize As Integer = 4096
		Public Const CertificateFileExtension As String = "p12"
		Public Const CertificateWithPublicKeyOnlyFileExtension As String = "cer"

		Private Shared ReadOnly RsaPadding As RSASignaturePadding = RSASignaturePadding.Pss
		Private Shared ReadOnly HashAlgorithm As HashAlgorithmName = HashAlgorithmName.SHA512
		Private Const SubjectNamePrefix As String = "CN="

		Public Shared Function GenerateSelfSignedRSACertificate(subjectName As String) As X509Certificate2
			Using rsaKey As RSA = RSA.Create(RsaKeySize)
				' Adds the CN= prefix only when it is missing, so "Server" becomes "CN=Server";
				' the check is case-sensitive.
				If Not subjectName.StartsWith(SubjectNamePrefix) Then
					subjectName = $"{SubjectNamePrefix}{subjectName}"
				End If

				Dim req = New CertificateRequest(subjectName, rsaKey, HashAlgorithm, RsaPadding)
				req.CertificateExtensions.Add(
					New X509SubjectKeyIdentifierExtension(req.PublicKey, False))
				' CA with no path length limit, allowed to sign certificates and used for server
				' authentication (1.3.6.1.5.5.7.3.1); every extension is non-critical.
				req.CertificateExtensions.Add(
					New X509BasicConstraintsExtension(True, False, 0, False))
				req.CertificateExtensions.Add(
					New X509KeyUsageExtension(
						X509KeyUsageFlags.KeyCertSign Or
						X509KeyUsageFlags.DigitalSignature,
						False))
				req.CertificateExtensions.Add(
					New X509EnhancedKeyUsageExtension(
						New OidCollection() From {
							New Oid("1.3.6.1.5.5.7.3.1")
						}, False))
				' Back-dated one day so the certificate is already valid on clocks running
				' slightly behind, and valid for 100 years.
				Return req.CreateSelfSigned(
					DateTimeOffset.Now.AddDays(-1.0),
					DateTimeOffset.Now.AddYears(100))
			End Using
		End Function

		Public Shared Function GenerateSignedRSACertificate(subjectName As String, signingCertificate As X509Certificate2) As X509Certificate2
			' A fresh key pair for the new certificate, which is not a CA and allows only key
			' encipherment and client authentication.
			Using rsaCA As RSA = RSA.Create(RsaKeySize)
				If Not subjectName.StartsWith(SubjectNamePrefix) Then
					subjectName = $"{SubjectNamePrefix}{subjectName}"
				End If

				Dim req = New CertificateRequest(subjectName, rsaCA, HashAlgorithm, RsaPadding)

				req.CertificateExtensions.Add(New X509BasicConstraintsExtension(False, False, 0, False))
				req.CertificateExtensions.Add(New X509KeyUsageExtension(X509KeyUsageFlags.KeyEncipherment, False))

				' find subject key identifier extension and write it as an authority key identifier extension
				' to enable chain building
				Dim ski As Byte() = signingCertificate.Extensions("2.5.29.14").RawData
				' need 2.5.29.14 without critical part, remove first two bytes.
				Dim skiWithoutHeader As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(ski, 2, ski.Length - 2)
				' The issuer must have a subject key identifier, or the lookup above yields
				' Nothing and throws. With the usual 20-byte identifier the array holds 24 bytes:
				' two 2-byte headers plus the identifier, matching the fixed lengths 22 and 20.
				Dim ai As Byte() = New Byte(skiWithoutHeader.Count + 3) {}
				ai(0) = &H30 ' SEQUENCE
				ai(1) = 22 ' (1 element|length (1+1+20))
				ai(2) = &H80 ' [0]
				ai(3) = 20 ' length (20)
				skiWithoutHeader.ToArray().CopyTo(ai, 4)
				req.CertificateExtensions.Add(New X509Extension("2.5.29.35", ai, False))

				req.CertificateExtensions.Add(New X509EnhancedKeyUsageExtension(New OidCollection() From {
					New Oid("1.3.6.1.5.5.7.3.2")
				}, False))
				req.CertificateExtensions.Add(New X509SubjectKeyIdentifierExtension(req.PublicKey, False))

				' Validity is copied from the issuer, so the new certificate expires with it.
				Dim notBefore As DateTimeOffset = New DateTimeOffset(signingCertificate.NotBefore)
				Dim notAfter As DateTimeOffset = New DateTimeOffset(signingCertificate.NotAfter)

				' The serial is 16 random bytes from a new Guid. Create returns a certificate
				' without a private key, so CopyWithPrivateKey attaches the new key.
				Using cert As X509Certificate2 = req.Create(signingCertificate, notBefore, notAfter, Guid.NewGuid().ToByteArray())
					Return cert.CopyWithPrivateKey(rsaCA)
				End Using
			End Using
		End Function

		Friend Shared Function FromEncryptedBase64String(encryptedBase64Content As String) As X509Certificate2
			Dim decrypted = SensitiveDataSecurity.Decrypt(Convert.FromBase64String(encryptedBase64Content))
			Return CreateEphemeralCertificate(decrypted)
		End Function

		Friend Shared Function CreateEphemeralCertificate(certificateData As Byte()) As X509Certificate2
			' Exportable lets CopyCertificate and ToEncryptedBase64String export it again;
			' EphemeralKeySet keeps the private key in memory rather than in a key store.
			Return New X509Certificate2(certificateData, CType(Nothing, Global.System.Security.SecureString), X509KeyStorageFlags.Exportable Or X509KeyStorageFlags.EphemeralKeySet)
		End Function

		Public Shared Function CopyCertificate(certificate As X509Certificate2) As X509Certificate2
			Return CreateEphemeralCertificate(certificate.Export(X509ContentType.Pfx))
		End Function

		Public Shared Function LoadCertificateFromFile(filePath As String, password As String) As X509Certificate2
			Dim bytes As Byte() = File.ReadAllBytes(filePath)
			Dim cert As X509Certificate2 = New X509Certificate2()
			cert.Import(bytes, password, X509KeyStorageFlags.Exportable Or X509KeyStorageFlags.EphemeralKeySet)
			Return cert
		End Function
	End Class
End Namespace
