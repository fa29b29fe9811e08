''' <summary>
''' Credentials for an endpoint: either a flag to use default credentials, or a username with an
''' encrypted password. Password decrypts on read. Setting it clears the default-credentials flag
''' through the private setter, encrypts the value and marks the object modified. The public
''' constructors build loaded instances, the two-argument one for a stored username and encrypted
''' password and the parameterless one for default credentials. The Create overloads build the same
''' shapes but end with MarkAsNew, which replaces the modified state set by the Password
''' initializer. Clone goes through the private constructor, which keeps username and password only
''' when defaults are off, and returns a loaded copy.
''' </summary>
Public Class EndpointCredentials
    Inherits PRIRADEX.Utils.Persistency.ObjectBase

#Region "Properties"

    Private _useDefaultCredentials As Boolean
    Public Property UseDefaultCredentials As Boolean
        Get
            Return _useDefaultCredentials
        End Get

        Private Set(value As Boolean)
            _useDefaultCredentials = value
            MarkAsModified()
        End Set
    End Property

    Private _username As String
    Public Property Username As String
        Get
            Return _username
        End Get

        Set(ByVal value As String)
            _username = value
            MarkAsModified()
        End Set
    End Property

    Private _passwordEncrypted As String
    Public ReadOnly Property PasswordEncrypted As String
        Get
            Return _passwordEncrypted
        End Get
    End Property

    Public Property Password As String
        Get
            Return Security.SensitiveDataSecurity.Decrypt(_passwordEncrypted)
        End Get

        Set(ByVal value As String)
            UseDefaultCredentials = False
            _passwordEncrypted = Security.SensitiveDataSecurity.Encrypt(value, False, Base64Type.Standard)
            MarkAsModified()
        End Set
    End Property

#End Region

#Region "Constructors / Destructors"

    Public Sub New(username As String, passwordEncrypted As String)
        _useDefaultCredentials = False
        _username = username
        _passwordEncrypted = passwordEncrypted

        MarkAsLoaded()
    End Sub

    Public Sub New()
        _useDefaultCredentials = True
        MarkAsLoaded()
    End Sub

    Private Sub New(useDefaultCredentials As Boolean, username As String, passwordEncrypted As String)
        _useDefaultCredentials = useDefaultCredentials
        If Not useDefaultCredentials Then
            _username = username
            _passwordEncrypted = passwordEncrypted
        End If

        MarkAsLoaded()
    End Sub

#End Region

#Region "Instance methods"

    Public Shared Function Create(username As String, password As String) As EndpointCredentials
        Dim ret As New EndpointCredentials(username, Nothing) With {.Password = password}
        ret.MarkAsNew()
        Return ret
    End Function

    Public Shared Function Create() As EndpointCredentials
        Dim ret As New EndpointCredentials
        ret.MarkAsNew()
        Return ret
    End Function

    Public Function Clone() As EndpointCredentials
        Return New EndpointCredentials(_useDefaultCredentials, _username, _passwordEncrypted)
    End Function

#End Region

End Class
