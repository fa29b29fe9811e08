Namespace Endpoints
    ''' <summary>
    ''' Publishes to the FTP server given by Target, with optional credentials.
    ''' </summary>
    Public Class FtpEndpoint
        Inherits PublishEndpoint

        ''' <summary>
        ''' Backing fields are written directly by the loading constructor and SetDefaultValues,
        ''' which bypasses the MarkAsModified calls that every public setter makes.
        ''' </summary>
        Private _target As Uri
        Private _useSSL As Boolean
        Private _usePassive As Boolean
        Private _ignoreCertificateErrors As Boolean
        Private _encryptionMode As FtpEncryptionMode
        Private _credentials As EndpointCredentials

        Public Property Target As Uri
            Get
                Return _target
            End Get
            Set(value As Uri)
                ' The setter calls MarkAsModified even when the new value equals the current one,
                ' so assigning the same Target still flags the endpoint as modified.
                _target = value
                MarkAsModified()
            End Set
        End Property

        Public Property UseSSL As Boolean
            Get
                Return _useSSL
            End Get
            Set(value As Boolean)
                _useSSL = value
                MarkAsModified()
            End Set
        End Property

        Public Property UsePassive As Boolean
            Get
                Return _usePassive
            End Get
            Set(value As Boolean)
                _usePassive = value
                MarkAsModified()
            End Set
        End Property

        Public Property IgnoreCertificateErrors As Boolean
            Get
                Return _ignoreCertificateErrors
            End Get
            Set(value As Boolean)
                _ignoreCertificateErrors = value
                MarkAsModified()
            End Set
        End Property

        Public Property EncryptionMode As FtpEncryptionMode
            Get
                Return _encryptionMode
            End Get
            Set(value As FtpEncryptionMode)
                _encryptionMode = value
                MarkAsModified()
            End Set
        End Property

        Public Property Credentials As EndpointCredentials
            Get
                Return _credentials
            End Get
            Set(value As EndpointCredentials)
                _credentials = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Reached only through CreateFtpEndpoint. MarkAsNew happens in SetDefaultValues.
        ''' </summary>
        Private Sub New(id As Guid)
            MyBase.New(id)
        End Sub

        ''' <summary>
        ''' Used for loading. MarkAsLoaded runs after the FTP fields are set, so none of them count
        ''' as modifications.
        ''' </summary>
        Friend Sub New(id As Guid,
                       publishingDate As DateTime?,
                       pendingPublication As Boolean,
                       clientSession As Integer,
                       prePublishScript As String,
                       postPublishScript As String,
                       target As Uri,
                       useSSL As Boolean,
                       usePassive As Boolean,
                       ignoreCertificateErrors As Boolean,
                       encryptionMode As FtpEncryptionMode,
                       credentials As EndpointCredentials,
                       outputFormat As OutputFormat,
                       expiredRemarkPublicationOffset As Integer,
                       publishedBy As String,
                       publishRemarkTags As Boolean,
                       lastUpdate As String
                       )

            ' The base constructor takes outputFormat right after clientSession, ahead of the two
            ' scripts, so its argument order differs from this constructor's parameter order.
            MyBase.New(id, publishingDate, pendingPublication, clientSession, outputFormat, prePublishScript, postPublishScript, expiredRemarkPublicationOffset, publishedBy, publishRemarkTags, lastUpdate)
            ' Fields are assigned directly rather than through the properties, so no
            ' MarkAsModified call happens during loading.
            _target = target
            _usePassive = usePassive
            _useSSL = useSSL
            _ignoreCertificateErrors = ignoreCertificateErrors
            _encryptionMode = encryptionMode
            _credentials = credentials
            MarkAsLoaded()

        End Sub

        Public Shared Function CreateFtpEndpoint(id As Guid) As FtpEndpoint
            ' The private constructor only passes the id to the base, so SetDefaultValues must
            ' follow to give the new endpoint its defaults and new state.
            Dim newFtpEndpoint As New FtpEndpoint(id)
            newFtpEndpoint.SetDefaultValues()

            Return newFtpEndpoint

        End Function

        ''' <summary>
        ''' Nothing or another endpoint type gives False before the base comparison runs.
        ''' </summary>
        Public Overrides Function Equals(endpoint As PublishEndpoint) As Boolean
            ' TryCast yields Nothing both for a Nothing argument and for any PublishEndpoint that
            ' is not an FtpEndpoint, so a single check covers both cases.
            Dim ftpEndpoint As FtpEndpoint = TryCast(endpoint, FtpEndpoint)
            If ftpEndpoint Is Nothing Then
                Return False
            ElseIf Not MyBase.Equals(endpoint) Then
                Return False
            ElseIf ftpEndpoint.Target <> Target Then
                Return False
            ElseIf ftpEndpoint.UseSSL <> UseSSL Then
                Return False
            ElseIf ftpEndpoint.UsePassive <> UsePassive Then
                Return False
            ElseIf ftpEndpoint.IgnoreCertificateErrors <> IgnoreCertificateErrors Then
                Return False
            ElseIf ftpEndpoint.EncryptionMode <> EncryptionMode Then
                Return False
            ElseIf ftpEndpoint.Credentials IsNot Nothing AndAlso Credentials Is Nothing Then
                Return False
            ElseIf ftpEndpoint.Credentials Is Nothing AndAlso Credentials IsNot Nothing Then
                Return False
            ElseIf ftpEndpoint.Credentials IsNot Nothing Then
                ' Only Username and PasswordEncrypted decide equality. Visual Basic string
                ' comparison treats Nothing as an empty string, so a Nothing Username on one side
                ' equals "" on the other.
                If ftpEndpoint.Credentials.Username <> Credentials.Username Then
                    Return False
                ElseIf ftpEndpoint.Credentials.PasswordEncrypted <> Credentials.PasswordEncrypted Then
                    Return False
                End If
            End If

            ' Reached only when every field check passed, or when both Credentials are Nothing.
            Return True

        End Function

        ''' <summary>
        ''' Credentials are copied when present. Target is shared, since Uri is immutable. The clone
        ''' is marked loaded.
        ''' </summary>
        Public Overrides Function Clone() As PublishEndpoint
            ' The arguments follow the loading constructor's parameter order. OutputFormat.Clone
            ' is called without a Nothing check, so OutputFormat must be set before cloning.
            Return New FtpEndpoint(ID, PublishingDate, PendingPublication, ClientSession, PrePublishScript, PostPublishScript, Target, UseSSL, UsePassive, IgnoreCertificateErrors, EncryptionMode, If(Credentials IsNot Nothing, Credentials.Clone, Nothing), OutputFormat.Clone, ExpiredRemarkPublicationOffset, PublishedBy, PublishRemarkTags, LastUpdate)
        End Function

        ''' <summary>
        ''' Target must be set. A fresh endpoint from CreateFtpEndpoint has none, and ToString on
        ''' Nothing throws NullReferenceException.
        ''' </summary>
        Public Overrides Function Content() As String
            Return Target.ToString
        End Function

        Public Overrides Function MatchesSearch(pattern As String) As Boolean
            Return ContainsIgnoringCase(Content, pattern)
        End Function
        ''' <summary>
        ''' Passive mode is on; SSL and certificate-error ignoring are off. Target and Credentials
        ''' stay Nothing, and EncryptionMode keeps its enum zero value.
        ''' </summary>
        Private Sub SetDefaultValues()
            ' Base defaults run first, so the FTP defaults below are applied afterwards.
            MyBase.SetDefaultValues()

            ' Each field is written directly, so the defaults are not recorded as modifications.
            _useSSL = False
            _usePassive = True
            _ignoreCertificateErrors = False

            ' MarkAsNew runs last, after every default has been written, which leaves the endpoint
            ' in the new state instead of a modified one.
            MarkAsNew()

        End Sub

    End Class


End Namespace
