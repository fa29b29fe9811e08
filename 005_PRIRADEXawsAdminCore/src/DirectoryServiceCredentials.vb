''' <summary>
''' User name and password of a directory service source. The password is kept only in
''' encrypted form; Password decrypts it on every read.
''' </summary>
Public Class DirectoryServiceCredentials
    Implements ICloneable

    Private _username As String
    Private _passwordEncrypted As String

    ''' <summary>
    ''' Takes the password in its encrypted (stored) form.
    ''' </summary>
    Public Sub New(username As String, passwordEncrypted As String)
        _username = username
        _passwordEncrypted = passwordEncrypted
    End Sub

    ''' <summary>
    ''' Credentials from a user name and a plain password, which is kept encrypted.
    ''' </summary>
    Public Shared Function Create(username As String, password As String) As DirectoryServiceCredentials
        Return New DirectoryServiceCredentials(username, Nothing) With {.Password = password}
    End Function

    Public Property Username As String
        Get
            Return _username
        End Get
        Set(value As String)
            _username = value
        End Set
    End Property

    Public ReadOnly Property PasswordEncrypted As String
        Get
            Return _passwordEncrypted
        End Get
    End Property

    Public Property Password As String
        Get
            If String.IsNullOrEmpty(_passwordEncrypted) Then Return String.Empty
            Return Security.SensitiveDataSecurity.Decrypt(_passwordEncrypted)
        End Get
        Set(value As String)
            _passwordEncrypted = Security.SensitiveDataSecurity.Encrypt(value, False, Base64Type.Standard)
        End Set
    End Property

    Public Function GetAsNetworkCredential() As Net.NetworkCredential
        Return New Net.NetworkCredential(_username, Password)
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        Return New DirectoryServiceCredentials(_username, _passwordEncrypted)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other = TryCast(obj, DirectoryServiceCredentials)
        Return other IsNot Nothing AndAlso String.Equals(other._username, _username) AndAlso String.Equals(other._passwordEncrypted, _passwordEncrypted)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return If(_username, String.Empty).GetHashCode()
    End Function

End Class
