' Wraps the mobile service's admin REST API under admin/remarkgroups/{remarkGroupId}. Each
' operation builds a RestSharp request, fills its URL segments and (except RegisterRemarkGroup) a
' permissionToken header, runs it through the one IRestClient held by the instance, and hands the
' response to CheckResponse, which throws a MobileServiceException tagged with that call's error
' id. Successful bodies are turned into model objects by the JSON parser classes.
' RegisterRemarkGroup returns the permission token the other calls send. A shared instance is
' created lazily through Instance or replaced through InitializeWithClient, and its client's proxy
' is set from the proxy settings. The Load methods turn search text, sort info and paging into
' $filter, $top, $skip and $orderby query options.
#Region "Imports"

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Net
Imports System.Text

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RestSharp


#End Region


Namespace Services
  Public NotInheritable Class MobileService

#Region "Sorting"

#Region "Sort order"

    ''' <summary>
    ''' Shared by all three sort-info structures. None means "do not sort": the Load methods check
    ''' for None and then leave out $orderby entirely, so its empty Description is never sent.
    ''' </summary>
    Public Enum SortOrder
      <Description("")>
      None
      <Description("asc")>
      Ascending
      <Description("desc")>
      Descending
    End Enum

#End Region


#Region "Mobile device sorting"

    ''' <summary>
    ''' Contains all fields the rest service supports sort orders for.
    ''' </summary>
    Public Enum MobileDeviceField
      ''' <summary>
      ''' Each member's Description text, not its name, is what the Load methods put into $orderby,
      ''' so the texts must match the service's field names.
      ''' </summary>
      <Description("Owner")>
      Owner
      ''' <summary>
      ''' The member name and the wire name differ here: sorting by RegistrationDate sends
      ''' "VerifiedOn".
      ''' </summary>
      <Description("VerifiedOn")>
      RegistrationDate
      <Description("Domain")>
      Domain
      <Description("DeviceDescription")>
      DeviceDescription
      <Description("DeviceOperatingSystem")>
      OperatingSystem
      <Description("DeviceModel")>
      Model
      ''' <summary>
      ''' Sorting by Id sends "DeviceInternalId", the same field that the search filters match with
      ''' startswith.
      ''' </summary>
      <Description("DeviceInternalId")>
      Id
      <Description("MobileClientVersion")>
      MobileClientVersion
      <Description("LastActivity")>
      LastActivity
    End Enum

    ''' <summary>
    ''' Passed as a nullable to LoadMobileDevices. Nothing, or a SortDirection of None, produces no
    ''' $orderby. Otherwise, e.g. Column = Model with Ascending, it produces "$orderby=DeviceModel
    ''' asc".
    ''' </summary>
    Public Structure MobileDeviceSortInfo
      Public Property Column As MobileDeviceField
      Public Property SortDirection As SortOrder
    End Structure

#End Region


#Region "Domain sorting"

    ''' <summary>
    ''' Contains all fields the rest service supports sort orders for.
    ''' </summary>
    Public Enum SubscribedCategoryField
      ''' <summary>
      ''' Used by LoadSubscribedCategoriesForDevice, whose search filter works on the Caption,
      ''' Description and Path fields.
      ''' </summary>
      <Description("Id")>
      Id
      <Description("Caption")>
      Caption
      ''' <summary>
      ''' The member is CategoryDescription, but the text sent in $orderby is "Description".
      ''' </summary>
      <Description("Description")>
      CategoryDescription
      <Description("Path")>
      Path
      <Description("Forced")>
      Forced
    End Enum

    ''' <summary>
    ''' Nullable sort input for LoadSubscribedCategoriesForDevice, applied in the same way as
    ''' MobileDeviceSortInfo.
    ''' </summary>
    Public Structure SubscriptionByDeviceSortInfo
      Public Property Column As SubscribedCategoryField
      Public Property SortDirection As SortOrder
    End Structure

#End Region


