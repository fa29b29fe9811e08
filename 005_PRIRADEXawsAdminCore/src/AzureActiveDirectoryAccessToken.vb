''' <summary>
''' Access token paired with an absolute UTC expiration time.
''' </summary>
Public Class AzureActiveDirectoryAccessToken
    Public ReadOnly Property AccessToken As String
    Public ReadOnly Property ExpirationTime As DateTime

    Public Sub New(ByVal accessToken As String, ByVal expirationInSeconds As Integer)
        Me._AccessToken = accessToken

        ' Lifetimes of 30 seconds or less are used unshortened, so a short token keeps its
        ' full lifetime instead of dropping to zero or below.
        If expirationInSeconds > 30 Then
            ' Set 30 seconds less than the real expiration time, just to be considerate
            ' of clock skew and latency between here and the server.
            ' See https://docs.microsoft.com/en-us/azure/active-directory/develop/active-directory-configurable-token-lifetimes#access-saml-and-id-tokens
            ' section about this technique during client-session checking.
            expirationInSeconds -= 30
        End If

        ' For example, 3600 gives an expiration 3570 seconds from now, measured in UTC.
        Me._ExpirationTime = Date.UtcNow.AddSeconds(expirationInSeconds)
    End Sub
End Class
