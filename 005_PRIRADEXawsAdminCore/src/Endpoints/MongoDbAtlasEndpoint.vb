Imports System.Net
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security
Imports Newtonsoft.Json.Linq
Imports RestSharp

Namespace Endpoints
    ''' <summary>
    ''' Publish endpoint backed by a MongoDB Atlas database reached through its data API. It holds
    ''' separate admin and client API keys, a shared key for encrypting client export settings, and
    ''' the proxy handed to the client SDK.
    ''' </summary>
    Public Class MongoDbAtlasEndpoint
        Inherits PublishEndpoint

        ''' <summary>
        ''' Used in collection IDs and by every client this class creates, so changing it moves
        ''' where documents are read and written.
        ''' </summary>
        Public Const COLLECTION_NAME As String = "Data"
        ''' <summary>
        ''' A client SDK base URL equal to this is reported as Nothing by
        ''' GetUnknownClientSdkUrlOrDefault.
        ''' </summary>
        Public Const DEFAULT_CLIENT_SDK_BASE_URL As String = "https://services.cloud.mongodb.com"

        Private _dataApiUrl As Uri

        Private _applicationId As String

        Private _dataSource As String

        Private _databaseName As String

        Private _adminApiKey As SecureString

        Private _clientApiKey As SecureString

        Private _clientSdkBaseUrl As Uri

        Private _sharedKey As SecureString

        Private _clientProxySettings As ProxySettings

#Region " Constructors "
#Region " Public "
        ''' <summary>
        ''' Creates a new instance of an new, preconfigured <see cref="MongoDbAtlasEndpoint"/>.
        ''' </summary>
        ''' <param name="id">The ID of the <see cref="PublishEndpoint"/>.</param>
        ''' <param name="sharedKey">The <see cref="SecureString"/> to use as shared key for encrypting sensitive data.</param>
        Public Shared Function CreateMongoDbAtlasEndpoint(ByVal id As Guid, ByVal sharedKey As SecureString) As MongoDbAtlasEndpoint
            ' The shared key cannot be set later, since SharedKey has no setter, so it is required
            ' here.
            If sharedKey Is Nothing Then Throw New ArgumentNullException(NameOf(sharedKey))

            Dim endpoint As New MongoDbAtlasEndpoint(id, sharedKey)
            ' Runs after the constructor's MarkAsNew. It assigns ClientProxySettings through the
            ' property, so that setter's MarkAsModified also runs.
            endpoint.SetDefaultValues()

            Return endpoint
        End Function
#End Region

#Region " Protected "
#End Region

