Imports System.IO
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Security.SensitiveDataSecurity
Imports PRIRADEX.Utils.Persistency
Imports Newtonsoft.Json.Linq

''' <summary>
''' The private key is held only in encrypted form and is decrypted on each read.
''' </summary>
Public Class FirebaseServiceAccount
    Inherits ObjectBase

    Private _email As String

    Private _privateKeyEncrypted As String

    ''' <summary>
    ''' The email of the current service account.
    ''' </summary>
    ''' <returns>The email of the current service account.</returns>
    Public Property Email As String
        Set(value As String)
            _email = value
            MarkAsModified()
        End Set
        Get
            Return _email
        End Get
    End Property

    ''' <summary>
    ''' The private key of the current service account.
    ''' </summary>
    ''' <returns>The private key of the current service account.</returns>
    Public Property PrivateKey As String
        Set(value As String)
            _privateKeyEncrypted = Encrypt(value, False, Base64Type.Standard)
            MarkAsModified()
        End Set
        Get
            ' Each read decrypts again; callers should read once when the key is used repeatedly.
            Return Decrypt(_privateKeyEncrypted)
        End Get
    End Property

    ''' <summary>
    ''' Initializes a new instance of the <see cref="FirebaseServiceAccount" /> class.
    ''' </summary>
    ''' <param name="email">The email of the service account.</param>
    ''' <param name="privateKeyEncrypted">The private key of the service account.</param>
    Private Sub New(email As String, privateKeyEncrypted As String)
        ' Expects an already encrypted key and marks the instance as loaded; used for loading and
        ' cloning.
        _email = email
        _privateKeyEncrypted = privateKeyEncrypted
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Compares the properties of two objects of type <see cref="FirebaseServiceAccount" />.
    ''' </summary>
    ''' <param name="first">The first object.</param>
    ''' <param name="second">The second object.</param>
    ''' <returns><c>true</c> if both objects are equal in their properties, otherwise <c>false</c>.</returns>
    Public Overloads Shared Function Equals(first As FirebaseServiceAccount, second As FirebaseServiceAccount) As Boolean
        ' Both arguments must be non-null. Keys are compared in decrypted form.
        If Not first.Email = second.Email Then
            Return False
        End If

        If Not first.PrivateKey = second.PrivateKey Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads an existing service account from a JSON file.
    ''' </summary>
    ''' <param name="serviceAccountJsonFilePath">The path to the JSON file containing the service account details.</param>
    ''' <returns>The service account found within the file.</returns>
    Public Shared Function Import(serviceAccountJsonFilePath As String) As FirebaseServiceAccount
        ' Reads the client_email and private_key fields of a service account key file.
        Dim json = JObject.Parse(File.ReadAllText(serviceAccountJsonFilePath))

        Dim email As String = json.GetValue(Of String)("client_email", Nothing)
        Dim privateKey As String = json.GetValue(Of String)("private_key", Nothing)

        Return Create(email, privateKey)
    End Function

    ''' <summary>
    ''' Creates a new instance of the <see cref="FirebaseServiceAccount" /> class.
    ''' </summary>
    ''' <param name="email">The email of the service account.</param>
    ''' <param name="privateKey">The private key of the service account.</param>
    ''' <returns>A new instance of the <see cref="FirebaseServiceAccount" /> class.</returns>
    Public Shared Function Create(email As String, privateKey As String) As FirebaseServiceAccount
        ' The key is assigned through PrivateKey so the plain value gets encrypted. MarkAsNew runs
        ' last so that it overrides the loaded and modified marks set by the constructor and the
        ' setter.
        Dim instance As New FirebaseServiceAccount(email, Nothing) With {
            .PrivateKey = privateKey
        }

        instance.MarkAsNew()

        Return instance
    End Function

    ''' <summary>
    ''' Clones this instance of <see cref="FirebaseServiceAccount" />.
    ''' </summary>
    ''' <returns>The cloned instance of this <see cref="FirebaseServiceAccount" />.</returns>
    Public Function Clone() As FirebaseServiceAccount
        ' Copies the encrypted value without re-encrypting it. The clone is always marked as
        ' loaded, whatever state the source was in.
        Return New FirebaseServiceAccount(_email, _privateKeyEncrypted)
    End Function

End Class
