' Asks the reading-confirmation count service, over REST, for the impact of a set of remarks. The
' shared GetImpacts builds a client for the given URL with the application user agent and the
' current proxy, then hands off to the instance GetImpacts. That method posts the remark ids under
' a hashed customer id, checks the response and parses the JSON body. Failures surface as
' CountServiceException.
Imports PRIRADEX.aws.Admin.Core.Security
Imports Newtonsoft.Json
Imports RestSharp

Namespace Services
    Public Class CountService
        Private ReadOnly _client As IRestClient

        Public Sub New(client As IRestClient)
            _client = client
            ' An injected client without a base URL falls back to the admin API under the
            ' configured reading-confirmation service URL.
            If _client.BaseUrl Is Nothing Then
                _client.BaseUrl = GenerateAdminBaseUrl(ApplicationSettings.ReadingConfirmationServiceUrl)
            End If
        End Sub

        ''' <summary>
        ''' Returns the impacts for the requested remarks.
        ''' </summary>
        Public Shared Function GetImpacts(remarks As List(Of IReadingConfirmationRemark), countServiceUrl As Uri) _
            As Dictionary(Of Guid, RemarkImpact)

            Dim client As IRestClient = New RestClient(GenerateAdminBaseUrl(countServiceUrl))
            client.UserAgent = ApplicationSettings.UserAgent
            SetupProxy(client)

            Dim countService = New CountService(client)
            ' All ids are sent under the customer of the first remark's licence. An empty list
            ' makes First throw InvalidOperationException.
            Return countService.GetImpacts(remarks.First().Licence.CustomerId, remarks.Select(Function(remark) remark.Id))
        End Function

        ''' <summary>
        ''' Returns the impacts for the requested remarks.
        ''' </summary>
        Public Function GetImpacts(customerId As String, remarkIds As IEnumerable(Of Guid)) As Dictionary(Of Guid, RemarkImpact)
            ' The customer id appears in the URL path only in this hashed form.
            Dim hashedCustomerID = Encryption.CreateSha1Hash(customerId, True)
            Dim request As New RestRequest("/v3/customers/{customerId}/remarks/confirmations", Method.POST)
            request.AddUrlSegment("customerId", hashedCustomerID, True)
            request.RequestFormat = DataFormat.Json

            MobileServiceExtensions.AddSerializedBody(request, New With {.remarkIds = remarkIds.ToList()})

            Dim response = _client.Execute(request)
            CheckResponse(response, "0D17")

            Return RemarkImpactJsonParser.ParseRemarkImpacts(response.Content)
        End Function

        Private Shared Function GenerateAdminBaseUrl(countServiceUrl As Uri) As Uri
            Return New Uri(String.Format("{0}/admin/api", countServiceUrl.ToString().TrimEnd("/"c)))
        End Function

        Private Sub CheckResponse(response As IRestResponse, errorId As String)
            If response.ErrorException IsNot Nothing Then
                Throw New CountServiceException(errorId, response.ErrorException, response.Content)
            End If

            ' ServiceUnavailable must be tested before the general non-OK branch; otherwise a 503
            ' would get the UnexpectedStatusCode type.
            If response.StatusCode = Net.HttpStatusCode.ServiceUnavailable Then
                Throw New CountServiceException(CountServiceException.ExMsg.ServiceUnavailable, errorId, response.StatusCode, response.Content)
            ElseIf response.StatusCode <> Net.HttpStatusCode.OK Then
                Throw New CountServiceException(errorId, response.StatusCode, response.Content)
            End If
        End Sub

        Private Shared Sub SetupProxy(client As IRestClient)
            client.Proxy = ProxySettings.GetCurrentProxy()
        End Sub
    End Class
End Namespace