#Region " Private "
        ''' <summary>
        ''' Creates a new instance of an new, preconfigured <see cref="MongoDbAtlasEndpoint"/>.
        ''' </summary>
        ''' <param name="id">The ID of the <see cref="PublishEndpoint"/>.</param>
        ''' <param name="sharedKey">The <see cref="SecureString"/> to use as shared key for encrypting sensitive data.</param>
        Private Sub New(ByVal id As Guid, ByVal sharedKey As SecureString)
            MyBase.New(id)
            ' Marked as new before any property setter runs.
            MarkAsNew()

            Me._sharedKey = sharedKey
        End Sub

        ''' <summary>
        ''' Creates a new instance of an existing <see cref="MongoDbAtlasEndpoint"/>.
        ''' </summary>
        ''' <param name="id">The ID of the <see cref="PublishEndpoint"/>.</param>
        ''' <param name="publishingDate">The date the <see cref="PublishEndpoint"/> is published.</param>
        ''' <param name="pendingPublication">Indicates if the <see cref="PublishEndpoint"/> is pending publication.</param>
        ''' <param name="clientSession">The ID of the client session that is publishing the <see cref="PublishEndpoint"/>.</param>
        ''' <param name="outputFormat">The output format used for publication.</param>
        ''' <param name="prePublishScript">The script executed before publication.</param>
        ''' <param name="postPublishScript">The script executed after publication.</param>
        ''' <param name="dataApiUrl">The data API URL to access the MongoDB Atlas database.</param>
        ''' <param name="applicationId">The application ID to access the MongoDB Atlas database.</param>
        ''' <param name="dataSource">The data source to access the MongoDB Atlas database.</param>
        ''' <param name="databaseName">The database name to access the MongoDB Atlas database.</param>
        ''' <param name="clientApiKey">The API key for the value-added client to access the MongoDB Atlas database.</param>
        ''' <param name="clientSdkBaseUrl">The base URL to consume the client SDK from.</param>
        ''' <param name="expiredRemarkPublicationOffset">The time period (in minutes) that expired remarks should still be published as well.</param>
        ''' <param name="publishedBy">Indicates why clients are deleting remarks that are to be published.</param>
        ''' <param name="sharedKey">The <see cref="SecureString"/> to use as shared key for encrypting sensitive data.</param>
        ''' <param name="lastUpdate">The add-in version string which made the last update, or <c>Nothing</c> if it hasn't been updated since <c>v1.13</c>.</param>
        Public Sub New(ByVal id As Guid,
                       ByVal publishingDate As Date?,
                       ByVal pendingPublication As Boolean,
                       ByVal clientSession As Integer,
                       ByVal outputFormat As OutputFormat,
                       ByVal prePublishScript As String,
                       ByVal postPublishScript As String,
                       ByVal dataApiUrl As Uri,
                       ByVal applicationId As String,
                       ByVal dataSource As String,
                       ByVal databaseName As String,
                       ByVal adminApiKey As SecureString,
                       ByVal clientApiKey As SecureString,
                       ByVal clientSdkBaseUrl As Uri,
                       ByVal expiredRemarkPublicationOffset As Integer,
                       ByVal publishedBy As String,
                       ByVal sharedKey As SecureString,
                       ByVal lastUpdate As String,
                       ByVal clientProxySettings As ProxySettings)
            ' This endpoint type always passes False for publishing remark tags.
            MyBase.New(id, publishingDate, pendingPublication, clientSession, outputFormat, prePublishScript, postPublishScript,
                       expiredRemarkPublicationOffset, publishedBy, False, lastUpdate)

            Me._dataApiUrl = dataApiUrl
            Me._applicationId = applicationId
            Me._dataSource = dataSource
            Me._databaseName = databaseName
            Me._adminApiKey = adminApiKey
            Me._clientApiKey = clientApiKey
            Me._clientSdkBaseUrl = clientSdkBaseUrl
            Me._sharedKey = sharedKey
            Me._clientProxySettings = clientProxySettings
            ' Fields are assigned directly rather than through the properties, so loading calls no
            ' MarkAsModified; MarkAsLoaded comes last.
            MarkAsLoaded()
        End Sub
#End Region
#End Region

#Region " Properties "
#Region " Public "
        ''' <summary>
        ''' Gets or sets the data API URL to access the MongoDB Atlas database.
        ''' </summary>
        Public Property DataApiUrl As Uri
            Get
                Return _dataApiUrl
            End Get
            Set(value As Uri)
                ' Every setter calls MarkAsModified, even when the new value equals the old one.
                _dataApiUrl = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the application ID to access the MongoDB Atlas database.
        ''' </summary>
        Public Property ApplicationId As String
            Get
                Return _applicationId
            End Get
            Set(value As String)
                _applicationId = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the data source to access the MongoDB Atlas database.
        ''' </summary>
        Public Property DataSource As String
            Get
                Return _dataSource
            End Get
            Set(value As String)
                _dataSource = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the database name to access the MongoDB Atlas database.
        ''' </summary>
        Public Property DatabaseName As String
            Get
                Return _databaseName
            End Get
            Set(value As String)
                _databaseName = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the API key with full access rights to the MongoDB Atlas database.
        ''' </summary>
        Public Property AdminApiKey As SecureString
            Get
                Return _adminApiKey
            End Get
            Set(value As SecureString)
                _adminApiKey = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the API key for the value-added client to access the MongoDB Atlas database.
        ''' </summary>
        Public Property ClientApiKey As SecureString
            Get
                Return _clientApiKey
            End Get
            Set(value As SecureString)
                _clientApiKey = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the base URL to consume the client SDK from.
        ''' </summary>
        Public Property ClientSdkBaseUrl As Uri
            Get
                Return _clientSdkBaseUrl
            End Get
            Set(value As Uri)
                _clientSdkBaseUrl = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Gets the <see cref="SecureString"/> to use as shared key for encrypting sensitive data.
        ''' </summary>
        Public ReadOnly Property SharedKey As SecureString
            Get
                Return _sharedKey
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the proxy to use for initial http requests by the client SDK.
        ''' </summary>
        Public Property ClientProxySettings As ProxySettings
            Get
                Return _clientProxySettings
            End Get
            Set(value As ProxySettings)
                _clientProxySettings = value
                MarkAsModified()
            End Set
        End Property
#End Region

#Region " Protected "
#End Region

