' Wraps an X509Certificate2 as a persistable object whose Id is its thumbprint. Clone copies it by
' exporting to PFX and reimporting with an ephemeral, exportable key. Generate creates a
' self-signed RSA certificate.
Imports PRIRADEX.Utils.Persistency
Imports System.Security.Cryptography.X509Certificates

Namespace Security
	Public Class Certificate
		Inherits ObjectBase

		Public ReadOnly _certificate As X509Certificate2

		Public ReadOnly Property Id As String
			Get
				Return _certificate.Thumbprint
			End Get
		End Property

		Public ReadOnly Property Value As X509Certificate2
			Get
				Return _certificate
			End Get
		End Property

		Public Sub New(certificate As X509Certificate2)
			_certificate = certificate
		End Sub

		Public Function Clone() As Certificate
			Return New Certificate(CertificateSecurity.CopyCertificate(_certificate))
		End Function

		Public Shared Function Generate(subjectName As String) As Certificate
			Return New Certificate(CertificateSecurity.GenerateSelfSignedRSACertificate(subjectName))
		End Function
	End Class
End Namespace