#Region "SubscribedDeviceSortInfo"

    ''' <summary>
    ''' Contains all fields the rest service supports sort orders for.
    ''' </summary>
    Public Enum SubscribedDeviceField
      <Description("Owner")>
      Owner
      <Description("VerifiedOn")>
      RegistrationDate
      <Description("Domain")>
      Domain
      <Description("DeviceDescription")>
      DeviceDescription
      <Description("DeviceOperatingSystem")>
      OperatingSystem
      <Description("DeviceModel")>
      Model
      <Description("DeviceInternalId")>
      Id
      <Description("MobileClientVersion")>
      MobileClientVersion
      <Description("LastActivity")>
      LastActivity
      ''' <summary>
      ''' Only this device field list has Forced, which lets the devices subscribed to a category be
      ''' sorted by their forced flag.
      ''' </summary>
      <Description("Forced")>
      Forced
    End Enum

    ''' <summary>
    ''' Nullable sort input for LoadSubscriptionsForCategory. For example, Forced with Descending
    ''' yields "$orderby=Forced desc".
    ''' </summary>
    Public Structure SubscriptionByCategorySortInfo
      Public Property Column As SubscribedDeviceField
      Public Property SortDirection As SortOrder
    End Structure

#End Region


#End Region

#Region "Constructors"

    ''' <summary>
    ''' The client is kept for the lifetime of the instance, and every request of this class goes
    ''' through it.
    ''' </summary>
    Public Sub New(ByVal client As IRestClient)
      Me._client = client
      ' A client that arrives without a base URL gets the configured mobile service URL, so the
      ' relative resource paths used below can resolve.
      If Me._client.BaseUrl Is Nothing Then Me._client.BaseUrl = ApplicationSettings.MobileServiceUrl

      ' The proxy-change handler is attached only when the data source is open. Otherwise later
      ' changes to the proxy settings are not applied to this client.
      If Data.DataSource.IsOpen Then
        AddHandler Settings.Instance.ProxySettings.Modified, AddressOf ProxyModified
      End If
    End Sub

#End Region


#Region "Instance handling"

    ''' <summary>
    ''' Set once in the constructor. SetupProxy changes its Proxy property when the settings change,
    ''' but the client object itself is never replaced.
    ''' </summary>
    Private ReadOnly _client As IRestClient

    ''' <summary>
    ''' Shared by all callers of Instance. It is replaced whenever InitializeWithClient runs with
    ''' replaceIfExisting = True.
    ''' </summary>
    Private Shared _instance As MobileService

    ''' <summary>
    ''' Passing Nothing with replaceIfExisting = False means the default client is built only on
    ''' first access; every later read returns the existing instance unchanged.
    ''' </summary>
    Public Shared ReadOnly Property Instance As MobileService
      Get
        ' This keeps any instance injected earlier through InitializeWithClient, because
        ' replacement is turned off here.
        InitializeWithClient(Nothing, False)
        Return _instance
      End Get
    End Property

    ''' <summary>
    ''' We make this public to let the tests provide a mock service instance.
    ''' </summary>
    Public Shared Sub InitializeWithClient(ByVal client As IRestClient, Optional ByVal replaceIfExisting As Boolean = True)
      ' Always initialize, but make configurable so we can overwrite when testing
      If replaceIfExisting OrElse _instance Is Nothing Then
        ' Only a client built here gets the user agent and proxy applied. A supplied client is
        ' used as it is, apart from the base URL default in the constructor.
        If client Is Nothing Then
          ' The URL is given to the RestClient directly, so the constructor's BaseUrl fallback
          ' does not apply to this client.
          client = New RestSharp.RestClient(ApplicationSettings.MobileServiceUrl) With {.UserAgent = ApplicationSettings.UserAgent}
          SetupProxy(client)
        End If
        ' The new instance replaces the shared one. Callers that kept a reference to the old
        ' instance keep using the old client.
        _instance = New MobileService(client)
      End If
    End Sub

#End Region