#Region " Private "
#End Region
#End Region

#Region " Methods "
#Region " Public "
        ''' <inheritdoc />
        Public Overrides Function MatchesSearch(ByVal pattern As String) As Boolean
            ' Matches when any non-blank value among data API URL, application ID, data source and
            ' database name contains the pattern, ignoring case.
            Dim searchableValues = GetSearchableValues()
            Return searchableValues.Any(Function(s) s.ContainsIgnoringCase(pattern))
        End Function

        ''' <inheritdoc />
        Public Overrides Function Equals(ByVal endpoint As PublishEndpoint) As Boolean
            ' Nothing or any other endpoint type is unequal.
            Dim atlasEndpoint = TryCast(endpoint, MongoDbAtlasEndpoint)
            If atlasEndpoint IsNot Nothing AndAlso
                    MyBase.Equals(endpoint) AndAlso
                    Object.Equals(atlasEndpoint.DataApiUrl, DataApiUrl) AndAlso
                    Object.Equals(atlasEndpoint.ClientSdkBaseUrl, ClientSdkBaseUrl) AndAlso
                    String.Equals(atlasEndpoint.ApplicationId, ApplicationId) AndAlso
                    String.Equals(atlasEndpoint.DataSource, DataSource) AndAlso
                    String.Equals(atlasEndpoint.DatabaseName, DatabaseName) AndAlso
                    Object.Equals(atlasEndpoint.AdminApiKey, AdminApiKey) AndAlso
                    Object.Equals(atlasEndpoint.ClientApiKey, ClientApiKey) AndAlso
                    Object.Equals(atlasEndpoint.SharedKey, SharedKey) Then

                ' The null-conditional passes Nothing to Proxy.Equals when either side has no
                ' ClientProxySettings; only the Proxy inside the settings is compared.
                Return Proxy.Equals(atlasEndpoint.ClientProxySettings?.Proxy, ClientProxySettings?.Proxy)
            End If

            Return False
        End Function

        ''' <inheritdoc />
        Public Overrides Function Clone() As PublishEndpoint
            ' The clone goes through the loading constructor, so it ends marked as loaded whatever
            ' the state of this instance. Only OutputFormat is cloned; the URIs, keys and
            ' ClientProxySettings are passed as the same references.
            Return New MongoDbAtlasEndpoint(ID, PublishingDate, PendingPublication, ClientSession, OutputFormat.Clone(),
                                            PrePublishScript, PostPublishScript, DataApiUrl, ApplicationId, DataSource,
                                            DatabaseName, AdminApiKey, ClientApiKey, ClientSdkBaseUrl,
                                            ExpiredRemarkPublicationOffset, PublishedBy, SharedKey, LastUpdate, ClientProxySettings)
        End Function

        ''' <inheritdoc />
        Public Overrides Function Content() As String
            ' For example, application "a", data source "b" and database "c" give "a.b.c". Unlike
            ' GetCollectionId, it omits the collection name and does not reject blank parts.
            Return String.Join(".", ApplicationId, DataSource, DatabaseName)
        End Function

        ''' <summary>
        ''' Creates a encrypted token containing the export settings to be used by the value-added client.
        ''' </summary>
        ''' <param name="applicationId">The application ID that holds the MongoDB Atlas database.</param>
        ''' <param name="clientApiKey">The API key for the value-added client to access the MongoDB Atlas database.</param>
        ''' <param name="clientSdkBaseUrl">The base URL to consume the client SDK from.</param>
        ''' <param name="remarkGroupId">The ID of an <see cref="IRemarkGroup"/> by which multiple remarks will be grouped.</param>
        ''' <param name="sharedKey">The <see cref="SecureString"/> to use as shared key for encrypting sensitive data.</param>
        ''' <param name="proxySettings">The proxy for the client SDK to use.</param>
        Public Shared Function CreateEncryptedClientExportSettings(ByVal applicationId As String, ByVal clientApiKey As SecureString,
                                                                   ByVal clientSdkBaseUrl As Uri, ByVal remarkGroupId As Guid,
                                                                   ByVal sharedKey As SecureString, ByVal proxySettings As ProxySettings) As String
            ' Proxy settings are required even with no proxy, because the token always carries a
            ' proxy node.
            If String.IsNullOrWhiteSpace(applicationId) Then Throw New ArgumentException($"'{NameOf(applicationId)}' cannot be null or whitespace.", NameOf(applicationId))
            If clientApiKey Is Nothing Then Throw New ArgumentNullException(NameOf(clientApiKey))
            If sharedKey Is Nothing Then Throw New ArgumentNullException(NameOf(sharedKey))
            If proxySettings Is Nothing Then Throw New ArgumentNullException(NameOf(proxySettings))

            ' The client API key and the shared key go into the JSON as plain values and are
            ' protected only by the encryption below. The property names fix the token format, so
            ' renaming them changes what is produced.
            Dim token = JObject.FromObject(New With {
                .appId = applicationId,
                .apiKey = clientApiKey.Value,
                .sharedKey = sharedKey.Value,
                .remarkGroupId = remarkGroupId,
                .baseUrl = clientSdkBaseUrl,
                .proxy = CreateProxySettingsNode(proxySettings)
            }).ToString()
            ' The result uses the URL variant of Base64.
            Return SensitiveDataSecurity.Encrypt(token, True, Base64Type.Url)
        End Function

        ''' <summary>
        ''' Performs a system connectivity test.
        ''' </summary>
        ''' <param name="remarkGroupId">The ID of an <see cref="IRemarkGroup"/> by which multiple remarks will be grouped.</param>
        ''' <returns>A result indicating whether the necessary tasks to work with the database work.</returns>
        Public Function ExecuteEndpointConfigurationTest(ByVal remarkGroupId As Guid) As Result(Of MongoDbAtlasConfigurationTestFailedReason)
            ' The ID combines the remark group with local time down to milliseconds, so repeated
            ' tests only collide within the same millisecond for the same group.
            Dim documentId = $"connectiontest_{remarkGroupId}_{DateTime.Now.ToString("yyyyMMddHHmmssfff")}"
            Dim failedReason As MongoDbAtlasConfigurationTestFailedReason
            ' A missing key throws ArgumentNullException here, before the Try, so it is not turned
            ' into a failed result.
            Dim adminClient = CreateMongoDbAtlasClient(AdminApiKey)
            Dim clientClient = CreateMongoDbAtlasClient(ClientApiKey)

            Try
                ' failedReason is set before each step so that the Catch reports the step that
                ' threw.
                failedReason = MongoDbAtlasConfigurationTestFailedReason.DocumentNotAdded
                ' Written with the admin key and read with the client key, so success shows the
                ' client key can read what the admin key writes.
                Dim addResponse = adminClient.CreateDocument(documentId, String.Empty)
                MongoDbAtlasClient.ThrowIfUnsuccessfulResponse(addResponse, "A94C", Function() documentId.Equals(addResponse.Data.InsertedId))

                failedReason = MongoDbAtlasConfigurationTestFailedReason.DocumentNotRetrieved
                Dim retrieveResponse = clientClient.GetDocument(Of GetMongoDbAtlasRemarksReponse)(documentId)
                MongoDbAtlasClient.ThrowIfUnsuccessfulResponse(retrieveResponse, "7559", Function() documentId.Equals(retrieveResponse.Data.Document?.Id))

                failedReason = MongoDbAtlasConfigurationTestFailedReason.DocumentNotDeleted
                Dim deleteResponse = adminClient.DeleteDocument(documentId)
                ' Success requires exactly one deleted document.
                MongoDbAtlasClient.ThrowIfUnsuccessfulResponse(deleteResponse, "4AD2", Function() deleteResponse.Data.DeletedCount = 1)

                ' On success the reason value carries no meaning.
                Return New Result(Of MongoDbAtlasConfigurationTestFailedReason)(True, MongoDbAtlasConfigurationTestFailedReason.DocumentNotAdded, Nothing)
            Catch ex As MongoDbAtlasException
                Return New Result(Of MongoDbAtlasConfigurationTestFailedReason)(False, failedReason, ex)
            End Try
        End Function

        ''' <summary>
        ''' Retrieves the collection id.
        ''' </summary>
        Public Function GetCollectionId() As String
            ' Throws ArgumentException if any of the three parts is null or whitespace.
            Return GetCollectionId(ApplicationId, DataSource, DatabaseName)
        End Function

        ''' <summary>
        ''' Retrieves the collection id out of given information.
        ''' </summary>
        ''' <param name="applicationId">The application ID that holds the database.</param>
        ''' <param name="dataSource">The data source to access the MongoDB Atlas database.</param>
        ''' <param name="databaseName">The database name to access the MongoDB Atlas database.</param>
        Public Shared Function GetCollectionId(ByVal applicationId As String, ByVal dataSource As String, ByVal databaseName As String) As String
            If String.IsNullOrWhiteSpace(applicationId) Then Throw New ArgumentException($"'{NameOf(applicationId)}' cannot be null or whitespace.", NameOf(applicationId))
            If String.IsNullOrWhiteSpace(dataSource) Then Throw New ArgumentException($"'{NameOf(dataSource)}' cannot be null or whitespace.", NameOf(dataSource))
            If String.IsNullOrWhiteSpace(databaseName) Then Throw New ArgumentException($"'{NameOf(databaseName)}' cannot be null or whitespace.", NameOf(databaseName))

            ' For example, application "a", data source "b" and database "c" give "a.b.c.Data".
            Return String.Join(".", applicationId, dataSource, databaseName, COLLECTION_NAME)
        End Function

        ''' <summary>
        ''' Returns Nothing if given Uri is the HQ client sdk Uri. Otherwise given Uri will be returned.
        ''' </summary>
        Public Shared Function GetUnknownClientSdkUrlOrDefault(ByVal uriToCompare As Uri) As Uri
            ' A Nothing argument differs from the default and is returned as is, so the result is
            ' Nothing as well.
            If Not Object.Equals(uriToCompare, New Uri(DEFAULT_CLIENT_SDK_BASE_URL)) Then
                Return uriToCompare
            End If

            Return Nothing
        End Function
