Imports PRIRADEX.aws.Admin.Core.Security
Imports Newtonsoft.Json.Linq
Imports RestSharp
Imports PRIRADEX.aws.Admin.Core.MongoDbAtlasDocumentUpdateStatus

''' <summary>Implements basic access for MongoDB elements via its HTTP REST Interface.</summary>
Public Class MongoDbAtlasClient

    ' See https://www.mongodb.com/docs/atlas/app-services/data-api/endpoints/#actions
    Private Const API_KEY_HEADER As String = "api-key"

    ''' <summary>
    ''' Every operation is sent as a POST to one of these action paths, relative to the Data API URL
    ''' given to the constructor.
    ''' </summary>
    Private Const API_ENDPOINT_GET As String = "action/findOne"
    Private Const API_ENDPOINT_CREATE As String = "action/insertOne"
    Private Const API_ENDPOINT_UPDATE As String = "action/updateOne"
    Private Const API_ENDPOINT_DELETE As String = "action/deleteOne"

    Private ReadOnly _dataSource As String
    Private ReadOnly _databaseName As String
    Private ReadOnly _collectionName As String
    Private ReadOnly _apiKey As SecureString

    Private ReadOnly _restClient As IRestClient

    ''' <summary>Gets or sets the proxy of the used <see cref="RestClient"/>. This is needed to ensure compatibility to other
    ''' modules of this project.</summary>
    Public Property Proxy() As Net.IWebProxy
        Get
            ' This passes straight through to the REST client, so a proxy set here applies to
            ' every later request of this instance.
            Return _restClient.Proxy
        End Get
        Set(ByVal value As Net.IWebProxy)
            _restClient.Proxy = value
        End Set
    End Property

    ''' <summary>Initializes a new instance of the <see cref="MongoDbAtlasClient"/> class based on a specific <paramref name="dataApiUrl"/>
    ''' and <paramref name="apiKey"/> to be used to process the specific <paramref name="databaseName"/> and
    ''' <paramref name="collectionName"/> hosted on the specific <paramref name="dataSource"/> (name of the Atlas Cluster)</summary>
    Public Sub New(
        ByVal dataApiUrl As Uri,
        ByVal dataSource As String,
        ByVal databaseName As String,
        ByVal collectionName As String,
        ByVal apiKey As SecureString
    )
        If dataApiUrl Is Nothing Then Throw New ArgumentNullException(NameOf(dataApiUrl))
        ' Whitespace-only names are rejected as well as null ones.
        If String.IsNullOrWhiteSpace(dataSource) Then Throw New ArgumentException($"'{NameOf(dataSource)}' cannot be null or whitespace.", NameOf(dataSource))
        If String.IsNullOrWhiteSpace(databaseName) Then Throw New ArgumentException($"'{NameOf(databaseName)}' cannot be null or whitespace.", NameOf(databaseName))
        If String.IsNullOrWhiteSpace(collectionName) Then Throw New ArgumentException($"'{NameOf(collectionName)}' cannot be null or whitespace.", NameOf(collectionName))
        If apiKey Is Nothing Then Throw New ArgumentNullException(NameOf(apiKey))

        _dataSource = dataSource
        _databaseName = databaseName
        _collectionName = collectionName
        _apiKey = apiKey

        _restClient = New RestClient(dataApiUrl)
        _restClient.UserAgent = ApplicationSettings.UserAgent
    End Sub

    ''' <summary>Creates a new document containing a specific <paramref name="documentContent"/> and identified by a specific <paramref name="documentId"/>
    ''' and returns its <see cref="IRestResponse"/>. The <see cref="IRestResponse(Of UpdateMongoDbAtlasDocumentResponse).Data"/> property
    ''' will only be set, if the operation was successful. The <paramref name="documentId"/> cannot be null and will
    ''' also be set as property <c>_id</c> within the document. The <paramref name="documentContent"/> won't be interpreted as JSON object.
    ''' The stream will be writen directly into the raw document in the MongoDB. So make sure, that the stream contains JSON data.</summary>
    Public Function CreateDocument(
        ByVal documentId As String,
        ByVal documentContent As String
    ) As IRestResponse(Of UpdateMongoDbAtlasDocumentResponse)
        If String.IsNullOrWhiteSpace(documentId) Then Throw New ArgumentException($"'{NameOf(documentId)}' cannot be null or whitespace.", NameOf(documentId))
        If documentContent Is Nothing Then Throw New ArgumentNullException(NameOf(documentContent))

        ' The content is stored as the string field "remarks" and is not parsed into a
        ' sub-document; an empty string is accepted. The ID also becomes _id, so inserting an ID
        ' that already exists fails on the server rather than overwriting.
        Dim requestBody = Me.CreateRequestBody(New JProperty("document", JObject.FromObject(New With {
            ._id = documentId,
            .remarks = documentContent
        })))

        Return _restClient.Post(Of UpdateMongoDbAtlasDocumentResponse)(CreateRequest(API_ENDPOINT_CREATE, requestBody))
    End Function


    ''' <summary>Returns the <see cref="IRestResponse(Of GetMongoDbAtlasDocumentResponse)"/> of a document identified by a specific <paramref name="documentId"/>.
    ''' The <see cref="IRestResponse(Of GetMongoDbAtlasDocumentResponse).Data"/> property will only be set, if the operation was successful.
    ''' </summary>
    Public Function GetDocument(Of T)(
        ByVal documentId As String
    ) As IRestResponse(Of GetMongoDbAtlasDocumentResponse(Of T))
        If String.IsNullOrWhiteSpace(documentId) Then Throw New ArgumentException($"'{NameOf(documentId)}' cannot be null or whitespace.", NameOf(documentId))

        ' findOne matches on _id, and T is the shape the found document is deserialized into.
        Dim requestBody = Me.CreateRequestBody(Me.CreateIdFilter(documentId))
        Return _restClient.Post(Of GetMongoDbAtlasDocumentResponse(Of T))(CreateRequest(API_ENDPOINT_GET, requestBody))
    End Function
    ''' <summary>Updates a document identified by a specific <paramref name="documentId"/> based on a specific <paramref name="documentContent"/>
    ''' and returns its <see cref="IRestResponse"/>. The <see cref="IRestResponse(Of UpdateMongoDbAtlasDocumentResponse).Data"/> property
    ''' will only be set, if the operation was successful. If the specific <paramref name="documentId"/> cannot be found within the collection or fails the matching process,
    ''' the operation will be discarded and the <see cref="IRestResponse(Of UpdateMongoDbAtlasDocumentResponse).Data"/> will indicate the failure.
    ''' Can also create the document if it does not exist by setting <paramref name="createIfNotFound"/> to <c>True</c>.
    ''' The <paramref name="documentId"/> and <paramref name="documentContent"/> cannot be null. The <paramref name="documentContent"/> 
    ''' won't be interpreted as JSON object. The stream will be writen directly into the raw document in the MongoDB. So make sure, that the stream contains JSON data.</summary>
    Public Function UpdateDocument(
        ByVal documentId As String,
        ByVal documentContent As String,
        Optional ByVal createIfNotFound As Boolean = False
    ) As IRestResponse(Of UpdateMongoDbAtlasDocumentResponse)
        If String.IsNullOrWhiteSpace(documentId) Then Throw New ArgumentException($"'{NameOf(documentId)}' cannot be null or whitespace.", NameOf(documentId))
        If documentContent Is Nothing Then Throw New ArgumentNullException(NameOf(documentContent))

        Dim idFilter = CreateIdFilter(documentId)
        ' $set replaces only the remarks field and leaves any other fields of the document
        ' untouched.
        Dim updateStatement = New JProperty("update", New JObject(New JProperty("$set", JObject.FromObject(New With {
            .remarks = documentContent
        }))))
        ' With upsert set to True, a missing document is created with the filter's _id and the new
        ' remarks.
        Dim upsertOption = New JProperty("upsert", createIfNotFound)

        Dim requestBody = CreateRequestBody(idFilter, updateStatement, upsertOption)
        Return _restClient.Post(Of UpdateMongoDbAtlasDocumentResponse)(CreateRequest(API_ENDPOINT_UPDATE, requestBody))
    End Function

    ''' <summary>Deletes an existing document identified by a specific <paramref name="documentId"/> and returns its <see cref="IRestResponse"/>.
    ''' The <see cref="IRestResponse(Of DeleteMongoDbAtlasDocumentResponse).Data"/> property will only be set, if the operation was successful.
    ''' </summary>
    Public Function DeleteDocument(
        ByVal documentId As String
    ) As IRestResponse(Of DeleteMongoDbAtlasDocumentResponse)
        If String.IsNullOrWhiteSpace(documentId) Then Throw New ArgumentException($"'{NameOf(documentId)}' cannot be null or whitespace.", NameOf(documentId))

        Dim requestBody = Me.CreateRequestBody(Me.CreateIdFilter(documentId))
        Return _restClient.Post(Of DeleteMongoDbAtlasDocumentResponse)(CreateRequest(API_ENDPOINT_DELETE, requestBody))
    End Function

    Public Shared Sub ThrowIfUnsuccessfulResponse(ByVal response As IRestResponse, ByVal errorId As String, Optional ByVal responseContentValidator As Func(Of Boolean) = Nothing)
        If response Is Nothing Then Throw New ArgumentNullException(NameOf(response))
        ' errorId may be empty but not Nothing.
        If errorId Is Nothing Then Throw New ArgumentNullException(NameOf(errorId))
        ' The validator runs only after a success status, since OrElse short-circuits. It takes no
        ' arguments, so it must capture the response it checks. Either failure throws
        ' MongoDbAtlasException with the status code and the raw body.
        If Not response.StatusCode.IsSuccessStatusCode() OrElse (responseContentValidator IsNot Nothing AndAlso Not responseContentValidator.Invoke()) Then
            Throw New MongoDbAtlasException(errorId, response.StatusCode, response.Content)
        End If
    End Sub

    Private Function CreateRequest(ByVal endpoint As String, Optional ByVal requestBody As JObject = Nothing) As IRestRequest
        Dim request = New RestRequest(endpoint)
        ' The key is read from the SecureString for each request instead of being kept as a plain
        ' field.
        request.AddHeader(API_KEY_HEADER, _apiKey.Value)
        If requestBody IsNot Nothing Then
            ' For a RequestBody parameter, RestSharp uses the name as the content type, so the
            ' body is sent as application/json.
            request.AddParameter("application/json", requestBody, ParameterType.RequestBody)
        End If
        Return request
    End Function

    Private Function CreateRequestBody(ParamArray extendDefaultBodyByProperty As JProperty()) As JObject
        ' Every action needs these three fields to address the collection, for example
        ' {"dataSource": ..., "database": ..., "collection": ..., "filter": {"_id": "x"}}.
        Dim requestBody = JObject.FromObject(New With {
            .dataSource = _dataSource,
            .database = _databaseName,
            .collection = _collectionName
        })
        ' A ParamArray called with no arguments receives an empty array, so this check only guards
        ' against an explicit Nothing.
        If extendDefaultBodyByProperty IsNot Nothing Then
            ' Adds each property in turn; a name already present, such as "database", throws.
            requestBody.Add(extendDefaultBodyByProperty)
        End If
        Return requestBody
    End Function

    Private Function CreateIdFilter(ByVal id As String) As JProperty
        ' Validated again here because every ID-based call builds its filter through this method.
        If String.IsNullOrWhiteSpace(id) Then Throw New ArgumentException($"'{NameOf(id)}' cannot be null or whitespace.", NameOf(id))
        Return New JProperty("filter", JObject.FromObject(New With {
            ._id = id
        }))
    End Function

End Class