#Region "Remark group management"

    ''' <summary>
    ''' Only call that sends no permissionToken header. It posts the group id, customer id and file
    ''' URI, and returns the token that all the other group calls need.
    ''' </summary>
    Public Function RegisterRemarkGroup(ByVal remarkGroupId As Guid, ByVal customerId As String, ByVal publicClientAccessLocation As Uri) As Guid
      Dim request = New RestRequest("admin/remarkgroups", Method.POST) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddBody(New With {
        .Id = remarkGroupId.ToString(),
        .CustomerId = customerId,
        .FileUri = publicClientAccessLocation.ToString()
      })
      Dim response = _client.Execute(request)
      ' CheckResponse throws on a transport error or a non-success status, so the parsing below
      ' only runs on a successful response.
      CheckResponse(response, "E286")

      ' The token is read from the "PermissionToken" property of the JSON body and converted from
      ' its string form into a Guid.
      Dim contentObject = JsonConvert.DeserializeObject(Of JObject)(response.Content)
      Return New Guid(contentObject.GetValue(Of String)("PermissionToken"))
    End Function

    ''' <summary>
    ''' The group id goes into the URL and the token into a header. The request carries no body.
    ''' </summary>
    Public Sub UnregisterRemarkGroup(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid)
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}", Method.DELETE)
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())

      Dim response = _client.Execute(request)
      ' Unauthorized is passed as an extra accepted status, so this method returns normally when
      ' the service answers 401 instead of throwing.
      CheckResponse(response, "E25A", New HashSet(Of HttpStatusCode) From {HttpStatusCode.Unauthorized})
    End Sub

    ''' <summary>
    ''' The PATCH body carries only FileUri. UpdateRemarkGroupCustomerId uses the same URL and verb
    ''' with only CustomerId.
    ''' </summary>
    Public Sub ModifyRemarkGroup(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal publicClientAccessLocation As Uri)
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}", Method.PATCH) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddBody(New With {
        .FileUri = publicClientAccessLocation.ToString()
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "ED7A")
    End Sub

    ''' <summary>
    ''' Same resource and verb as ModifyRemarkGroup, but the body has only CustomerId, so the two
    ''' changes are sent as separate requests.
    ''' </summary>
    Public Sub UpdateRemarkGroupCustomerId(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal customerId As String)
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}", Method.PATCH) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddBody(New With {
        .CustomerId = customerId
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "267B")
    End Sub

#End Region


#Region "Domain management"

    ''' <summary>
    ''' A RestRequest created without a method uses GET. The whole JSON body goes to the domain
    ''' registration parser.
    ''' </summary>
    Public Function LoadDomains(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid) As DomainRegistrationCollection
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/domains")
      request.RequestFormat = DataFormat.Json
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())

      Dim response = _client.Execute(request)
      CheckResponse(response, "0FAC")

      Return DomainRegistrationJsonParser.ParseDomainRegistrations(response.Content)
    End Function

    ''' <summary>
    ''' The domain, region, verification local part and culture are sent together in a single POST.
    ''' </summary>
    Public Sub RegisterDomain(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal domainName As String, ByVal region As String, ByVal verificationUser As String, ByVal language As String)
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/domains", Method.POST)
      request.RequestFormat = DataFormat.Json
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      ' A null or empty region is replaced by DomainRegistration.DefaultRegionName, so the service
      ' always receives a region value.
      request.AddBody(New With {
          .Domain = domainName,
          .Region = If(String.IsNullOrEmpty(region), DomainRegistration.DefaultRegionName, region),
          .LocalPart = verificationUser,
          .Culture = language
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "0D0C")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' The domain name is placed into the {domain} URL segment as it is, and no body is sent.
    ''' </summary>
    Public Sub UnregisterDomain(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal domainName As String)
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/domains/{domain}", Method.DELETE)
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("domain", domainName)

      Dim response = _client.Execute(request)
      CheckResponse(response, "5FA2")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' The token is PUT to the domain's confirmation sub-resource. The returned Guid is the
    ''' registration id that the parser reads from the response.
    ''' </summary>
    Public Function VerifyDomain(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal domainName As String, ByVal token As String) As Guid
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/domains/{domain}/confirmation", Method.PUT) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("domain", domainName)
      request.AddBody(New With {
        .Token = token
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "D941")

      ' Extract verified domain registration id
      Return DomainRegistrationJsonParser.ParseVerifiedDomainRegistrationId(response.Content)
    End Function

    ''' <summary>
    ''' Sends a PUT to the domain resource itself (not /confirmation) with only the culture.
    ''' </summary>
    Public Sub ResendToken(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal domainName As String, ByVal language As String)

      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/domains/{domain}", Method.PUT) With {
          .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("domain", domainName)
      request.AddBody(New With {
          .Culture = language
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "1255")
      ' Nothing more to do
    End Sub

#End Region


#Region "Push notification management"

    ''' <summary>
    ''' A named structure is used instead of an anonymous type so that AddSerializedBody can
    ''' serialize it. Fields left at Nothing stand for "no restriction of that kind".
    ''' </summary>
    Private Structure NotificationWithCodeRestrictionsRequestModel
      Public Categories As IEnumerable(Of String)
      Public RegistrationOptions As RegistrationOptionRequestModel
    End Structure

    ''' <summary>
    ''' RegistrationOptions holds these as fields, not properties. That lets SendPushNotification
    ''' assign Domains and Codes through requestBody.RegistrationOptions in place; a property would
    ''' return a copy of the structure.
    ''' </summary>
    Private Structure RegistrationOptionRequestModel
      Public Domains As IEnumerable(Of String)
      Public Codes As IEnumerable(Of String)
    End Structure

    ''' <summary>
    ''' Any of the three sets may be Nothing or empty, which means no restriction of that kind. The
    ''' result is the affected device count parsed from the response.
    ''' </summary>
    Public Function SendPushNotification(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid,
                                         ByVal categories As HashSet(Of Guid),
                                         ByVal domains As HashSet(Of String),
                                         ByVal codes As HashSet(Of String)) As Integer
      ' When push notifications are switched off in the settings, no request is sent and 0 is
      ' reported as the number of affected devices.
      If Not ApplicationSettings.PushNotificationsEnabled Then Return 0

      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/notifications", Method.POST) With {
          .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())

      ' Because this is a structure, it starts with every field at its default value. Categories
      ' stays Nothing unless at least one category is given.
      Dim requestBody = New NotificationWithCodeRestrictionsRequestModel
      If categories IsNot Nothing AndAlso categories.Any() Then
        requestBody.Categories = CreateCategoryNotificationTags(categories)
      End If

      ' Empty sets count the same as Nothing, so an empty domain set adds no Domains entry.
      Dim hasDomainRestrictions = domains IsNot Nothing AndAlso domains.Any()
      Dim hasCodeRestrictions = codes IsNot Nothing AndAlso codes.Any()
      ' Because it is a structure, RegistrationOptions always holds a value. It is reset here only
      ' when at least one restriction exists. Example: domains {"a.com"} with codes Nothing gives
      ' Domains ["a.com"] and Codes Nothing.
      If hasDomainRestrictions OrElse hasCodeRestrictions Then
        requestBody.RegistrationOptions = New RegistrationOptionRequestModel
      End If
      If hasDomainRestrictions Then
        requestBody.RegistrationOptions.Domains = CreateDomainNotificationTags(domains)
      End If
      If hasCodeRestrictions Then
        requestBody.RegistrationOptions.Codes = CreateCodeNotificationTags(codes)
      End If

      ' The whole structure is handed to AddSerializedBody in one call, instead of the AddBody
      ' used by the other methods.
      request.AddSerializedBody(requestBody)

      Dim response = _client.Execute(request)
      CheckResponse(response, "B7D9")

      ' The number returned is whatever ParseAffectedDevicesCount reads from the response body.
      Return PushNotificationJsonParser.ParseAffectedDevicesCount(response.Content)
    End Function

#End Region


#Region "Mobile device management"

    ''' <summary>
    ''' Builds a filtered, paged and optionally sorted device query. It returns the parsed devices
    ''' together with the total count reported in the X-Filtered-Count response header.
    ''' </summary>
    Public Function LoadMobileDevices(permissionToken As Guid, remarkGroupId As Guid, domain As String, codeRegistration As String,
                                      searchText As String, order As MobileDeviceSortInfo?, Optional itemsPerPage As Integer = 10,
                                      Optional pageNumber As Integer = 0) _
        As MobileDeviceSearchResult
      ' The {remarkGroupId} token stays in the path and is filled in later by AddUrlSegment. The
      ' $filter is appended to this string, not added as a query parameter.
      Dim url As New StringBuilder("admin/remarkgroups/{remarkGroupId}/clients")

      Dim filterExpression As New StringBuilder()
      ' Domain takes priority: when both domain and codeRegistration are given, only the domain
      ' condition is used.
      If Not String.IsNullOrWhiteSpace(domain) Then
        ' Single quotes are doubled so the value stays inside the quoted filter literal. For
        ' example, O'Neil becomes 'O''Neil'.
        filterExpression.AppendFormat("(Domain eq '{0}')", domain.Replace("'", "''"))
      ElseIf Not String.IsNullOrWhiteSpace(codeRegistration) Then
        filterExpression.AppendFormat("(RegistrationCode eq '{0}')", codeRegistration.Replace("'", "''"))
      End If

      If Not String.IsNullOrWhiteSpace(searchText) Then
        ' The same quote doubling applies to the search text. One value is then tested against
        ' eight device fields joined by or.
        searchText = searchText.Replace("'", "''")
        ' With a domain "x.com" and search text "ab", the filter becomes "(Domain eq 'x.com') and
        ' (startswith(DeviceInternalId,'ab') or (Owner eq 'ab') or ...)".
        If filterExpression.Length > 0 Then filterExpression.Append(" and ")
        filterExpression.Append("(")
        filterExpression.Append($"startswith(DeviceInternalId,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"(Owner eq '{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(DeviceModel,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(DeviceOperatingSystem,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(DeviceDescription,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(Domain,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(RegistrationCode,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"startswith(MobileClientVersion,'{searchText}')")
        filterExpression.Append(")")
      End If

      ' When there is no domain, code or search text, no $filter is added and every device of the
      ' group can be returned.
      If filterExpression.Length > 0 Then
        url.AppendFormat("?$filter={0}", filterExpression.ToUrlDataString())
      End If

      ' The request uses the default GET. Its resource string may already hold the $filter query,
      ' and RestSharp appends the parameters added below.
      Dim request = New RestRequest(url.ToString())
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())

      ' Only return the number of requested items in the response body
      request.AddQueryParameter("$top", (itemsPerPage + 1).ToString())

      ' Offset the first item
      Dim offset = pageNumber * itemsPerPage
      ' pageNumber is zero-based. With itemsPerPage 25 and pageNumber 3, $top is 26 and $skip is
      ' 75; on page 0 the $skip parameter is left out.
      If offset > 0 Then
        request.AddQueryParameter("$skip", offset.ToString())
      End If

      ' Sort only if asc/desc is given
      If order.HasValue Then
        If order.Value.SortDirection <> SortOrder.None Then
          ' The two Description texts are joined with a space. For example, LastActivity with
          ' Descending gives "LastActivity desc".
          request.AddQueryParameter("$orderby", $"{order.Value.Column.Description} {order.Value.SortDirection.Description}")
        End If
      End If

      ' Also, ask for the number of affected rows in the response header, based on the provided filter expression
      request.AddQueryParameter("$count", True.ToString().ToLowerInvariant())

      ' The "$count" value above becomes "true", because Boolean.ToString gives "True" and it is
      ' then lower-cased.
      Dim response = _client.Execute(request)
      CheckResponse(response, "C12D")

      Dim devices = MobileDeviceJsonParser.ParseDevices(response.Content)

      ' The header name is compared exactly, including case, so a header with different casing is
      ' treated as missing.
      Dim countHeader = response.Headers.FirstOrDefault(Function(header) header.Name = "X-Filtered-Count")
      ' The CType to Integer? matters: without it, If would type the result as Integer and a
      ' missing header would become 0 instead of Nothing. A header value that is not numeric makes
      ' Int32.Parse throw.
      Dim filteredCount = If(countHeader Is Nothing, Nothing, CType(Int32.Parse(DirectCast(countHeader.Value, String)), Integer?))

      Return New MobileDeviceSearchResult(devices, filteredCount)
    End Function

    ''' <summary>
    ''' The device id is sent in its plain Guid string form, unlike category ids, which are
    ''' Base64Url encoded.
    ''' </summary>
    Public Sub UnregisterDevice(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal deviceId As Guid)
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/clients/{deviceId}", Method.DELETE)
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("deviceId", deviceId.ToString())

      Dim response = _client.Execute(request)
      CheckResponse(response, "3139")
      ' Nothing more to do
    End Sub

#End Region


#Region "Subscription management"

    ''' <summary>
    ''' Only category searches go through here. There is no domain or code filter and no $count.
    ''' Paging and sorting work as in LoadMobileDevices.
    ''' </summary>
    Public Function LoadSubscribedCategoriesForDevice(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal deviceId As Guid,
                              searchText As String, order As SubscriptionByDeviceSortInfo?, Optional itemsPerPage As Integer = 10,
                              Optional pageNumber As Integer = 0) _
        As SubscriptionByDeviceCollection

      ' "{{{NameOf(x)}}}" expands to "{x}", so the segment tokens always match the parameter names
      ' used in the AddUrlSegment calls below.
      Dim url As New StringBuilder($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/devices/{{{NameOf(deviceId)}}}/categories")

      If Not String.IsNullOrWhiteSpace(searchText) Then
        Dim filterExpression As New StringBuilder()
        searchText = searchText.Replace("'", "''")
        filterExpression.Append("(")
        ' Both the field (tolower) and the search text are lower-cased, so Caption, Description
        ' and Path are matched regardless of case.
        filterExpression.Append($"contains(tolower(Caption),'{searchText.ToLowerInvariant()}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(tolower(Description),'{searchText.ToLowerInvariant()}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(tolower(Path),'{searchText.ToLowerInvariant()}')")
        filterExpression.Append(")")
        url.AppendFormat("?$filter={0}", filterExpression.ToUrlDataString())
      End If

      ' The filter is already in the resource string when the request is created. The GET then
      ' gets $top, $skip and $orderby added in the same way as the device list.
      Dim request = New RestRequest(url.ToString())
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("deviceId", deviceId.ToString())

      ' Only return the number of requested items in the response body
      request.AddQueryParameter("$top", (itemsPerPage + 1).ToString())

      ' Offset the first item
      Dim offset = pageNumber * itemsPerPage
      If offset > 0 Then
        request.AddQueryParameter("$skip", offset.ToString())
      End If

      ' Sort only if asc/desc is given
      If order.HasValue Then
        If order.Value.SortDirection <> SortOrder.None Then
          request.AddQueryParameter("$orderby", $"{order.Value.Column.Description} {order.Value.SortDirection.Description}")
        End If
      End If

      Dim response = _client.Execute(request)
      CheckResponse(response, "2DF8")
      ' Unlike LoadMobileDevices, no filtered count is read from the headers. Only the parsed body
      ' is returned.
      Return SubscriptionJsonParser.ParseSubscriptionsByDevice(response.Content)
    End Function

    ''' <summary>
    ''' PUT adds the given subscriptions. Each one is sent as its Base64Url-encoded category id plus
    ''' its forced flag.
    ''' </summary>
    Public Sub AddSubscribedCategoriesForDevice(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal deviceId As Guid, ByVal addedSubscriptions As SubscriptionByDeviceCollection)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/devices/{{{NameOf(deviceId)}}}/subscriptions", Method.PUT) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("deviceId", deviceId.ToString())
      ' Only the collection's Values are sent, so its keys do not reach the service.
      request.AddBody(addedSubscriptions.Values.Select(Function(subscription) New With {.CategoryId = Base64Url.Encode(subscription.Category.ID), .Forced = subscription.IsForced}))

      Dim response = _client.Execute(request)
      CheckResponse(response, "833E")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' Same URL and body shape as the add call, but sent as a PATCH, which is used to change the
    ''' forced flag of existing subscriptions.
    ''' </summary>
    Public Sub ModifySubscribedCategoriesForDevice(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal deviceId As Guid, ByVal modifiedSubscriptions As SubscriptionByDeviceCollection)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/devices/{{{NameOf(deviceId)}}}/subscriptions", Method.PATCH) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("deviceId", deviceId.ToString())
      request.AddBody(modifiedSubscriptions.Values.Select(Function(subscription) New With {.CategoryId = Base64Url.Encode(subscription.Category.ID), .Forced = subscription.IsForced}))

      Dim response = _client.Execute(request)
      CheckResponse(response, "19C3")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' DELETE with a JSON body: an array holding only the Base64Url-encoded category ids, without
    ''' forced flags.
    ''' </summary>
    Public Sub RemoveSubscribedCategoriesForDevice(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal deviceId As Guid, ByVal removedSubscriptions As SubscriptionByDeviceCollection)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/devices/{{{NameOf(deviceId)}}}/subscriptions", Method.DELETE) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("deviceId", deviceId.ToString())
      request.AddBody(removedSubscriptions.Values.Select(Function(subscription) Base64Url.Encode(subscription.Category.ID)))

      Dim response = _client.Execute(request)
      CheckResponse(response, "A47A")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' Mirrors the per-device calls from the category side. The category id goes into the URL
    ''' Base64Url encoded, while device ids in the body stay plain Guids.
    ''' </summary>
    Public Sub AddSubscriptionsForCategory(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal categoryId As Guid, ByVal addedSubscriptions As SubscriptionByCategoryCollection)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categories/{{{NameOf(categoryId)}}}/subscriptions", Method.PUT) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryId", Base64Url.Encode(categoryId))
      ' The body is an array of {DeviceId, Forced} objects, one for each value in the collection.
      request.AddBody(addedSubscriptions.Values.Select(Function(subscription) New With {.DeviceId = subscription.Device.ID, .Forced = subscription.IsForced}))

      Dim response = _client.Execute(request)
      CheckResponse(response, "10D4")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' Same body as AddSubscriptionsForCategory, sent as a PATCH.
    ''' </summary>
    Public Sub ModifySubscriptionsForCategory(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal categoryId As Guid, ByVal modifiedSubscriptions As SubscriptionByCategoryCollection)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categories/{{{NameOf(categoryId)}}}/subscriptions", Method.PATCH) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryId", Base64Url.Encode(categoryId))
      request.AddBody(modifiedSubscriptions.Values.Select(Function(subscription) New With {.DeviceId = subscription.Device.ID, .Forced = subscription.IsForced}))

      Dim response = _client.Execute(request)
      CheckResponse(response, "DB7E")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' The DELETE body is just the list of device ids.
    ''' </summary>
    Public Sub RemoveSubscriptionsForCategory(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal categoryId As Guid, ByVal removedSubscriptions As SubscriptionByCategoryCollection)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categories/{{{NameOf(categoryId)}}}/subscriptions", Method.DELETE) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryId", Base64Url.Encode(categoryId))
      request.AddBody(removedSubscriptions.Values.Select(Function(subscription) subscription.Device.ID))

      Dim response = _client.Execute(request)
      CheckResponse(response, "2D34")
      ' Nothing more to do
    End Sub

#End Region


#Region "Category management"

    ''' <summary>
    ''' Fetching and parsing are split, so code in the same assembly can get the raw JSON through
    ''' LoadRawCategorizationHierarchy without parsing it.
    ''' </summary>
    Public Function LoadCategorizationHierarchy(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid) As CategorizationHierarchy
      Return CategorizationHierarchyJsonParser.Parse(LoadRawCategorizationHierarchy(permissionToken, remarkGroupId))
    End Function

    ''' <summary>
    ''' Returns the response body untouched, after CheckResponse has confirmed success.
    ''' </summary>
    Friend Function LoadRawCategorizationHierarchy(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid) As String
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categorization")
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())

      Dim response = _client.Execute(request)
      CheckResponse(response, "9EBC")

      Return response.Content
    End Function

    ''' <summary>
    ''' Category group and category ids are always sent Base64Url encoded in URLs, while the remark
    ''' group id uses its plain Guid string.
    ''' </summary>
    Public Sub RemoveCategoryGroup(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal categoryGroupId As Guid)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categorygroups/{{{NameOf(categoryGroupId)}}}", Method.DELETE)
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryGroupId", Base64Url.Encode(categoryGroupId))

      Dim response = _client.Execute(request)
      CheckResponse(response, "094C")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' Same pattern as RemoveCategoryGroup, but on the categories resource.
    ''' </summary>
    Public Sub RemoveCategory(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal categoryId As Guid)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categories/{{{NameOf(categoryId)}}}", Method.DELETE)
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryId", Base64Url.Encode(categoryId))

      Dim response = _client.Execute(request)
      CheckResponse(response, "F31D")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' One entry per culture in the Localizations array of the category and group requests.
    ''' CreateLocalizations always puts a "default" entry first.
    ''' </summary>
    Private Structure CategorizationLocalization
      Public Property Culture As String
      Public Property Caption As String
      Public Property Description As String
    End Structure

    ''' <summary>
    ''' POSTs a new group with the id chosen by the caller. GroupId is Nothing when there is no
    ''' parent group, so the body carries no parent id.
    ''' </summary>
    Public Sub AddCategoryGroup(permissionToken As Guid, remarkGroupId As Guid, parentGroupId As Guid?, id As Guid, caption As MultilingualString, description As MultilingualString, notice As String)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categorygroups", Method.POST) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      ' The caption and description localizations are merged into one list here; see
      ' CreateLocalizations for how cultures are paired.
      request.AddBody(New With {
        .GroupId = If(parentGroupId.HasValue, Base64Url.Encode(parentGroupId.Value), Nothing),
        .Id = Base64Url.Encode(id),
        .Localizations = CreateLocalizations(caption, description),
        .Notice = notice
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "00CD")

      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' Same as AddCategoryGroup, plus the Preselected and Hidden flags.
    ''' </summary>
    Public Sub AddCategory(permissionToken As Guid, remarkGroupId As Guid, parentGroupId As Guid?, id As Guid, caption As MultilingualString, description As MultilingualString, notice As String, isPreselected As Boolean, isHidden As Boolean)
      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categories", Method.POST) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddBody(New With {
        .GroupId = If(parentGroupId.HasValue, Base64Url.Encode(parentGroupId.Value), Nothing),
        .Id = Base64Url.Encode(id),
        .Localizations = CreateLocalizations(caption, description),
        .Notice = notice,
        .Preselected = isPreselected,
        .Hidden = isHidden
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "FC1E")

      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' PATCH that replaces the localizations and notice together. The group's parent is changed
    ''' only through MoveCategoryGroup.
    ''' </summary>
    Public Sub ModifyCategoryGroup(permissionToken As Guid, remarkGroupId As Guid, id As Guid, caption As MultilingualString, description As MultilingualString, notice As String)
      ' The local variable is named categoryGroupId on purpose: NameOf in the path must produce
      ' the same token that AddUrlSegment fills below.
      Dim categoryGroupId = Base64Url.Encode(id)

      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categorygroups/{{{NameOf(categoryGroupId)}}}", Method.PATCH) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryGroupId", categoryGroupId)
      request.AddBody(New With {
        .Localizations = CreateLocalizations(caption, description),
        .Notice = notice
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "60E9")

      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' Category counterpart of ModifyCategoryGroup, which also sends the Preselected and Hidden
    ''' flags.
    ''' </summary>
    Public Sub ModifyCategory(permissionToken As Guid, remarkGroupId As Guid, id As Guid, caption As MultilingualString, description As MultilingualString, notice As String, preselected As Boolean, isHidden As Boolean)
      Dim categoryId = Base64Url.Encode(id)

      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categories/{{{NameOf(categoryId)}}}", Method.PATCH) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryId", categoryId)
      request.AddBody(New With {
        .Localizations = CreateLocalizations(caption, description),
        .Notice = notice,
        .Preselected = preselected,
        .Hidden = isHidden
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "C728")

      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' Moves a group by PATCHing only GroupId. A newParentGroupId without a value sends no parent
    ''' id.
    ''' </summary>
    Public Sub MoveCategoryGroup(permissionToken As Guid, remarkGroupId As Guid, id As Guid, newParentGroupId As Guid?)
      Dim categoryGroupId = Base64Url.Encode(id)

      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categorygroups/{{{NameOf(categoryGroupId)}}}", Method.PATCH) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryGroupId", categoryGroupId)
      request.AddBody(New With {
        .GroupId = If(newParentGroupId.HasValue, Base64Url.Encode(newParentGroupId.Value), Nothing)
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "3A72")
    End Sub
    ''' <summary>
    ''' Same move logic as MoveCategoryGroup, applied to a single category.
    ''' </summary>
    Public Sub MoveCategory(permissionToken As Guid, remarkGroupId As Guid, id As Guid, newParentGroupId As Guid?)
      Dim categoryId = Base64Url.Encode(id)

      Dim request = New RestRequest($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categories/{{{NameOf(categoryId)}}}", Method.PATCH) With {
        .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryId", categoryId)
      request.AddBody(New With {
        .GroupId = If(newParentGroupId.HasValue, Base64Url.Encode(newParentGroupId.Value), Nothing)
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "11E9")

    End Sub

    ''' <summary>
    ''' Lists the devices subscribed to one category. The search text is matched against the same
    ''' eight device fields as LoadMobileDevices, with paging and sorting built the same way.
    ''' </summary>
    Public Function LoadSubscriptionsForCategory(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal categoryId As Guid,
                                                 searchText As String, order As SubscriptionByCategorySortInfo?, Optional itemsPerPage As Integer = 10,
                                                 Optional pageNumber As Integer = 0) _
        As SubscriptionByCategoryCollection

      ' The {categoryId} token is filled with the Base64Url-encoded id, and {remarkGroupId} with
      ' the plain Guid string.
      Dim url As New StringBuilder($"admin/remarkgroups/{{{NameOf(remarkGroupId)}}}/categories/{{{NameOf(categoryId)}}}/devices")

      If Not String.IsNullOrWhiteSpace(searchText) Then
        Dim filterExpression As New StringBuilder()
        searchText = searchText.Replace("'", "''")
        filterExpression.Append("(")
        filterExpression.Append($"startswith(DeviceInternalId,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"(Owner eq '{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(DeviceModel,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(DeviceOperatingSystem,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(DeviceDescription,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(Domain,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"contains(RegistrationCode,'{searchText}')")
        filterExpression.Append(" or ")
        filterExpression.Append($"startswith(MobileClientVersion,'{searchText}')")
        filterExpression.Append(")")
        url.AppendFormat("?$filter={0}", filterExpression.ToUrlDataString())
      End If

      Dim request = New RestRequest(url.ToString())
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("categoryId", Base64Url.Encode(categoryId))

      ' Only return the number of requested items in the response body
      request.AddQueryParameter("$top", (itemsPerPage + 1).ToString())

      ' Offset the first item
      Dim offset = pageNumber * itemsPerPage
      If offset > 0 Then
        request.AddQueryParameter("$skip", offset.ToString())
      End If

      ' Sort only if asc/desc is given
      If order.HasValue Then
        If order.Value.SortDirection <> SortOrder.None Then
          request.AddQueryParameter("$orderby", $"{order.Value.Column.Description} {order.Value.SortDirection.Description}")
        End If
      End If

      Dim response = _client.Execute(request)
      CheckResponse(response, "86B8")
      Return SubscriptionJsonParser.ParseSubscriptionsByCategory(response.Content)
    End Function

#End Region


#Region "Code management"

    ''' <summary>
    ''' A DateTime? validTo of Nothing is sent as a null ValidTo. The label, notice and validTo
    ''' given here are passed to the parser along with the response body to build the returned
    ''' CodeRegistration.
    ''' </summary>
    Public Function GenerateCode(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal label As String, ByVal notice As String, ByVal validTo As DateTime?) As CodeRegistration
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/codes", Method.POST) With {
          .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddBody(New With {
          .Label = label,
          .ValidTo = validTo,
          .Notice = notice
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "92E8")

      ' Extract generated code
      Return CodeRegistrationJsonParser.ParseGeneratedCode(response.Content, label, notice, validTo)
    End Function

    ''' <summary>
    ''' All three fields are sent every time, so passing Nothing for validTo sends a null ValidTo
    ''' instead of leaving it out.
    ''' </summary>
    Public Sub ModifyCode(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal codeRegistrationId As Guid, ByVal label As String, ByVal notice As String, ByVal validTo As DateTime?)
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/codes/{codeRegistrationId}", Method.PATCH) With {
          .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("codeRegistrationId", codeRegistrationId.ToString())
      request.AddBody(New With {
          .Label = label,
          .ValidTo = validTo,
          .Notice = notice
      })

      Dim response = _client.Execute(request)
      CheckResponse(response, "27F8")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' The code registration id goes into the URL in plain Guid form, and no body is added.
    ''' </summary>
    Public Sub RemoveCode(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid, ByVal codeRegistrationId As Guid)
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/codes/{codeRegistrationId}", Method.DELETE) With {
          .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())
      request.AddUrlSegment("codeRegistrationId", codeRegistrationId.ToString())

      Dim response = _client.Execute(request)
      CheckResponse(response, "4F4A")
      ' Nothing more to do
    End Sub

    ''' <summary>
    ''' GET of every code registration of the group. There is no paging or filtering.
    ''' </summary>
    Public Function LoadCodes(ByVal permissionToken As Guid, ByVal remarkGroupId As Guid) As CodeRegistrationCollection
      Dim request = New RestRequest("admin/remarkgroups/{remarkGroupId}/codes") With {
          .RequestFormat = DataFormat.Json
      }
      request.AddHeader("permissionToken", permissionToken.ToString())
      request.AddUrlSegment("remarkGroupId", remarkGroupId.ToString())

      Dim response = _client.Execute(request)
      CheckResponse(response, "D5C1")

      Return CodeRegistrationJsonParser.ParseCodeRegistrations(response.Content)
    End Function

#End Region


#Region "Helpers"

    ''' <summary>
    ''' Target for the JSON error body. Only its Message property is read, and it is matched against
    ''' the ExMsg enumeration names.
    ''' </summary>
    Private Structure MobileServiceResponseResult
      Public Property Message As String
    End Structure

    ''' <summary>
    ''' Shared by every API call. It returns normally on success and otherwise throws a
    ''' MobileServiceException that carries errorId, so the exception shows which call failed.
    ''' </summary>
    Private Shared Sub CheckResponse(ByVal response As IRestResponse, ByVal errorId As String, Optional ByVal optionalSuccessfulStatusCodes As HashSet(Of HttpStatusCode) = Nothing)
      ' Extra accepted codes are checked first, so they win even when a transport error is also
      ' set.
      If optionalSuccessfulStatusCodes IsNot Nothing AndAlso optionalSuccessfulStatusCodes.Contains(response.StatusCode) Then
        Return ' We consider this as an OK response
      End If
      ' Transport-level failures are wrapped with the original exception as the inner one, before
      ' the status code is looked at.
      If response.ErrorException IsNot Nothing Then
        Throw New MobileServiceException(errorId, response.ErrorException, response.Content)
      End If
      If Not response.StatusCode.IsSuccessStatusCode() Then
        ' The content type must match this string exactly. For example, "application/json" without
        ' the charset goes to the plain branch.
        If response.ContentType = "application/json; charset=utf-8" Then
          ' We have an error response and can try to parse its structured description
          Dim message = MobileServiceException.ExMsg.UnexpectedStatusCode
          Dim textContent = response.Content
          Try
            Dim deserializer = New RestSharp.Serialization.Json.JsonDeserializer()
            deserializer.Deserialize(Of MobileServiceResponseResult)(response)
            Dim mobileServiceResponseResult = deserializer.Deserialize(Of MobileServiceResponseResult)(response)
            ' Enum.TryParse takes its enumeration type from message. A Message that is not a
            ' member name keeps the raw Message text instead of the whole body.
            If Not [Enum].TryParse(mobileServiceResponseResult.Message, message) Then
              ' At this point, the error message is from an unknown enumeration member
              message = MobileServiceException.ExMsg.ExpectedStatusCodeWithUnknownErrorMessage
              textContent = mobileServiceResponseResult.Message
            End If
          Catch ex As Exception
            ' When the body cannot be deserialized, textContent stays the raw response content.
            message = MobileServiceException.ExMsg.ExpectedStatusCodeWithUnknownErrorMessage
          End Try
          ' Every JSON error response leaves through this throw, carrying the status code, the
          ' text and the chosen ExMsg value.
          Throw New MobileServiceException(errorId, response.StatusCode, textContent, message)
        Else
          ' Non-JSON errors carry only the status code and the raw body.
          Throw New MobileServiceException(errorId, response.StatusCode, response.Content)
        End If
      End If
    End Sub

#Region "Localization handling"

    ''' <summary>
    ''' Pairs captions and descriptions by culture. For example, captions in de and fr with
    ''' descriptions in de and it give the entries default, de (with its description) and fr (empty
    ''' description); the it description is dropped.
    ''' </summary>
    Private Function CreateLocalizations(captionStrings As MultilingualString, descriptionStrings As MultilingualString) As List(Of CategorizationLocalization)
      Dim localizations = New List(Of CategorizationLocalization)()

      ' The "default" entry always comes first and takes the Default values of both strings.
      Dim defaultLocalization = New CategorizationLocalization With {
        .Culture = "default",
        .Caption = captionStrings.Default,
        .Description = descriptionStrings.Default
      }
      localizations.Add(defaultLocalization)

      ' The loop runs over caption cultures only, so a culture that has only a description is
      ' never sent.
      For Each locString As LocalizedString In captionStrings.Localizations.Values
        ' A culture missing from descriptionStrings gets String.Empty instead of Nothing.
        Dim localization = New CategorizationLocalization With {
          .Culture = locString.Culture.Name,
          .Caption = locString.Value,
          .Description = If(descriptionStrings.Contains(locString.Culture), descriptionStrings.Localizations(locString.Culture).Value, String.Empty)
        }
        localizations.Add(localization)
      Next

      Return localizations
    End Function

#End Region

#Region "Push notification management helpers"

    ''' <summary>
    ''' Category tags are Base64Url-encoded ids. Nothing or an empty set gives Nothing.
    ''' </summary>
    Private Function CreateCategoryNotificationTags(ByVal categories As HashSet(Of Guid)) As IEnumerable(Of String)
      If categories Is Nothing OrElse Not categories.Any() Then
        Return Nothing
      End If

      Return categories.Select(Function(c) Base64Url.Encode(c)).ToList()
    End Function

    ''' <summary>
    ''' Returns Nothing only for a null set. An empty set gives an empty list, though
    ''' SendPushNotification only calls this for non-empty sets.
    ''' </summary>
    Private Function CreateDomainNotificationTags(ByVal domains As HashSet(Of String)) As IEnumerable(Of String)
      If domains Is Nothing Then
        Return Nothing
      End If

      Return domains.ToList()
    End Function

    ''' <summary>
    ''' Same behavior as CreateDomainNotificationTags, used for registration codes.
    ''' </summary>
    Private Function CreateCodeNotificationTags(ByVal codes As HashSet(Of String)) As IEnumerable(Of String)
      If codes Is Nothing Then
        Return Nothing
      End If

      Return codes.ToList()
    End Function

#End Region


#Region "Proxy helpers"

    ''' <summary>
    ''' Reads the current proxy from ProxySettings each time it is called, so it also serves for
    ''' reapplying the proxy after a change.
    ''' </summary>
    Private Shared Sub SetupProxy(ByVal client As IRestClient)
      client.Proxy = ProxySettings.GetCurrentProxy()
    End Sub

    ''' <summary>
    ''' Handler for the proxy settings' Modified event, attached in the constructor only when the
    ''' data source is open. It reapplies the proxy to this instance's client.
    ''' </summary>
    Private Sub ProxyModified(ByVal sender As Utils.Persistency.IPersistenceStatus)
      ' Recalculate the mobile service client proxy settings
      SetupProxy(Me._client)
    End Sub

#End Region

#End Region

  End Class
End Namespace
