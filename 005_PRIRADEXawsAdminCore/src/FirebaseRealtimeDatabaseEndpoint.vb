' Describes a publish target in a Firebase Realtime Database, adding the database URL, project,
' app and API key, a service account and a shared key to the common endpoint state. New endpoints
' are built through CreateFirebaseRealtimeDatabaseEndpoint, which applies the base defaults and
' marks them new. Stored ones come through the Friend constructor, which marks them loaded.
' CreateClientToken packs the connection settings, a remark group ID and the shared key into JSON
' and encrypts the result into a single string for a client.
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports Newtonsoft.Json.Linq

Public Class FirebaseRealtimeDatabaseEndpoint
    Inherits PublishEndpoint

    Private _target As Uri
    Private _projectId As String
    Private _appId As String
    Private _apiKey As String
    Private _serviceAccount As FirebaseServiceAccount
    ''' <summary>
    ''' Has no public setter and comes only from a constructor, so changing it means building a new
    ''' endpoint.
    ''' </summary>
    Private _sharedKey As SecureString

#Region "Properties"

    Public Property Target As Uri
        Get
            Return _target
        End Get
        Set(value As Uri)
            _target = value
            MarkAsModified()
        End Set
    End Property

    Public Property ProjectId As String
        Get
            Return _projectId
        End Get
        Set(value As String)
            _projectId = value
            MarkAsModified()
        End Set
    End Property

    Public Property AppId As String
        Get
            Return _appId
        End Get
        Set(value As String)
            _appId = value
            MarkAsModified()
        End Set
    End Property

    Public Property ApiKey As String
        Get
            Return _apiKey
        End Get
        Set(value As String)
            _apiKey = value
            MarkAsModified()
        End Set
    End Property

    Public Property ServiceAccount As FirebaseServiceAccount
        Get
            Return _serviceAccount
        End Get
        Set(value As FirebaseServiceAccount)
            _serviceAccount = value
            MarkAsModified()
        End Set
    End Property

    Public ReadOnly Property SharedKey As SecureString
        Get
            Return _sharedKey
        End Get
    End Property

#End Region

    Private Sub New(id As Guid, sharedKey As SecureString)
        MyBase.New(id)
        _sharedKey = sharedKey
    End Sub

    Friend Sub New(id As Guid,
                   publishingDate As DateTime?,
                   pendingPublication As Boolean,
                   clientSession As Integer,
                   prePublishScript As String,
                   postPublishScript As String,
                   outputFormat As OutputFormat,
                   expiredRemarkPublicationOffset As Integer,
                   publishedBy As String,
                   target As Uri,
                   projectId As String,
                   appId As String,
                   apiKey As String,
                   serviceAccount As FirebaseServiceAccount,
                   sharedKey As SecureString,
                   lastUpdate As String)

        ' This constructor takes no value for remark tags and passes False, so every loaded
        ' endpoint of this type has PublishRemarkTags False.
        MyBase.New(id, publishingDate, pendingPublication, clientSession, outputFormat, prePublishScript, postPublishScript, expiredRemarkPublicationOffset, publishedBy, False, lastUpdate)
        _target = target
        _projectId = projectId
        _appId = appId
        _apiKey = apiKey
        _serviceAccount = serviceAccount
        _sharedKey = sharedKey
        MarkAsLoaded()

    End Sub

#Region "Functions"
    Public Shared Function CreateFirebaseRealtimeDatabaseEndpoint(id As Guid, sharedKey As SecureString) As FirebaseRealtimeDatabaseEndpoint
        Dim newFirebaseRealTimeDatabaseEndpoint As New FirebaseRealtimeDatabaseEndpoint(id, sharedKey)
        newFirebaseRealTimeDatabaseEndpoint.SetDefaultValues()

        Return newFirebaseRealTimeDatabaseEndpoint

    End Function

    ''' <summary>
    ''' Returns False for any other endpoint type, then compares the base fields and this type's
    ''' settings. The service account and shared key are compared through shared Equals calls;
    ''' Object.Equals returns True when both keys are Nothing and False when only one is.
    ''' </summary>
    Public Overrides Function Equals(endpoint As PublishEndpoint) As Boolean
        Dim firebaseEndpoint As FirebaseRealtimeDatabaseEndpoint = TryCast(endpoint, FirebaseRealtimeDatabaseEndpoint)
        If firebaseEndpoint Is Nothing Then
            Return False
        ElseIf Not MyBase.Equals(endpoint) Then
            Return False
        ElseIf firebaseEndpoint.Target <> Target Then
            Return False
        ElseIf firebaseEndpoint.ProjectId <> ProjectId Then
            Return False
        ElseIf firebaseEndpoint.AppId <> AppId Then
            Return False
        ElseIf firebaseEndpoint.ApiKey <> ApiKey Then
            Return False
        ElseIf Not FirebaseServiceAccount.Equals(firebaseEndpoint.ServiceAccount, ServiceAccount) Then
            Return False
        ElseIf Not Object.Equals(firebaseEndpoint.SharedKey, SharedKey) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The copy gets a cloned output format and a cloned service account but the same SharedKey
    ''' instance; like every use of the Friend constructor, it is marked loaded.
    ''' </summary>
    Public Overrides Function Clone() As PublishEndpoint
        Return New FirebaseRealtimeDatabaseEndpoint(ID, PublishingDate, PendingPublication, ClientSession, PrePublishScript, PostPublishScript, OutputFormat.Clone, ExpiredRemarkPublicationOffset, PublishedBy, Target, ProjectId, AppId, ApiKey, ServiceAccount.Clone(), SharedKey, LastUpdate)
    End Function

    ''' <summary>
    ''' The database URL serves as the content text, and MatchesSearch searches this text.
    ''' </summary>
    Public Overrides Function Content() As String
        Return Target.ToString
    End Function

    Public Overrides Function MatchesSearch(pattern As String) As Boolean
        Return ContainsIgnoringCase(Content, pattern)
    End Function

    ''' <summary>
    ''' Returns an empty string when the target text, ProjectId, ApiKey or AppId is empty or
    ''' whitespace. Otherwise the anonymous object becomes JSON with the keys projectId, appId,
    ''' apiKey, databaseUrl, remarkGroupId (the GUID in its default hyphenated form) and sharedKey,
    ''' and SensitiveDataSecurity encrypts the JSON text with Base64Type.Url. The result is not
    ''' stored, and each call builds it again.
    ''' </summary>
    Public Function CreateClientToken(remarkGroupId As Guid) As String
        If (String.IsNullOrWhiteSpace(Target.ToString)) OrElse (String.IsNullOrWhiteSpace(ProjectId)) OrElse (String.IsNullOrWhiteSpace(ApiKey)) OrElse (String.IsNullOrWhiteSpace(AppId)) Then
            Return String.Empty
        Else
            Return SensitiveDataSecurity.Encrypt(JObject.FromObject(New With {.projectId = ProjectId, .appId = AppId, .apiKey = ApiKey, .databaseUrl = Target, .remarkGroupId = remarkGroupId.ToString, .sharedKey = _sharedKey.Value}).ToString, True, Base64Type.Url)

        End If
    End Function

    ''' <summary>
    ''' Adds nothing beyond the base defaults except MarkAsNew, so the target and credentials start
    ''' as Nothing.
    ''' </summary>
    Private Sub SetDefaultValues()
        MyBase.SetDefaultValues()

        MarkAsNew()

    End Sub
#End Region

End Class
