' Keeps a string only in encrypted form. The setter encrypts through SensitiveDataSecurity, and
' each read decrypts again. Equality and the hash code use the ciphertext, so two instances are
' equal only when their encrypted texts match.
Namespace Security
	Public Class SecureString
		Dim _encryptedValue As String

		Public Property Value As String
			Get
				Return SensitiveDataSecurity.Decrypt(_encryptedValue)
			End Get
			Set(value As String)
				_encryptedValue = SensitiveDataSecurity.Encrypt(value, False, Base64Type.Standard)
			End Set
		End Property

		Public Sub New()
		End Sub

		Public Sub New(value As String)
			Me.Value = value
		End Sub

		Public Overrides Function Equals(obj As Object) As Boolean
			Dim otherSecureString As SecureString = TryCast(obj, SecureString)
			Return otherSecureString IsNot Nothing AndAlso String.Equals(_encryptedValue, otherSecureString._encryptedValue)
		End Function

		Public Overrides Function GetHashCode() As Integer
			Return If(_encryptedValue Is Nothing, 0, _encryptedValue.GetHashCode())
		End Function
	End Class
End Namespace
