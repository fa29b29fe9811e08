' Wraps a RestSharp client to create, inspect, read and delete blobs in one Azure blob container,
' addressed by a container URL and a SAS token. Each request method checks the blob name and
' builds the full blob address through CreateBlobUrlWithToken, with the token as the query string.
' It then adds the shared headers through AddDefaultRequestHeaders and runs the request
' synchronously. Responses come back unchecked; callers pass them to ThrowIfUnsuccessfulResponse
' to turn a failed status into an exception.
Imports System.IO
Imports System.Net
Imports RestSharp
Imports PRIRADEX.aws.Admin.Core.Security

''' <summary>
''' Provides access to Azure blob resources
''' </summary>
Public Class AzureBlobStorageClient

    ''' <summary>
    ''' Gets or sets the proxy to be used for accessing blob resources.
    ''' </summary>
    Public Property Proxy As IWebProxy
        Get
            ' Reads and writes go straight to the REST client, so a proxy set here applies to
            ' every later request of this instance and is stored nowhere else.
            Return _restClient.Proxy
        End Get
        Set
            _restClient.Proxy = Value
        End Set
    End Property

    ''' <summary>
    ''' A dictionary of headers to be send with all requests
    ''' </summary>
    Private ReadOnly _defaultRequestHeaders As IReadOnlyDictionary(Of String, String) = New Dictionary(Of String, String) From {
        {"x-ms-version", "2023-08-03"},
        {"x-ms-blob-type", "BlockBlob"}
    }

    ''' <summary>
    ''' Kept whole, path included, because every blob address is built from it; the REST client only
    ''' receives its scheme and authority.
    ''' </summary>
    Private ReadOnly _containerUrl As Uri
    Private ReadOnly _sasToken As SecureString
    Private ReadOnly _restClient As IRestClient

    ''' <summary>
    ''' Both arguments are required. The REST client is created once and reused by all requests,
    ''' with a base URL cut down to scheme, host and port, while each request supplies the full blob
    ''' address.
    ''' </summary>
    Public Sub New(containerUrl As Uri, sasToken As SecureString)

        If IsNothing(containerUrl) Then Throw New ArgumentNullException(NameOf(containerUrl))
        If IsNothing(sasToken) Then Throw New ArgumentNullException(NameOf(sasToken))

        _containerUrl = containerUrl
        _sasToken = sasToken
        _restClient = New RestClient(containerUrl.GetLeftPart(System.UriPartial.Authority))
        _restClient.UserAgent = ApplicationSettings.UserAgent

    End Sub

    ''' <summary>
    ''' Creates a new blob
    ''' </summary>
    Public Function CreateBlob(blobName As String, blobContent As Stream, Optional dataFormat As DataFormat = DataFormat.Xml) As IRestResponse

        If String.IsNullOrWhiteSpace(blobName) Then Throw New ArgumentException(String.Format("'{0}' cannot be null or whitespace.", NameOf(blobName)), NameOf(blobName))
        If IsNothing(blobContent) Then Throw New ArgumentNullException(NameOf(blobContent))

        ' Rewinds so the whole stream is sent even if the caller has already read from or written
        ' to it; the stream must therefore be seekable.
        blobContent.Position = 0

        ' The content is read as text and forwarded to the string overload; disposing the reader
        ' also closes blobContent, so the caller cannot use that stream afterwards.
        Using sr As StreamReader = New StreamReader(blobContent)
            Return Me.CreateBlob(blobName, sr.ReadToEnd, dataFormat)
        End Using

    End Function

    ''' <summary>
    ''' Creates a new blob
    ''' </summary>
    Public Function CreateBlob(blobName As String, blobContent As String, Optional dataFormat As DataFormat = DataFormat.Xml) As IRestResponse

        If String.IsNullOrWhiteSpace(blobName) Then Throw New ArgumentException(String.Format("'{0}' cannot be null or whitespace.", NameOf(blobName)), NameOf(blobName))
        If IsNothing(blobContent) Then Throw New ArgumentNullException(NameOf(blobContent))

        ' A PUT to the blob address creates the blob, or overwrites an existing blob of the same
        ' name.
        Dim request As IRestRequest = New RestRequest(Me.CreateBlobUrlWithToken(blobName), Method.Put)
        Me.AddDefaultRequestHeaders(request)
        request.AddHeader("x-ms-date", DateTime.UtcNow.ToString("r"))
        ' The text becomes the raw request body, and dataFormat, which is XML unless given, sets
        ' the format RestSharp associates with the request.
        request.AddParameter("", blobContent, ParameterType.RequestBody)
        request.RequestFormat = dataFormat

        Return _restClient.Execute(request)

    End Function

    ''' <summary>
    ''' Retrieves information about the blob's specified properties
    ''' </summary>
    Public Function GetBlobAttributes(blobName As String) As IRestResponse

        If String.IsNullOrWhiteSpace(blobName) Then Throw New ArgumentException(String.Format("'{0}' cannot be null or whitespace.", NameOf(blobName)), NameOf(blobName))
        Dim request As IRestRequest = New RestRequest(Me.CreateBlobUrlWithToken(blobName))
        Me.AddDefaultRequestHeaders(request)
        ' HEAD returns the blob's properties as response headers, without its content.
        Return _restClient.Head(request)

    End Function

    ''' <summary>
    ''' Retrieves the blob's content.
    ''' </summary>
    Public Function GetBlob(blobName As String) As IRestResponse

        If String.IsNullOrWhiteSpace(blobName) Then Throw New ArgumentException(String.Format("'{0}' cannot be null or whitespace.", NameOf(blobName)), NameOf(blobName))
        Dim request As IRestRequest = New RestRequest(Me.CreateBlobUrlWithToken(blobName))
        Me.AddDefaultRequestHeaders(request)
        Return _restClient.Get(request)

    End Function

    ''' <summary>
    ''' Marks the given blob for deletion
    ''' </summary>
    Public Function DeleteBlob(blobName As String) As IRestResponse

        If String.IsNullOrWhiteSpace(blobName) Then Throw New ArgumentException(String.Format("'{0}' cannot be null or whitespace.", NameOf(blobName)), NameOf(blobName))
        Dim request As IRestRequest = New RestRequest(Me.CreateBlobUrlWithToken(blobName))
        Me.AddDefaultRequestHeaders(request)
        Return _restClient.Delete(request)

    End Function

    ''' <summary>
    ''' Adds the default request headers to an instance of <see cref="RestRequest"/>
    ''' </summary>
    Private Function AddDefaultRequestHeaders(request As IRestRequest) As IRestRequest

        If IsNothing(request) Then Throw New ArgumentNullException(NameOf(request))
        ' Every request gets the same two headers, so the service version and the blob type are
        ' identical for create, read, inspect and delete.
        For Each header As KeyValuePair(Of String, String) In _defaultRequestHeaders
            request.AddHeader(header.Key, header.Value)
        Next
        Return request

    End Function

    ''' <summary>
    ''' Creates the Uri for the given blob including the query string containing
    ''' the SaS token
    ''' </summary>
    Private Function CreateBlobUrlWithToken(blobName As String) As Uri

        If String.IsNullOrWhiteSpace(blobName) Then Throw New ArgumentException(String.Format("'{0}' cannot be null or whitespace.", NameOf(blobName)), NameOf(blobName))
        ' The name is escaped as a single data segment, so "a b/c.xml" becomes "a%20b%2Fc.xml" and
        ' is never split into folders; the token then becomes the query string, so each request
        ' carries its own authorization.
        Dim uriBuilder As UriBuilder = New UriBuilder(Helper.CombineUriParts(_containerUrl.ToString, System.Uri.EscapeDataString(blobName))) With {
            .Query = _sasToken.Value
        }

        Return uriBuilder.Uri

    End Function

    ''' <summary>
    ''' Throws an exception if the given response is unsuccessful
    ''' </summary>
    Public Shared Sub ThrowIfUnsuccessfulResponse(response As IRestResponse, errorId As String)

        If IsNothing(response) Then Throw New ArgumentNullException(NameOf(response))
        If IsNothing(errorId) Then Throw New ArgumentNullException(NameOf(errorId))

        ' A failed status raises an AzureBlobStorageException carrying errorId, the status code
        ' and the raw response body.
        If Not response.StatusCode.IsSuccessStatusCode Then
            Throw New AzureBlobStorageException(errorId, response.StatusCode, response.Content)
        End If

    End Sub

End Class
