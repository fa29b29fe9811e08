''' <summary>
''' Holds an access token with a UTC expiry computed at construction, cut by 30 seconds when the
''' lifetime is longer than that (3600 gives 3570, 20 stays 20).
''' </summary>
Public Class FirebaseAccessToken
	Public ReadOnly Property AccessToken As String
	Public ReadOnly Property ExpirationTime As DateTime

	' 30 seconds - to have a margin
	Public Sub New(accessToken As String, expirationInSeconds As Integer)
		Me.AccessToken = accessToken

		If expirationInSeconds > 30 Then
			expirationInSeconds -= 30
		End If

		Me.ExpirationTime = Date.UtcNow.AddSeconds(expirationInSeconds)
	End Sub
End Class
