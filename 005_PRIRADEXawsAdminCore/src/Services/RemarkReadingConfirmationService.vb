' Asks a REST service how many reading confirmations a remark has. The shared GetCount builds a
' client from the remark's own URL, using the system proxy with default credentials, and hands it
' to the instance GetCount. That method queries the count endpoint with a hashed customer id and
' the remark id. CheckResponse then throws on a transport error or a non-200 status, and only
' otherwise is the parsed integer returned.
Imports System.Net
Imports PRIRADEX.aws.Admin.Core.Security
Imports RestSharp

Namespace Services
    Public Class RemarkReadingConfirmationService

        Private ReadOnly _client As IRestClient

        Public Sub New(ByVal client As IRestClient)
            _client = client
            ' The settings URL is only a fallback, so a client that already has a base URL, as the
            ' shared GetCount supplies, keeps it.
            If _client.BaseUrl Is Nothing Then
                _client.BaseUrl = ApplicationSettings.ReadingConfirmationServiceUrl
            End If
        End Sub

        Public Function GetCount(ByVal customerId As String, ByVal remarkId As Guid) As Integer
            Dim request As New RestRequest("count")
            ' The customer id is sent only as its SHA-1 hash.
            Dim encryptedCustomerId = Encryption.CreateSha1Hash(customerId)
            request.AddParameter("customerId", encryptedCustomerId, ParameterType.QueryString)
            request.AddParameter("remarkId", remarkId, ParameterType.QueryString)
            Dim response = _client.Execute(Of Integer)(request)
            ' The given id becomes the sourceId of any exception thrown.
            CheckResponse(response, "0D17")
            Return response.Data
        End Function

        Public Shared Function GetCount(remark As IReadingConfirmationRemark) As Integer
            Dim remarkUrl = remark.GetReadingConfirmationUrl
            Dim client As New RestClient(remarkUrl)
            client.Proxy = WebRequest.DefaultWebProxy
            ' Credentials are set only when a system proxy exists, since Proxy may be Nothing.
            If client.Proxy IsNot Nothing Then client.Proxy.Credentials = CredentialCache.DefaultCredentials
            Dim service As New RemarkReadingConfirmationService(client)
            Return service.GetCount(remark.Licence.CustomerId, remark.Id)
        End Function

        Private Sub CheckResponse(ByVal response As IRestResponse(Of Integer), ByVal errorId As String)
            ' Transport errors are checked before the status, so a request that got no response
            ' throws the variant that carries the cause.
            If response.ErrorException IsNot Nothing Then
                Throw New RemarkReadingConfirmationServiceException(errorId, response.ErrorException, response.Content)
            End If
            If response.StatusCode <> HttpStatusCode.OK Then
                Throw New RemarkReadingConfirmationServiceException(errorId, response.StatusCode, response.Content)
            End If
        End Sub

    End Class

End Namespace