#End Region

#Region " Protected "
#End Region

#Region " Private "
        ''' <summary>
        ''' Creates a new instance of <see cref="MongoDbAtlasClient"/> to work with the underlying MongoDB Atlas database.
        ''' </summary>
        ''' <param name="apiKey">The API key for the underlying MongoDB Atlas database.</param>
        Private Function CreateMongoDbAtlasClient(ByVal apiKey As SecureString) As MongoDbAtlasClient
            If apiKey Is Nothing Then Throw New ArgumentNullException(NameOf(apiKey))

            Dim client = New MongoDbAtlasClient(DataApiUrl, DataSource, DatabaseName, COLLECTION_NAME, apiKey)
            ' Test clients use ProxySettings.GetCurrentProxy(), not ClientProxySettings, which
            ' only goes into the export token.
            client.Proxy = ProxySettings.GetCurrentProxy()
            Return client
        End Function

        Private Function GetSearchableValues() As IEnumerable(Of String)
            ' An unset DataApiUrl gives Nothing here and is filtered out below.
            Dim values = New String() {DataApiUrl?.ToString(), ApplicationId, DataSource, DatabaseName}

            Return values.Where(Function(s) Not String.IsNullOrWhiteSpace(s)).ToList()
        End Function

        ''' <summary>
        ''' Sets the default values for this specific <see cref="PublishEndpoint"/>.
        ''' </summary>
        Private Overloads Sub SetDefaultValues()
            MyBase.SetDefaultValues()
            ' New endpoints default to no proxy for the client SDK.
            ClientProxySettings = New ProxySettings(Proxy.Create(ProxySource.None))
        End Sub

        ''' <summary>
        ''' Creates an <see cref="JObject"/> for the given <paramref name="proxySettings"/>.
        ''' </summary>
        Private Shared Function CreateProxySettingsNode(ByVal proxySettings As ProxySettings) As JObject
            If proxySettings Is Nothing Then Throw New ArgumentNullException(NameOf(proxySettings))

            Dim proxySettingsNode = New JObject()
            ' The source is written by its enum name, so renaming ProxySource members changes the
            ' token.
            proxySettingsNode("source") = proxySettings.Proxy.Source.ToString()

            If proxySettings.Proxy.Source = ProxySource.Specific Then
                ' A Specific source is expected to come with a ProxySpecific instance, otherwise
                ' the cast throws.
                Dim specificProxy = CType(proxySettings.Proxy, ProxySpecific)
                proxySettingsNode("address") = specificProxy.Address
                proxySettingsNode("port") = specificProxy.Port

                ' The credentials node exists only for specific credentials; other credential
                ' sources write address and port alone.
                If specificProxy.Credentials.Source = ProxyCredentialsSource.Specific Then
                    Dim credentialsNode = New JObject()
                    Dim credentials = CType(specificProxy.Credentials, ProxyCredentialsSpecific)
                    credentialsNode("username") = credentials.Username
                    ' The password is written in its encrypted form.
                    credentialsNode("password") = credentials.PasswordEncrypted
                    proxySettingsNode("credentials") = credentialsNode
                End If
            End If

            Return proxySettingsNode
        End Function
#End Region
#End Region
    End Class
End Namespace
