Imports PRIRADEX.Utils.Persistency

''' <summary>Contains the credentials of a specific source.</summary>
''' <seealso cref="ProxyCredentialsSource"/>
Public Class ProxyCredentialsSpecific
    Inherits ProxyCredentials

#Region "Properties"
    ''' <summary>Gets or sets the UserName.</summary>
    Public Property Username() As String
        Get
            Return _username
        End Get
        Set(ByVal value As String)
            _username = value
            ' The object is marked modified even when the new value equals the old one.
            MarkAsModified()
        End Set
    End Property
    Private _username As String

    ''' <summary>Gets the encrypted Password.</summary>
    ''' <remarks>Used for serializing, where it must be ensured, that the password remains encrypted.</remarks>
    Public ReadOnly Property PasswordEncrypted() As String
        Get
            ' Lets serialization write the stored ciphertext without decrypting it.
            Return _passwordEncrypted
        End Get
    End Property

    ''' <summary>Gets or sets the Password.</summary>
    Public Property Password() As String
        Get
            ' Only the ciphertext is kept. Every read decrypts again, and every write encrypts and
            ' marks the object modified.
            Return Security.SensitiveDataSecurity.Decrypt(_passwordEncrypted)
        End Get
        Set(ByVal value As String)
            _passwordEncrypted = Security.SensitiveDataSecurity.Encrypt(value)
            MarkAsModified()
        End Set
    End Property
    Private _passwordEncrypted As String

#End Region

#Region "Constructors"
    ''' <summary>Loads a Proxy Credential from a specific object instance and sets it as unmodified.</summary>
    ''' <remarks>This constructor is used internally during deserialization. Additional modification of properties will set the flag to modified.</remarks>
    Friend Sub New(ByVal source As ProxyCredentialsSource, ByVal username As String, ByVal passwordEncrypted As String)
        MyBase.New(source)
        _username = username
        ' Here the password is expected already encrypted, unlike Create, which takes plaintext.
        _passwordEncrypted = passwordEncrypted
        MyBase.MarkAsLoaded()
    End Sub

    ''' <summary>Creates a new instance and sets it as modified.</summary>
    Private Sub New(ByVal source As ProxyCredentialsSource, ByVal username As String, ByVal password As String, ByVal dummy As Object)
        ' dummy only separates this signature from the Friend constructor, which has the same
        ' three leading parameters.
        MyBase.New(source)
        _username = username
        _passwordEncrypted = Security.SensitiveDataSecurity.Encrypt(password)
        MyBase.MarkAsNew()
    End Sub

    ''' <summary>Creates a new Proxy Credential instance and sets the <see cref="ObjectBase.IsModified"/> status to True.</summary>
    Public Shared Shadows Function Create(ByVal source As ProxyCredentialsSource, ByVal username As String, ByVal password As String) As ProxyCredentialsSpecific
        ' Shadows hides ProxyCredentials.Create, so this is the way to build a new specific
        ' credential.
        Return New ProxyCredentialsSpecific(source, username, password, Nothing)
    End Function
#End Region

#Region "Methods"

    ''' <summary>Compares two instances of Proxy Credentials specific.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' An exact type match is required, so a plain ProxyCredentials never equals a specific one
        ' with the same source.
        If obj Is Nothing Then
            Return False
        ElseIf Not obj.GetType() Is Me.GetType() Then
            Return False
        End If

        Dim obj2 As ProxyCredentialsSpecific = DirectCast(obj, ProxyCredentialsSpecific)
        ' Decrypted passwords are compared, so two ciphertexts of the same password count as
        ' equal.
        If Me.Source = obj2.Source AndAlso Me.Username = obj2.Username AndAlso Me.Password = obj2.Password Then
            Return True
        End If

        Return False
    End Function

#End Region

End Class
