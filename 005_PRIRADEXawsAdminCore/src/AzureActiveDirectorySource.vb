' Connects a configured directory-service source to Azure Active Directory through the Microsoft
' Graph REST API. It searches users, groups and devices, validates users, reads the attribute
' schema and turns Graph JSON entries into User, Group and Computer entities. Every Graph call
' goes through GetConnection, which reuses one cached RestClient, reapplies the current proxy and,
' for requests that need authorization, adds a bearer token. RefreshAccessTokenIfRequired obtains
' that token with a client-credentials request signed by the active certificate. Search results
' flow through ExtractEntryAttributes, ParseAttributeValue and CreateEntity. Setters track
' modification through ObjectBase, and tenant, application and certificate changes raise a
' publication flag that Add, Edit and MarkAsPublished clear.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports PRIRADEX.aws.Admin
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.ExceptionHandling
Imports PRIRADEX.Utils.Persistency
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RestSharp

''' <summary>
''' One instance represents one tenant connection. The REST client and the access token are cached
''' per instance, and the token is only replaced when it is missing or expired, so a change to
''' TenantId, ApplicationId or ActiveCertificate reaches Graph calls once the cached token has
''' lapsed.
''' </summary>
Public Class AzureActiveDirectorySource
    Inherits ObjectBase
    Implements IDirectoryServiceSource
    Implements IStorableItem

    ''' <summary>
    ''' The value is constant, and IsEqual compares it before casting the other source to this
    ''' class.
    ''' </summary>
    Public ReadOnly Property Type As DirectoryServiceType Implements IDirectoryServiceSource.Type
        Get
            Return DirectoryServiceType.AzureActiveDirectory
        End Get
    End Property

    Public ReadOnly Property ID As String Implements IDirectoryServiceSource.ID
        Get
            Return _id
        End Get
    End Property
    Private _id As String

    ''' <summary>
    ''' SetPublicationNeed sets this flag only from the TenantId, ApplicationId and
    ''' ActiveCertificate setters. Add, Edit and MarkAsPublished clear it, and Edit reads it through
    ''' MarkReferencingObjects before clearing it.
    ''' </summary>
    Public ReadOnly Property NeedsPublication As Boolean Implements IDirectoryServiceSource.NeedsPublication
        Get
            Return _needsPublication
        End Get
    End Property
    Private _needsPublication As Boolean = False

    Public Property Name As String Implements IDirectoryServiceSource.Name
        Get
            Return _name
        End Get
        Set(Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so replacing
            ' Nothing with "" does not mark the object as modified.
            If _name <> Value Then
                _name = Value
                MarkAsModified()
            End If
        End Set
    End Property
    Private _name As String

    ''' <summary>
    ''' The tenant is used as the URL segment of the token request and inside the audience claim of
    ''' the signed assertion.
    ''' </summary>
    Public Property TenantId As String
        Get
            Return _tenantId
        End Get
        Set(value As String)
            If (_tenantId <> value) Then
                _tenantId = value
                MarkAsModified()
                ' Unlike Name or Notice, a connection setting also requires publication, which
                ' later makes Edit mark the remarks that refer to this source.
                SetPublicationNeed()
            End If
        End Set
    End Property
    Private _tenantId As String

    ''' <summary>
    ''' The application id is sent as client_id and is also written as both issuer and subject of
    ''' the client assertion.
    ''' </summary>
    Public Property ApplicationId As String
        Get
            Return _applicationId
        End Get
        Set(value As String)
            If (_applicationId <> value) Then
                _applicationId = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    Private _applicationId As String

    Public Property ActiveCertificate As Certificate
        Get
            Return _activeCertificate
        End Get
        Set(value As Certificate)
            ' Object.Equals copes with Nothing on either side, so assigning Nothing over Nothing
            ' is no change, while Nothing over a certificate counts as one.
            If Not Object.Equals(_activeCertificate, value) Then
                _activeCertificate = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    Private _activeCertificate As Certificate

    ''' <summary>
    ''' The Friend constructor subscribes this collection's Modified event to CertificatesChanged.
    ''' CreateNew assigns a fresh collection without that subscription.
    ''' </summary>
    Public ReadOnly Property Certificates As CertificateCollection
        Get
            Return _Certificates
        End Get
    End Property
    Private _Certificates As CertificateCollection

    Public Property Notice As String Implements IDirectoryServiceSource.Notice
        Get
            Return _notice
        End Get
        Set(Value As String)
            If _notice <> Value Then
                _notice = Value
                MarkAsModified()
            End If
        End Set
    End Property
    Private _notice As String

    ''' <summary>
    ''' Changing the default flag marks the object modified but does not require publication.
    ''' </summary>
    Public Property IsDefault As Boolean Implements IDirectoryServiceSource.IsDefault
        Get
            Return _isDefault
        End Get
        Set(Value As Boolean)
            If _isDefault <> Value Then
                _isDefault = Value
                MarkAsModified()
            End If
        End Set
    End Property
    Private _isDefault As Boolean

    ''' <summary>
    ''' Microsoft users have access to all portals.
    ''' </summary>
    Public ReadOnly Property SubmitDirectoryServiceInformationToClients As Boolean Implements IDirectoryServiceSource.SubmitDirectoryServiceInformationToClients
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Both construction paths set this to True, and nothing else in the class changes it.
    ''' </summary>
    Public ReadOnly Property IsSettingsSource As Boolean Implements IDirectoryServiceSource.IsSettingsSource
        Get
            Return _isSettingsSource
        End Get
    End Property
    Private _isSettingsSource As Boolean
    Public ReadOnly Property IsGlobalCatalog As Boolean Implements IDirectoryServiceSource.IsGlobalCatalog
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The client is created lazily on the first GetConnection call and then reused for all Graph
    ''' requests. ProxyModified updates its proxy when the proxy settings change.
    ''' </summary>
    Private _client As IRestClient
    ''' <summary>
    ''' The token is replaced by RefreshAccessTokenIfRequired once the current UTC time reaches its
    ''' ExpirationTime.
    ''' </summary>
    Private _accessToken As AzureActiveDirectoryAccessToken

    ''' <summary>
    ''' The fields are set directly instead of through the setters, so building the object triggers
    ''' no MarkAsModified or SetPublicationNeed. The certificates argument must not be Nothing,
    ''' because subscribing to its Modified event dereferences it.
    ''' </summary>
    Friend Sub New(id As String, name As String, tenantId As String, applicationId As String, certificates As CertificateCollection, activeCertificate As Certificate, notice As String, isDefault As Boolean)
        _id = id
        _name = name
        _tenantId = tenantId
        _applicationId = applicationId
        _Certificates = certificates
        _activeCertificate = activeCertificate
        _notice = notice
        _isDefault = isDefault

        _isSettingsSource = True

        ' A change inside the certificate collection must dirty the source itself, so that the
        ' next store includes the new certificate set.
        AddHandler _Certificates.Modified, AddressOf CertificatesChanged

        ' MarkAsLoaded comes last, after every field is assigned, so the fresh instance starts in
        ' the loaded state.
        MarkAsLoaded()
    End Sub

    Private Sub New()
        ' Used within CreateNew only -> pls see there
    End Sub

    ''' <summary>
    ''' The new source gets a random GUID string as its id and an empty certificate collection. It
    ''' has no active certificate and no name, tenant or application, and it starts in the loaded
    ''' state with no publication need.
    ''' </summary>
    Public Shared Function CreateNew() As AzureActiveDirectorySource
        Dim objectSource As New AzureActiveDirectorySource()
        objectSource._id = Guid.NewGuid().ToString()
        objectSource._isSettingsSource = True
        objectSource._Certificates = New CertificateCollection()
        objectSource.MarkAsLoaded()
        Return objectSource
    End Function

    ''' <summary>
    ''' The certificate collection is cloned first. The active certificate is then looked up by Id
    ''' in the cloned collection, so the copy's active certificate is a member of its own collection
    ''' and not of the original's. This requires a non-Nothing active certificate whose Id exists in
    ''' the collection.
    ''' </summary>
    Public Function Clone() As IDirectoryServiceSource Implements IDirectoryServiceSource.Clone
        Dim clonedCertificates As CertificateCollection = _Certificates.Clone()
        Return New AzureActiveDirectorySource(_id, _name, _tenantId, _applicationId, clonedCertificates, clonedCertificates(_activeCertificate.Id),
                                              _notice, _isDefault)
    End Function

    ''' <summary>
    ''' The source is marked modified only when the collection reports added, removed or modified
    ''' items. An event with all three sets empty leaves the source's state as it is.
    ''' </summary>
    Private Sub CertificatesChanged(sender As IPersistenceStatus)
        Dim changedCertificates As CertificateCollection = CType(sender, CertificateCollection)
        If changedCertificates.AddedItems.Any OrElse changedCertificates.RemovedItems.Any OrElse changedCertificates.ModifiedItems.Any Then
            MarkAsModified()
        End If
    End Sub

    Public Function GetEntryPoint() As EntryPoint Implements IDirectoryServiceSource.GetEntryPoint
        Return New EntryPoint(Me)
    End Function

    ''' <summary>
    ''' Azure sources have no naming context, so callers always receive an empty string.
    ''' </summary>
    Public Function QueryDefaultNamingContext() As String Implements IDirectoryServiceSource.QueryDefaultNamingContext
        Return String.Empty
    End Function

    Public Function GetChilds(entry As EntryPoint) As List(Of EntryPoint) Implements IDirectoryServiceSource.GetChilds
        ' I will not give realy childs - the childs when call to the main folder is:
        ' Users - people who could be involved by request
        ' Devices - devices - I don't know where they could used - but maybe they could get requirements too
        ' Groups - target for requests
        Return New List(Of EntryPoint)
    End Function

    ''' <summary>
    ''' The public overload searches by name prefixes only. FindItems reaches the private overloads
    ''' with idsOnly set to True when ids must match as well.
    ''' </summary>
    Public Function Find(path As String, term As String, objectTypes As ObjectType) As List(Of Entity) Implements IDirectoryServiceSource.Find
        Return Find(path, term, objectTypes, False)
    End Function

    Private Function Find(path As String, term As String, objectTypes As ObjectType, idsOnly As Boolean) As List(Of Entity)
        ' Several terms can be given in one string separated by semicolons. For example, "ann;bob"
        ' yields the terms "ann" and "bob", and each term becomes its own group of OR clauses.
        Dim searchTerms = DirectoryService.Helper.EscapeSearchTerm(term).Split(";"c)
        Return Find(path, searchTerms, objectTypes, idsOnly)
    End Function

    Private Function Find(path As String, terms As IEnumerable(Of String), objectTypes As ObjectType, idsOnly As Boolean) As List(Of Entity)
        ' These two checks sit outside the Try block, so they reach the caller as plain
        ' ArgumentExceptions. Argument errors raised later inside the Try are wrapped as
        ' InvalidSearchPattern.
        If terms Is Nothing OrElse Not terms.Any() Then
            Throw New ArgumentException("No search term specified.", "term")
        End If
        If objectTypes = ObjectType.None Then
            Throw New ArgumentException("No categories specified.", NameOf(objectTypes))
        End If

        Dim result = New List(Of Entity)
        Try
            Dim usersListFilter = New StringBuilder()
            Dim groupsListFilter = New StringBuilder()
            ' Duplicate and empty terms are skipped. For terms "ann" and "bob" the users filter
            ' becomes startsWith(displayName,'ann') or startsWith(userPrincipalName,'ann') or
            ' startsWith(displayName,'bob') or startsWith(userPrincipalName,'bob'). With idsOnly,
            ' each term's group is prefixed with an id eq 'term' or clause.
            For Each term In terms.Distinct()
                If Not String.IsNullOrEmpty(term) Then
                    If usersListFilter.Length > 0 Then
                        usersListFilter.Append(" or ")
                    End If
                    If idsOnly Then
                        usersListFilter.Append($"id eq '{term}' or ")
                    End If
                    usersListFilter.Append($"startsWith(displayName,'{term}') or startsWith(userPrincipalName,'{term}')")
                    If groupsListFilter.Length > 0 Then
                        groupsListFilter.Append(" or ")
                    End If
                    If idsOnly Then
                        groupsListFilter.Append($"id eq '{term}' or ")
                    End If
                    ' The groups filter matches the display name only, and the devices request
                    ' reuses this same filter.
                    groupsListFilter.Append($"startsWith(displayName,'{term}')")
                End If
            Next

            ' Only id, displayName and userPrincipalName are selected, because CreateEntity needs
            ' the first two and GetUserName reads the third.
            Dim attributes = GetRequiredEntityAttributes()

            Const uriPattern As String = "{ObjectContainer}"
            ' The placeholder in the resource template is filled per search sequence, so a single
            ' request object serves the users, groups and devices lists in turn.
            Dim request = New RestRequest(uriPattern, Method.GET)
            request.RequestFormat = DataFormat.Json
            ' with ConsistencyLevel=eventual and $count=true, searching is more performant and allows for advanced search capabilities
            ' however, the search complexity is limited (e.g. when using $select, $filter, and $orderby together, assumably depending on attributes)
            request.AddHeader("ConsistencyLevel", "eventual")
            request.AddQueryParameter("$count", "true")
            request.AddQueryParameter("$select", GenerateSelectParameterString(attributes.Keys.ToList()))
            request.AddUrlSegment("GroupId", path)
            ' GetConnection adds the bearer header once. That header stays on the request for
            ' every sequence in the loop.
            Dim Client = GetConnection(request)
            ' Search sequences: In case of an unsupported search request, the request is dismissed.
            ' Hence, exact searches (e.g. for usersPrincipalName which is different in settings sources) won't work when searching in combined categories.
            Dim searchSequences = New List(Of SearchSequenceData)
            ' Each requested category adds one request. OrganisationalUnit is served by the groups
            ' list and produces Group entities. For example, User together with Computer issues a
            ' users request and then a devices request, and the results appear in that order.
            If objectTypes.HasFlag(ObjectType.User) Then
                searchSequences.Add(New SearchSequenceData() With {.EntityType = ObjectType.User, .ListName = "users", .Filter = usersListFilter.ToString()})
            End If
            If objectTypes.HasFlag(ObjectType.Group) OrElse objectTypes.HasFlag(ObjectType.OrganisationalUnit) Then
                searchSequences.Add(New SearchSequenceData() With {.EntityType = ObjectType.Group, .ListName = "groups", .Filter = groupsListFilter.ToString()})
            End If
            If objectTypes.HasFlag(ObjectType.Computer) Then
                searchSequences.Add(New SearchSequenceData() With {.EntityType = ObjectType.Computer, .ListName = "devices", .Filter = groupsListFilter.ToString()})
            End If
            For Each searchSequence In searchSequences
                ' The previous sequence's container segment and $filter are removed before the new
                ' ones are added, so the parameters do not pile up on the reused request. On the
                ' first pass nothing matches, and removing Nothing from the parameter list changes
                ' nothing.
                request.Parameters.Remove(request.Parameters.FirstOrDefault(Function(p) p.Type = ParameterType.UrlSegment AndAlso p.Name = "ObjectContainer"))
                request.AddUrlSegment("ObjectContainer", searchSequence.ListName)
                request.Parameters.Remove(request.Parameters.FirstOrDefault(Function(p) p.Type = ParameterType.QueryString AndAlso p.Name = "$filter"))
                request.AddQueryParameter("$filter", searchSequence.Filter)
                Dim response = Client.Execute(request)
                ' BadRequest is passed through CheckResponse here, so one category Graph rejects
                ' does not abort the other categories.
                CheckResponse(response, "9924", New HashSet(Of HttpStatusCode) From {HttpStatusCode.BadRequest})
                ' Result will be empty in that case. Hence, ignore it.
                If response.StatusCode = HttpStatusCode.BadRequest Then
                    Continue For
                End If
                ' Only the first page of each list is read, and @odata.nextLink is not followed in
                ' this method.
                Dim contentObject As JObject = JsonConvert.DeserializeObject(Of JObject)(response.Content)
                For Each result_entry In contentObject.Item("value")
                    Dim attributeValues = ExtractEntryAttributes(result_entry, attributes)
                    result.Add(CreateEntity(searchSequence.EntityType, Me, attributeValues))
                Next
            Next
        Catch argEx As ArgumentException
            ' Only ArgumentExceptions raised inside the Try block get the invalid-pattern message.
            ' Every other failure, including the NotImplementedException from CreateEntity,
            ' becomes SearchFailed.
            Throw New Exceptions.AzureActiveDirectoryException(Exceptions.AzureActiveDirectoryException.ExMsg.InvalidSearchPattern, "D270", ErrorSeverity.Normal, argEx)
        Catch ex As Exception
            Throw New Exceptions.AzureActiveDirectoryException(Exceptions.AzureActiveDirectoryException.ExMsg.SearchFailed, "56F3", ErrorSeverity.Normal, ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The method builds an OData filter from the attribute, value and comparison, then reads pages
    ''' of the users or devices list. With the Any comparison no filter is sent, every entry is
    ''' fetched, and only entries that have a value for the attribute are kept. Any other comparison
    ''' returns after the first page.
    ''' </summary>
    Public Function FindByAttribute(path As String, attribute As AttributeDefinition, attributeValue As AttributeComparisonValue,
                                    attributeObjectType As ObjectType, comparisonType As AttributeComparisonType,
                                    isCancelRequested As CancelCheckDelegate) As List(Of Entity) Implements IDirectoryServiceSource.FindByAttribute
        If attribute Is Nothing OrElse String.IsNullOrEmpty(attribute.Name) Then
            Throw New ArgumentException("No attribute specified.", NameOf(attribute))
        End If
        Dim result As New List(Of Entity)
        Try
            Dim attributeFilter As String = Nothing
            Dim attributeFilterValue As String
            ' With Any, the value is never examined and attributeFilter stays Nothing, so no
            ' $filter is sent.
            If comparisonType <> AttributeComparisonType.Any Then
                If TypeOf attributeValue Is AttributeComparisonValueString Then
                    Dim value = CType(attributeValue, AttributeComparisonValueString)
                    ' Apostrophes are doubled for the OData string literal, so O'Brien becomes
                    ' 'O''Brien'. A Nothing string becomes ''.
                    Dim escapedValue As String = If(value.Value, String.Empty).Replace("'", "''")
                    attributeFilterValue = $"'{escapedValue}'"
                ElseIf TypeOf attributeValue Is AttributeComparisonValueBoolean Then
                    attributeFilterValue = CType(attributeValue, AttributeComparisonValueBoolean).ToString().ToLower()
                ElseIf TypeOf attributeValue Is AttributeComparisonValueDateTime Then
                    ' The DateTime is formatted as stored and gets a literal Z suffix. No
                    ' time-zone conversion happens here.
                    attributeFilterValue = CType(attributeValue, AttributeComparisonValueDateTime).Value.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'")
                ElseIf TypeOf attributeValue Is AttributeComparisonValueInteger Then
                    attributeFilterValue = CType(attributeValue, AttributeComparisonValueInteger).Value.ToString()
                ElseIf TypeOf attributeValue Is AttributeComparisonValueDecimal Then
                    attributeFilterValue = CType(attributeValue, AttributeComparisonValueDecimal).Value.ToString()
                ElseIf TypeOf attributeValue Is AttributeComparisonValueDouble Then
                    attributeFilterValue = CType(attributeValue, AttributeComparisonValueDouble).Value.ToString()
                ElseIf TypeOf attributeValue Is AttributeComparisonValueLong Then
                    attributeFilterValue = CType(attributeValue, AttributeComparisonValueLong).Value.ToString()
                Else
                    ' Value types not listed here throw, and the general handler wraps the
                    ' exception as SearchFailed.
                    Throw New NotImplementedException()
                End If
                Select Case comparisonType
                    Case AttributeComparisonType.Exact
                        attributeFilter = $"{attribute.Name} eq {attributeFilterValue}"
                    Case AttributeComparisonType.StartsWith
                        attributeFilter = $"startsWith({attribute.Name}, {attributeFilterValue})"
                    Case AttributeComparisonType.Contains
                        attributeFilter = $"contains({attribute.Name}, {attributeFilterValue})"
                    Case AttributeComparisonType.EndsWith
                        attributeFilter = $"endsWith({attribute.Name}, {attributeFilterValue})"
                    Case AttributeComparisonType.GreaterThan
                        attributeFilter = $"{attribute.Name} gt {attributeFilterValue}"
                    Case AttributeComparisonType.LessThan
                        attributeFilter = $"{attribute.Name} lt {attributeFilterValue}"
                    ' Before and After produce the same lt and gt operators as LessThan and
                    ' GreaterThan, so the two pairs differ only in how callers name them.
                    Case AttributeComparisonType.Before
                        attributeFilter = $"{attribute.Name} lt {attributeFilterValue}"
                    Case AttributeComparisonType.After
                        attributeFilter = $"{attribute.Name} gt {attributeFilterValue}"
                    Case Else
                        Throw New NotImplementedException(comparisonType.ToString())
                End Select
            End If

            Dim uriBuilder As New StringBuilder()
            ' An optional path is put in front of the collection name, so the request goes to
            ' path/users or path/devices, or to /users and /devices when no path is given.
            If Not String.IsNullOrWhiteSpace(path) Then
                uriBuilder.Append(path)
            End If
            Select Case attributeObjectType
                Case ObjectType.User
                    uriBuilder.Append("/users")
                Case ObjectType.Computer
                    uriBuilder.Append("/devices")
                ' Groups and other object types are not searchable by attribute here. The
                ' exception is raised inside the Try, so callers receive it wrapped as
                ' SearchFailed.
                Case Else
                    Throw New NotImplementedException(attributeObjectType.ToString())
            End Select

            ' Make sure the search attribute is selected - otherwise results cannot be evaluated
            Dim selectedAttributes = GetRequiredEntityAttributes()
            ' GetRequiredEntityAttributes returns a new collection on each call, so adding the
            ' search attribute here does not leak into other searches.
            If Not selectedAttributes.ContainsKey(attribute.Name) Then
                selectedAttributes.Add(attribute)
            End If

            Dim reached_end As Boolean = False
            Dim selectParameterString = GenerateSelectParameterString(selectedAttributes.Keys)

            Dim isFirstRequest As Boolean = True
            While Not reached_end
                ' If cancellation is requested before a page, the loop ends and the entities
                ' gathered so far are returned.
                If isCancelRequested.Invoke() Then
                    Exit While
                End If
                ' On later pages uriBuilder holds the relative part of the next link, which
                ' already carries the original query options.
                Dim request = New RestRequest(uriBuilder.ToString(), Method.GET)
                request.RequestFormat = DataFormat.Json
                request.AddHeader("ConsistencyLevel", "eventual")
                ' Query count and select only for the first request - otherwise syntax will be incorrect for GraphAPI
                If isFirstRequest Then
                    request.AddQueryParameter("$count", "true")
                    request.AddQueryParameter("$select", selectParameterString)
                    request.AddQueryParameter("$top", DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT.ToString()) ' one more for proper detection of size limit
                    If Not String.IsNullOrEmpty(attributeFilter) Then
                        request.AddQueryParameter("$filter", attributeFilter)
                    End If
                End If

                Dim client = GetConnection(request)
                Dim response = client.Execute(request)
                CheckResponse(response, "CA20", Nothing)

                Dim contentObject As JObject = JsonConvert.DeserializeObject(Of JObject)(response.Content)
                Dim entryCount As Integer = 0
                Dim pageResult As New List(Of Entity)
                For Each result_entry In contentObject.Item("value")
                    entryCount += 1
                    ' Cancellation inside a page stops reading entries, but the entries already
                    ' read on that page are still returned or added below.
                    If isCancelRequested.Invoke Then
                        Exit For
                    End If

                    Dim attributeValues = ExtractEntryAttributes(result_entry, selectedAttributes)
                    ' With a server-side filter every returned entry counts as a match. With Any,
                    ' an entry counts only when its value list for the attribute is non-empty,
                    ' because ExtractEntryAttributes adds an empty list when the property is
                    ' missing or null.
                    If comparisonType <> AttributeComparisonType.Any OrElse (attributeValues.ContainsKey(attribute.Name) AndAlso attributeValues(attribute.Name).Any()) Then
                        pageResult.Add(CreateEntity(attributeObjectType, Me, attributeValues))
                    End If
                Next
                ' Filtered searches return after the first page, so they yield at most
                ' ATTRIBUTE_SEARCH_SIZE_LIMIT entities.
                If comparisonType <> AttributeComparisonType.Any Then
                    Return pageResult
                End If
                result.AddRange(pageResult)
                ' With $top = 101 and no server-side filter, pages are collected until one
                ' page has fewer than 101 entries, meaning no more data. Collection also stops
                ' when at least 101 matches have been gathered. Entries without a value for the
                ' attribute are not counted in result.Count, so that total can pass 101
                ' between checks.
                If entryCount < DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT OrElse result.Count >= DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT Then
                    Return result
                End If
                ' Without a next link the server has no more pages, so the collected result is
                ' final.
                Dim nextLinkValue = contentObject.Item("@odata.nextLink")
                If nextLinkValue Is Nothing Then
                    Return result
                Else
                    uriBuilder.Length = 0
                    ' The next link is absolute. Cutting off as many characters as the client's
                    ' BaseUrl has leaves the relative path and query for the next RestRequest, for
                    ' example dropping the first 34 characters when the base URL is 34 characters
                    ' long.
                    uriBuilder.Append(nextLinkValue.Value(Of String).Substring(client.BaseUrl.ToString().Length))
                    ' After the first request - select, count, and filter values are in querried odata 
                    isFirstRequest = False
                End If
            End While

        Catch argEx As ArgumentException
            ' The same wrapping as in Find applies, with this method's own error identifiers.
            Throw New Exceptions.AzureActiveDirectoryException(Exceptions.AzureActiveDirectoryException.ExMsg.InvalidSearchPattern, "4E25", ErrorSeverity.Normal, argEx)
        Catch ex As Exception
            Throw New Exceptions.AzureActiveDirectoryException(Exceptions.AzureActiveDirectoryException.ExMsg.SearchFailed, "9CBF", ErrorSeverity.Normal, ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The method looks up users whose attribute equals the value. NotFound remains when nothing
    ''' matches, Disabled is set while only disabled accounts have been seen, and Valid is set,
    ''' ending the scan, as soon as an enabled account is found. For example, a disabled match
    ''' followed by an enabled one yields Valid. On cancellation the state reached so far is
    ''' returned.
    ''' </summary>
    Public Function CheckUser(path As String, attribute As AttributeDefinition, attributeValue As AttributeComparisonValue,
                              isCancelRequested As CancelCheckDelegate) As UserValidationResult Implements IDirectoryServiceSource.CheckUser
        If attribute Is Nothing OrElse String.IsNullOrEmpty(attribute.Name) Then
            Throw New ArgumentException("No attribute specified.", NameOf(attribute))
        End If
        Dim result As UserValidationResult = UserValidationResult.NotFound

        Try
            Dim attributeFilter As String = Nothing
            Dim attributeFilterValue As String
            ' Values are formatted as in FindByAttribute, but CheckUser always compares with eq
            ' and has no Any case.
            If TypeOf attributeValue Is AttributeComparisonValueString Then
                Dim value = CType(attributeValue, AttributeComparisonValueString)
                Dim escapedValue As String = If(value.Value, String.Empty).Replace("'", "''")
                attributeFilterValue = $"'{escapedValue}'"
            ElseIf TypeOf attributeValue Is AttributeComparisonValueBoolean Then
                attributeFilterValue = CType(attributeValue, AttributeComparisonValueBoolean).ToString().ToLower()
            ElseIf TypeOf attributeValue Is AttributeComparisonValueDateTime Then
                attributeFilterValue = CType(attributeValue, AttributeComparisonValueDateTime).Value.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'")
            ElseIf TypeOf attributeValue Is AttributeComparisonValueInteger Then
                attributeFilterValue = CType(attributeValue, AttributeComparisonValueInteger).Value.ToString()
            ElseIf TypeOf attributeValue Is AttributeComparisonValueDecimal Then
                attributeFilterValue = CType(attributeValue, AttributeComparisonValueDecimal).Value.ToString()
            ElseIf TypeOf attributeValue Is AttributeComparisonValueDouble Then
                attributeFilterValue = CType(attributeValue, AttributeComparisonValueDouble).Value.ToString()
            ElseIf TypeOf attributeValue Is AttributeComparisonValueLong Then
                attributeFilterValue = CType(attributeValue, AttributeComparisonValueLong).Value.ToString()
            Else
                Throw New NotImplementedException()
            End If
            ' A string array cannot be compared by eq operator - only by strring values
            If attribute.Name = "proxyAddresses" Then
                ' For example, a value 'x' produces proxyAddresses/any(s:s eq 'x'), which matches
                ' users with any address equal to x.
                attributeFilter = $"{attribute.Name}/any(s:s eq {attributeFilterValue})"
            Else
                attributeFilter = $"{attribute.Name} eq {attributeFilterValue}"
            End If

            Dim uriBuilder As New StringBuilder()
            If Not String.IsNullOrWhiteSpace(path) Then
                uriBuilder.Append(path)
            End If
            uriBuilder.Append("/users")

            ' Make sure the attribute is selected when ever comparison takes place
            Dim selectedAttributes = GetRequiredUserAttributes()
            If Not selectedAttributes.ContainsKey(attribute.Name) Then
                selectedAttributes.Add(attribute)
            End If

            Dim reached_end As Boolean = False
            Dim selectParameterString = GenerateSelectParameterString(selectedAttributes.Keys)

            Dim isFirstRequest As Boolean = True
            While Not reached_end
                If isCancelRequested.Invoke() Then Exit While

                Dim request = New RestRequest(uriBuilder.ToString(), Method.GET)
                request.RequestFormat = DataFormat.Json
                request.AddHeader("ConsistencyLevel", "eventual")
                ' Query count, select and filter only for the first request - otherwise syntax will be incorrect for GraphAPI
                If isFirstRequest Then
                    request.AddQueryParameter("$count", "true")
                    request.AddQueryParameter("$select", selectParameterString)
                    ' Ensures that the requested attribute is delivered. If incorrect values occurred, the "breakup" criteria was wrong
                    request.AddQueryParameter("$top", DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT.ToString())
                    If Not String.IsNullOrEmpty(attributeFilter) Then
                        request.AddQueryParameter("$filter", attributeFilter)
                    End If
                End If

                Dim client = GetConnection(request)
                Dim response = client.Execute(request)
                CheckResponse(response, "C119", Nothing)

                Dim contentObject As JObject = JsonConvert.DeserializeObject(Of JObject)(response.Content)
                Dim entryCount As Integer = 0
                For Each result_entry In contentObject.Item("value")
                    entryCount += 1
                    If isCancelRequested.Invoke Then
                        Exit For
                    End If

                    Dim attributeValues = ExtractEntryAttributes(result_entry, selectedAttributes)
                    ' The entry is turned into a temporary User entity only to read its
                    ' accountEnabled value, and that value is converted to Boolean.
                    Dim is_enabled As Boolean = Convert.ToBoolean(CreateEntity(ObjectType.User, Me, attributeValues).Attributes.TryGetAttributeByName(Statics.AccountEnabled.Name))
                    If is_enabled Then
                        result = UserValidationResult.Valid
                        Exit For
                    Else
                        result = UserValidationResult.Disabled
                    End If
                Next

                ' The loop goes on to a next page only when a page held more entries than the
                ' limit. Otherwise the state reached so far is returned.
                If entryCount < DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT OrElse entryCount = DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT Then
                    Return result
                End If
                Dim nextLinkValue = contentObject.Item("@odata.nextLink")
                If nextLinkValue Is Nothing Then
                    Return result
                Else
                    uriBuilder.Length = 0
                    uriBuilder.Append(nextLinkValue.Value(Of String).Substring(client.BaseUrl.ToString().Length))
                    ' After the first request - select, count, and filter values are in querried odata 
                    isFirstRequest = False
                End If
            End While
        Catch argEx As ArgumentException
            Throw New Exceptions.AzureActiveDirectoryException(Exceptions.AzureActiveDirectoryException.ExMsg.InvalidSearchPattern, "56C9", ErrorSeverity.Normal, argEx)
        Catch ex As Exception
            Throw New Exceptions.AzureActiveDirectoryException(Exceptions.AzureActiveDirectoryException.ExMsg.SearchFailed, "1982", ErrorSeverity.Normal, ex)
        End Try
        Return result
    End Function

    Public Function FindIdentifiers(path As String, values As Dictionary(Of Integer, String), isCancelRequested As CancelCheckDelegate,
                                    resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate, directoryItemResolved As DirectoryItemResolvedDelegate) As Dictionary(Of String, Entity) Implements IDirectoryServiceSource.FindIdentifiers
        ' Identifier lookups and FindIds share one implementation.
        Return FindIds(path, values, isCancelRequested, resolvingDirectoryItemFailed, directoryItemResolved)
    End Function

    Public Function FindDistinguishedNames(path As String, values As Dictionary(Of Integer, String), isCancelRequested As CancelCheckDelegate,
                                    resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate, directoryItemResolved As DirectoryItemResolvedDelegate) As Dictionary(Of String, Entity) Implements IDirectoryServiceSource.FindDistinguishedNames
        ' There are no DNs in AzureActiveDirectory
        Return New Dictionary(Of String, Entity)
    End Function

    Public Function FindIds(path As String, values As Dictionary(Of Integer, String), isCancelRequested As CancelCheckDelegate,
                            resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate, directoryItemResolved As DirectoryItemResolvedDelegate) As Dictionary(Of String, Entity) Implements IDirectoryServiceSource.FindIds
        ' Delegates all find requests to FindItems - ObjectType is unimportant, but other parameters are important:
        ' ObjectType.All will result in creation of all object types
        Return FindItems(path, values, ObjectType.All, True, isCancelRequested, resolvingDirectoryItemFailed, directoryItemResolved)
    End Function

    ''' <summary>
    ''' Describes one list request in Find: the kind of entity to create, the Graph collection to
    ''' query and the OData filter for that collection.
    ''' </summary>
    Private Structure SearchSequenceData
        Friend Property EntityType As ObjectType
        Friend Property ListName As String
        Friend Property Filter As String
    End Structure

    ''' <summary>
    ''' A new collection is built on every call, because FindByAttribute and CheckUser add their own
    ''' attributes to the returned instance.
    ''' </summary>
    Private Shared Function GetRequiredEntityAttributes() As AttributeDefinitionCollection
        Return New AttributeDefinitionCollection({Statics.Id, Statics.DisplayName, Statics.UserPrincipalName})
    End Function

    Private Shared Function GetRequiredUserAttributes() As AttributeDefinitionCollection
        ' Comparing and verifying user enabled state requires "Account enabled" attribute
        Dim result As AttributeDefinitionCollection = GetRequiredEntityAttributes()
        ' The check keeps the add from running if accountEnabled were ever part of the base
        ' attributes.
        If Not result.ContainsKey(Statics.AccountEnabled.Name) Then
            result.Add(Statics.AccountEnabled)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Every requested attribute gets an entry in the result, with an empty list when the JSON
    ''' property is missing or null. A JSON array contributes one parsed value per element, so an
    ''' array of two strings gives two AttributeValueString items.
    ''' </summary>
    Private Function ExtractEntryAttributes(resultEntry As JToken, attributeDefinitions As AttributeDefinitionCollection) As AttributeValueCollection
        Dim result As New AttributeValueCollection()
        For Each definition In attributeDefinitions
            Dim valueList As New List(Of AttributeValue)
            Dim valueToken = resultEntry.Item(definition.Key)
            If valueToken IsNot Nothing Then
                If valueToken.Type = JTokenType.Array Then
                    For Each value In valueToken.ToArray()
                        If valueToken IsNot Nothing Then
                            valueList.Add(ParseAttributeValue(definition.Value.Type, value))
                        End If
                    Next
                ElseIf valueToken IsNot Nothing AndAlso valueToken.Type <> JTokenType.Null Then
                    valueList.Add(ParseAttributeValue(definition.Value.Type, valueToken))
                End If
            End If
            result.Add(definition.Key, valueList)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The declared attribute type selects the value wrapper. Any type not listed falls back to the
    ''' token's text, so a JSON object is kept as its serialized JSON.
    ''' </summary>
    Private Function ParseAttributeValue(attributeType As Attribute.AttributeType, value As JToken) As AttributeValue
        Select Case attributeType
            Case Attribute.AttributeType.String
                Return New AttributeValueString(value.Value(Of String))
            Case Attribute.AttributeType.Boolean
                Return New AttributeValueBoolean(value.Value(Of Boolean))
            Case Attribute.AttributeType.DateTime
                Return New AttributeValueDateTime(value.Value(Of DateTime))
            Case Attribute.AttributeType.Integer
                Return New AttributeValueInteger(value.Value(Of Integer))
            Case Attribute.AttributeType.Double
                Return New AttributeValueDouble(value.Value(Of Double))
            Case Attribute.AttributeType.Decimal
                Return New AttributeValueDecimal(value.Value(Of Decimal))
            Case Else
                Return New AttributeValueString(value.ToString())
        End Select
    End Function

    ''' <summary>
    ''' The entity's display name and identifier come from the displayName and id values, so both
    ''' must be among the selected attributes. Only User, Computer and Group are created here, and
    ''' Find maps OrganisationalUnit to Group before it gets here.
    ''' </summary>
    Private Shared Function CreateEntity(objectType As ObjectType, source As IDirectoryServiceSource, itemProperties As AttributeValueCollection) As Entity
        Dim DisplayName As String = itemProperties.TryGetAttributeByName(Statics.DisplayName.Name)
        Dim identifier As ObjectIdentifier = ObjectIdentifier.Parse(itemProperties.TryGetAttributeByName(Statics.Id.Name))
        Select Case objectType
            Case ObjectType.User
                Return User.Create(source, DisplayName, identifier, itemProperties)
            Case ObjectType.Computer
                Return Computer.Create(source, DisplayName, identifier, itemProperties)
            Case ObjectType.Group
                Return Group.Create(source, DisplayName, identifier, itemProperties)
            Case Else
                Throw New NotImplementedException(objectType.ToString())
        End Select
    End Function

    ''' <summary>
    ''' The names are joined with commas in enumeration order, so {"id","displayName"} gives
    ''' "id,displayName" and an empty sequence gives "".
    ''' </summary>
    Private Function GenerateSelectParameterString(attributeNames As IEnumerable(Of String)) As String
        Dim attributeList As StringBuilder = New StringBuilder()
        Dim attrEnumerator = attributeNames.GetEnumerator()
        While attrEnumerator.MoveNext()
            If attributeList.Length > 0 Then
                attributeList.Append(",")
            End If
            attributeList.Append(attrEnumerator.Current)
        End While
        Return attributeList.ToString()
    End Function

    Public Function FindItems(path As String, values As Dictionary(Of Integer, String), objectTypes As ObjectType,
                              isCancelRequested As CancelCheckDelegate, resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate,
                              directoryItemResolved As DirectoryItemResolvedDelegate) As Dictionary(Of String, Entity) Implements IDirectoryServiceSource.FindItems
        ' Public item lookups match by name prefix only, while FindIds passes True to match ids as
        ' well.
        Return FindItems(path, values, objectTypes, False, isCancelRequested, resolvingDirectoryItemFailed, directoryItemResolved)
    End Function

    ''' <summary>
    ''' Each dictionary entry is searched on its own, keyed by the caller's integer. Only the first
    ''' hit is used, and it is reported through directoryItemResolved. A missing hit, a duplicate
    ''' object identifier or an exception is reported through resolvingDirectoryItemFailed, and the
    ''' loop then goes on with the next value.
    ''' </summary>
    Private Function FindItems(path As String, values As Dictionary(Of Integer, String), objectTypes As ObjectType, idsOnly As Boolean,
                               isCancelRequested As CancelCheckDelegate, resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate,
                               directoryItemResolved As DirectoryItemResolvedDelegate) As Dictionary(Of String, Entity)
        Dim result As New Dictionary(Of String, Entity)

        For Each value In values
            ' Cancellation returns Nothing rather than the partial dictionary, so callers must
            ' check for Nothing.
            If isCancelRequested.Invoke() Then
                Return Nothing
            Else
                Try
                    ' The value passes through Find's semicolon split, so "a;b" searches for two
                    ' terms and still yields only one resolved entity.
                    Dim searchResults As List(Of Entity) = Find(path, value.Value, objectTypes, idsOnly)
                    If searchResults.Any() Then
                        Dim firstResult = searchResults.First()
                        If result.ContainsKey(firstResult.ObjectIdentifier.Value) Then
                            ' Double object.
                            ' Should not happen, but may occur, if group and user found by user name when searching for ids only
                            resolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ItemAlreadyExists, Nothing)
                        Else
                            result.Add(firstResult.ObjectIdentifier.Value, firstResult)
                            directoryItemResolved(value.Key, firstResult)
                        End If
                    Else
                        resolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ItemNotFound, Nothing)
                    End If
                Catch exception As Exception
                    resolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ExceptionOccured, exception)
                End Try
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns a list of alls attributes known by the Meta Object Schema
    ''' </summary>
    Public Function GetAttributeNames() As Dictionary(Of ObjectType, List(Of AttributeDefinition)) Implements IDirectoryServiceSource.GetAttributeNames
        ' GetConnection receives Nothing here, so the metadata request is sent without an
        ' Authorization header.
        Dim request = New RestRequest("$metadata", Method.GET)
        request.RequestFormat = DataFormat.Xml
        Dim response = GetConnection(Nothing).Execute(request)
        CheckResponse(response, "C4B2", Nothing)
        Dim metadataXmlDocument = XDocument.Parse(response.Content)
        ' Query the user entity type
        Dim userAttributes As New SortedDictionary(Of String, AttributeDefinition)
        ' SortedDictionary keeps the attributes ordered by name, so the lists returned for users
        ' and devices are alphabetical.
        QueryAttributeNames(metadataXmlDocument, "user", userAttributes)
        Dim deviceAttributes As New SortedDictionary(Of String, AttributeDefinition)
        QueryAttributeNames(metadataXmlDocument, "device", deviceAttributes)
        Return New Dictionary(Of ObjectType, List(Of AttributeDefinition)) From {
                 {ObjectType.User, userAttributes.Values.ToList()},
                 {ObjectType.Computer, deviceAttributes.Values.ToList()}
               }
    End Function

    ''' <summary>
    ''' The method finds the schema element in the microsoft.graph namespace and the entity type
    ''' with the given name, then adds its Property and NavigationProperty entries. It then recurses
    ''' into the base type. First throws if either element is missing.
    ''' </summary>
    Private Sub QueryAttributeNames(metadataXmlDocument As XDocument, entityTypeName As String, ByRef attributeNames As SortedDictionary(Of String, AttributeDefinition))
        Dim schemaNode As XElement =
                metadataXmlDocument.Elements(XName.Get("Edmx", "http://docs.oasis-open.org/odata/ns/edmx")).Elements(XName.Get("DataServices", "http://docs.oasis-open.org/odata/ns/edmx")).Elements(XName.Get("Schema", "http://docs.oasis-open.org/odata/ns/edm")).First(Function(node) node.@<Namespace> = "microsoft.graph")

        Dim entityType As XElement = schemaNode.Elements(XName.Get("EntityType", "http://docs.oasis-open.org/odata/ns/edm")).First(Function(etNode) etNode.@<Name> = entityTypeName)

        ' Query the user entity type and all its base types
        ' Every user entity (user, guests, directory object) inherits from user, and user inherits from directoryObject
        ' E.g. starting with person -> Directory object -> User -> member user / guest user
        For Each propertyNode In entityType.Elements(XName.Get("Property", "http://docs.oasis-open.org/odata/ns/edm"))
            Dim name As String = propertyNode.@<Name>
            Dim type As String = propertyNode.@<Type>
            If Not attributeNames.ContainsKey(name) Then
                attributeNames.Add(name, AttributeDefinition.FromAzureActiveDirectory(name, type))
            End If
        Next

        ' Handle linked entities, e.g. person item has a manager: manager refers to directoryObject, which has all person attributes
        For Each propertyNode In entityType.Elements(XName.Get("NavigationProperty", "http://docs.oasis-open.org/odata/ns/edm"))
            Dim name As String = propertyNode.@<Name>
            Dim type As String = propertyNode.@<Type>
            If Not attributeNames.ContainsKey(name) Then
                attributeNames.Add(name, AttributeDefinition.FromAzureActiveDirectory(name, type))
            End If
        Next

        ' A base type such as graph.directoryObject is stripped of its prefix, giving
        ' directoryObject for the recursive call. Types without the graph. prefix end the walk.
        Dim entityBase As String = entityType.@<BaseType>
        If Not String.IsNullOrEmpty(entityBase) AndAlso entityBase.StartsWith("graph.") Then
            QueryAttributeNames(metadataXmlDocument, entityBase.Substring("graph.".Length), attributeNames)
        End If
    End Sub

    Friend Function LoadDetails(entity As Entity) As Boolean Implements IDirectoryServiceSource.LoadDetails
        ' Attributes could be missing --> the original request was a little bit special - and an optimum between speed and number of loaded values
        ' Now it is required to be careful with the attributes and use graph information for optimized requests

        Dim objectTypeName As String
        ' OrganisationalUnit entities are read from the groups list, matching how Find creates
        ' groups for that category.
        If TypeOf entity Is User Then
            objectTypeName = "users"
        ElseIf TypeOf entity Is Computer Then
            objectTypeName = "devices"
        ElseIf TypeOf entity Is Group OrElse TypeOf entity Is OrganisationalUnit Then
            objectTypeName = "groups"
        Else
            Throw New NotImplementedException(GetType(Entity).ToString())
        End If

        Dim attributes = GetRequiredEntityAttributes()

        ' The entity is fetched by id from its list, selecting the same three attributes the
        ' searches select.
        Dim request = New RestRequest("{ListName}/{Id}", Method.GET)
        request.RequestFormat = DataFormat.Json
        request.AddUrlSegment("ListName", objectTypeName)
        request.AddUrlSegment("Id", entity.ObjectIdentifier.Value)
        request.AddQueryParameter("$select", GenerateSelectParameterString(attributes.Keys))
        Dim Client = GetConnection(request)
        Dim response = Client.Execute(request)
        CheckResponse(response, "9178", New HashSet(Of HttpStatusCode) From {HttpStatusCode.NotFound})
        ' Item removed
        If response.StatusCode = HttpStatusCode.NotFound Then
            Return False
        End If

        Dim attribute_object As JObject = JsonConvert.DeserializeObject(Of JObject)(response.Content)
        Dim attribute_values As AttributeValueCollection = ExtractEntryAttributes(attribute_object, attributes)

        ' User and computer entities contain required attributes
        For Each attribute In attribute_values
            If entity.Attributes.ContainsKey(attribute.Key) Then
                ' Remove entry and re-insert to ensure usage of correct directory specific data type
                entity.Attributes.Remove(attribute.Key)
            End If
            entity.Attributes.Add(attribute.Key, attribute.Value)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Obtains a string representing the display name of the entity.
    ''' </summary>
    Public Function GetDisplayName(entity As Entity) As String Implements IDirectoryServiceSource.GetDisplayName
        Return entity.Attributes.TryGetAttributeByName(Statics.DisplayName.Name)
    End Function

    ''' <summary>
    ''' Obtains a string representing the description of the entity.
    ''' </summary>
    Public Function GetDescription(entity As Entity) As String Implements IDirectoryServiceSource.GetDescription
        ' Azure entities have no description here, so Nothing is returned for every entity.
        Return Nothing
    End Function

    ''' <summary>
    ''' Obtains a string representing the distinguished name of the entity.
    ''' </summary>
    Public Function GetDistinguishedName(entity As Entity) As String Implements IDirectoryServiceSource.GetDistinguishedName
        ' Azure objects have no distinguished name, so Nothing is returned.
        Return Nothing
    End Function

    ''' <summary>
    ''' Obtains a string representing the SID of the entity.
    ''' </summary>
    Public Function GetObjectSid(entity As Entity) As String Implements IDirectoryServiceSource.GetObjectSid
        ' Azure objects have no SID here, so Nothing is returned.
        Return Nothing
    End Function

    ''' <summary>
    ''' Obtains a string representing the object ID of the entity.
    ''' </summary>
    Public Function GetObjectId(entity As Entity) As String Implements IDirectoryServiceSource.GetObjectId
        Return entity.Attributes.TryGetAttributeByName(Statics.Id.Name)
    End Function

    Public Function GetUserName(user As User) As String Implements IDirectoryServiceSource.GetUserName
        ' The user principal name acts as the user name, and it is one of the three attributes
        ' every search selects.
        Return user.Attributes.TryGetAttributeByName(Statics.UserPrincipalName.Name)
    End Function

    Friend Function IsEqual(other As IDirectoryServiceSource) As Boolean Implements IDirectoryServiceSource.IsEqual
        ' The Type comparison runs first, so the cast below runs only for Azure sources.
        If Me.Type <> other.Type Then
            Return False
        End If
        Dim o As AzureActiveDirectorySource = CType(other, AzureActiveDirectorySource)
        ' Both sources need an active certificate, because the comparison reads their Ids.
        If Me.Name <> o.Name OrElse
           Me.TenantId <> o.TenantId OrElse
           Me.ApplicationId <> o.ApplicationId OrElse
           Me.IsDefault <> o.IsDefault OrElse
           Me.Notice <> o.Notice OrElse
           Me.ActiveCertificate.Id <> o.ActiveCertificate.Id OrElse
           Me.Certificates.Count <> o.Certificates.Count Then
            Return False
        End If
        ' Certificates are compared by count and by keys only. Two collections with the same keys
        ' but different certificate contents count as equal.
        For Each certificate In Me.Certificates
            If Not o.Certificates.ContainsKey(certificate.Key) Then
                Return False
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Values are copied through the setters, so any changed tenant, application or certificate
    ''' marks this source modified and in need of publication. The certificate collection is rebuilt
    ''' from clones before ActiveCertificate is assigned, so the active one is looked up by Id in
    ''' the new collection.
    ''' </summary>
    Friend Sub UpdateValues(other As IDirectoryServiceSource) Implements IDirectoryServiceSource.UpdateValues
        Dim o As AzureActiveDirectorySource = CType(other, AzureActiveDirectorySource)
        Name = o.Name
        TenantId = o.TenantId
        ApplicationId = o.ApplicationId
        IsDefault = o.IsDefault
        Notice = o.Notice
        Certificates.Clear()
        For Each cert In o.Certificates.Values
            Dim c As Certificate = cert.Clone()
            Certificates.Add(c.Id, c)
        Next
        ActiveCertificate = Certificates(o.ActiveCertificate.Id)
    End Sub


    ''' <summary>
    ''' The provider stores the source first, and only then are the publication flag and the loaded
    ''' state reset.
    ''' </summary>
    Friend Sub Add(provider As IDataProvider) Implements IStorableItem.Add
        provider.AddDirectoryService(Me)
        ResetPublicationNeed()
        MarkAsLoaded()
    End Sub

    Friend Sub Edit(provider As IDataProvider) Implements IStorableItem.Edit
        ' This must run before ResetPublicationNeed, because it only acts while the publication
        ' flag is still set.
        MarkReferencingObjects()
        provider.EditDirectoryService(Me)
        ResetPublicationNeed()
        MarkAsLoaded()
    End Sub

    Friend Sub Remove(provider As IDataProvider) Implements IStorableItem.Remove
        ' The provider deletes the stored source, and the object is then marked deleted.
        provider.RemoveDirectoryService(Me)
        MarkAsDeleted()
    End Sub

    '''<summary>
    ''' Sets the publication state to published
    ''' </summary>
    Friend Sub MarkAsPublished()
        ResetPublicationNeed()
    End Sub

    ''' <summary>
    ''' Prepares items referring to the source for the publication.
    ''' </summary>
    ''' <remarks>
    ''' The direction restrictions of remarks are not marked as modified, if the remark only references to a directory service.
    ''' Thus, they are not stored and remain unchanged, if the source is immediately stored.
    ''' </remarks>
    Friend Sub MarkReferencingObjects()
        If _needsPublication Then
            For Each result In RemarkGroups.List.GetRemarkGroupsAndRemarksReferencingTo(Me)
                If result.Value.Count > 0 Then
                    For Each referencingRemark In result.Value
                        referencingRemark.MarkAsReferenceModified(New RemarkPropertyCollection() From {RemarkProperty.DirectoryServiceObjectRestrictions,
                                                                     RemarkProperty.DirectoryServiceAttributeRestrictions})
                    Next
                    result.Key.Remarks.Store()
                Else
                    result.Key.MarkAsPendingForPublication()
                End If
            Next

            ' Mark every referenced definition to be compiled.
            RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = Me.ID),
                                                     Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection() From {RemarkProperty.DirectoryServiceObjectRestrictions}))

            RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = Me.ID),
                                                    Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection() From {RemarkProperty.DirectoryServiceObjectRestrictions}))
        End If
    End Sub

    ''' <summary>
    ''' The same client object is returned on every call. The proxy is reapplied each time, and a
    ''' bearer header is added only when a request is passed in.
    ''' </summary>
    Private Function GetConnection(requestToBeAuthorized As IRestRequest) As IRestClient
        If _client Is Nothing Then
            _client = New RestClient(ApplicationSettings.MicrosoftGraphUrl)
            _client.UserAgent = ApplicationSettings.UserAgent
        End If
        SetupProxy(_client)

        If requestToBeAuthorized IsNot Nothing Then
            RefreshAccessTokenIfRequired()
            requestToBeAuthorized.AddHeader("Authorization", $"Bearer {_accessToken.AccessToken}")
        End If

        ' Install proxy change watcher if required
        If DataSource.IsOpen Then
            RemoveHandler Settings.Instance.ProxySettings.Modified, AddressOf ProxyModified
            AddHandler Settings.Instance.ProxySettings.Modified, AddressOf ProxyModified
        End If
        Return _client
    End Function

    Private Sub RefreshAccessTokenIfRequired()
        ' A token is fetched only when none is cached or the current UTC time has reached its
        ' expiration time.
        If _accessToken Is Nothing OrElse DateTime.UtcNow >= _accessToken.ExpirationTime Then
            ' The login endpoint uses a separate client, built for each refresh, which receives
            ' the current proxy here.
            Dim loginClient = New RestClient(ApplicationSettings.MicrosoftOnlineLoginUrl) With {
            .UserAgent = ApplicationSettings.UserAgent
        }
            SetupProxy(loginClient)

            Dim tokenRequest = New RestRequest("{TenantId}/oauth2/v2.0/token", Method.POST)
            tokenRequest.RequestFormat = DataFormat.Json

            tokenRequest.AddUrlSegment("TenantId", TenantId)
            tokenRequest.AddParameter("scope", "https://graph.microsoft.com/.default", ParameterType.GetOrPost)
            tokenRequest.AddParameter("client_id", ApplicationId, ParameterType.GetOrPost)
            tokenRequest.AddParameter("client_assertion_type", "urn:ietf:params:oauth:client-assertion-type:jwt-bearer", ParameterType.GetOrPost)
            tokenRequest.AddParameter("grant_type", "client_credentials", ParameterType.GetOrPost)
            ' The active certificate must hold an RSA private key, because the assertion is signed
            ' with it.
            tokenRequest.AddParameter("client_assertion", GetSignedClientAssertion(ActiveCertificate.Value, TenantId, ApplicationId), ParameterType.GetOrPost)

            Dim token_response = loginClient.Execute(tokenRequest)
            CheckResponse(token_response, "E286", Nothing)

            Dim tokenObject As JObject = JsonConvert.DeserializeObject(Of JObject)(token_response.Content)
            Dim accessToken As String = tokenObject.GetValue(Of String)("access_token", Nothing)
            ' A missing expires_in is read as 0 and is handed to AzureActiveDirectoryAccessToken
            ' unchanged.
            Dim expiresIn As Integer = tokenObject.GetValue(Of Integer)("expires_in", 0)
            _accessToken = New AzureActiveDirectoryAccessToken(accessToken, expiresIn)
        End If
    End Sub

    Public Sub TestConnection() Implements IDirectoryServiceSource.TestConnection
        ' Acknowledges that certificate will be requested
        Dim request = New RestRequest("{TenantId}/oauth2/v2.0/token", Method.POST)
        request.RequestFormat = DataFormat.Json
        request.AddUrlSegment("TenantId", TenantId)
        GetConnection(request)
    End Sub

    Protected Sub SetPublicationNeed()
        _needsPublication = True
    End Sub

    Protected Sub ResetPublicationNeed()
        _needsPublication = False
    End Sub

    ''' <summary>
    ''' Keeps the cached Graph client's proxy in sync with the stored proxy settings.
    ''' </summary>
    Private Sub ProxyModified(sender As IPersistenceStatus)
        SetupProxy(_client)
    End Sub

    Private Shared Sub SetupProxy(client As IRestClient)
        client.Proxy = ProxySettings.GetCurrentProxy()
    End Sub

    ''' <summary>
    ''' Status codes in the optional set skip every check, including the transport-error check, so
    ''' the caller has to inspect them. Otherwise a transport exception is raised first, then
    ''' BadRequest becomes an argument exception, and any other failing status becomes a general
    ''' directory exception.
    ''' </summary>
    Private Shared Sub CheckResponse(response As IRestResponse, errorId As String, Optional optionalSuccessfulStatusCodes As HashSet(Of HttpStatusCode) = Nothing)
        If (optionalSuccessfulStatusCodes Is Nothing OrElse Not optionalSuccessfulStatusCodes.Contains(response.StatusCode)) Then
            If response.ErrorException IsNot Nothing Then
                Throw New Exceptions.AzureActiveDirectoryException(errorId, response.ErrorException, response.Content)
            End If
            If Not response.StatusCode.IsSuccessStatusCode() Then
                If response.StatusCode = HttpStatusCode.BadRequest Then
                    ' Unable to handle - unfortunately this exception should only be handled if singular operation
                    Throw New AzureActiveDirectoryArgumentException(errorId, response.StatusCode, response.Content,
                                                                    AzureActiveDirectoryArgumentException.ExMsg.UnsupportedSearchRequest)
                Else
                    Throw New Exceptions.AzureActiveDirectoryException(errorId, response.StatusCode, response.Content)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The signed JWT consists of a header, the claims and a signature. The header names RS256 and
    ''' carries the certificate hash as x5t. The signature is RSA with SHA-256 and PKCS#1 padding
    ''' over the UTF-8 bytes of the base64url header and claims joined by a dot.
    ''' </summary>
    Private Shared Function GetSignedClientAssertion(certificate As X509Certificate2, tenantId As String, clientId As String) As String
        Dim rsa = certificate.GetRSAPrivateKey()
        Dim header = JObject.FromObject(New With {
            Key .alg = "RS256",
            Key .typ = "JWT",
            Key .x5t = Base64Url.Encode(certificate.GetCertHash())
        })
        Dim claims = GetClaims(tenantId, clientId)
        Dim encodedHeader = Encoding.UTF8.GetBytes(header.ToString())
        Dim encodedClaims = Encoding.UTF8.GetBytes(claims.ToString())
        Dim token = Base64Url.Encode(encodedHeader) & "." & Base64Url.Encode(encodedClaims)
        ' The signature covers exactly the encoded text already in the token, so the header and
        ' claims must not be changed after this point.
        Dim signature = Base64Url.Encode(rsa.SignData(Encoding.UTF8.GetBytes(token), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1))

        Return token & "." & signature
    End Function

    Private Shared Function GetClaims(tenantId As String, clientId As String) As JObject
        ' The audience is the tenant's token endpoint, so the assertion is only valid for the
        ' tenant it was created for.
        Dim aud = $"https://login.microsoftonline.com/{tenantId}/v2.0"
        Dim iss = clientId
        Dim nbf = System.DateTimeOffset.UtcNow
        Dim claims = JObject.FromObject(New With {
            Key .aud = aud,
            Key .exp = nbf.AddSeconds(600).ToUnixTimeSeconds(),
            Key .iss = iss,
            Key .jti = Guid.NewGuid().ToString(),
            Key .nbf = nbf.ToUnixTimeSeconds(),
            Key .sub = clientId
        })
        Return claims
    End Function

    ''' <summary>
    ''' Each definition is built once, on first access, through a Static local and is then shared by
    ''' all instances. The names are the Graph property names used in $select and in the filters.
    ''' </summary>
    Private Class Statics
        Public Shared ReadOnly Property Id As AttributeDefinition
            Get
                Static Result As AttributeDefinition = AttributeDefinition.FromAzureActiveDirectory("id", "string")
                Return Result
            End Get
        End Property
        Public Shared ReadOnly Property DisplayName As AttributeDefinition
            Get
                Static Result As AttributeDefinition = AttributeDefinition.FromAzureActiveDirectory("displayName", "string")
                Return Result
            End Get
        End Property
        ' Could easily occur - real identity required
        Public Shared ReadOnly Property UserPrincipalName As AttributeDefinition
            Get
                Static Result As AttributeDefinition = AttributeDefinition.FromAzureActiveDirectory("userPrincipalName", "string")
                Return Result
            End Get
        End Property
        Public Shared ReadOnly Property AccountEnabled As AttributeDefinition
            Get
                Static Result As AttributeDefinition = AttributeDefinition.FromAzureActiveDirectory("accountEnabled", "boolean")
                Return Result
            End Get
        End Property
    End Class


End Class
