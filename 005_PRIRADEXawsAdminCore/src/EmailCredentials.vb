''' <summary>
''' Holds a username and a password for email access, keeping the password only in encrypted form.
''' The Password getter decrypts on every read, and the setter encrypts through
''' SensitiveDataSecurity before marking the object modified. The Friend constructor takes an
''' already encrypted password and marks the object loaded. Create takes a plain password and
''' encrypts it through the private constructor, whose unused third parameter only separates its
''' signature from the loading one, then marks the result new.
''' </summary>
Public Class EmailCredentials
    Inherits PRIRADEX.Utils.Persistency.ObjectBase

#Region "Properties"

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
            _passwordEncrypted = Security.SensitiveDataSecurity.Encrypt(value, False, Base64Type.Standard)
            MarkAsModified()
        End Set
    End Property

#End Region

#Region "Constructors / Destructors"

    Friend Sub New(username As String, passwordEncrypted As String)
        _username = username
        _passwordEncrypted = passwordEncrypted

        MarkAsLoaded()
    End Sub

    Private Sub New(username As String, password As String, dummy As Object)
        _username = username
        _passwordEncrypted = Security.SensitiveDataSecurity.Encrypt(password, False, Base64Type.Standard)

        MarkAsNew()
    End Sub

#End Region

#Region "Instance methods"

    Public Shared Function Create(username As String, password As String) As EmailCredentials
        Return New EmailCredentials(username, password, Nothing)
    End Function

#End Region


End Class
