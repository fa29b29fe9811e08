' Abstract base for a remark group: it holds the group's identity, texts, dates, confirmation
' settings and a collection of publish endpoints. Property setters record edits by stamping the
' modification date and calling the inherited modified marking, and the URL setter also flags the
' group as pending publication. One constructor creates a new group with an empty endpoint
' collection, and the other wraps loaded values; both subscribe to the collection's Modified event
' so that the subclass's EndpointsChanged runs. SyncData copies another instance's values, and the
' public Store and Remove overloads resolve a data provider from its type and pass it to the
' abstract overloads that subclasses implement.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.Utils.Persistency

Public MustInherit Class RemarkGroupBase
    Inherits ObjectBase

#Region " -- Member variables ----------------------------------------------------------------------------------- "

    Protected _id As Guid
    Protected _name As String
    Protected _description As String
    Protected _creationDate As Date? = Nothing
    Protected _modificationDate As Date? = Nothing

    ''' <summary>
    ''' ReadOnly fixes the collection instance for the object's lifetime, so SyncData merges into it
    ''' and the Modified handler attached in the constructor stays attached to the same object.
    ''' </summary>
    Protected ReadOnly _endpoints As EndpointCollection

    Protected _requiredConfirmation As ConfirmationType
    Protected _readingConfirmationServiceUrl As Uri
    Protected _includeNewRemarksInWebOutput As Boolean
    Protected _remarkReasonMaximumLength As Integer?
    Protected _lastUpdate As String
    Protected _remarkImpactsLastUpdate As String
#End Region

#Region " -- Properties (browsable) ----------------------------------------------------------------------------- "

    Public MustOverride ReadOnly Property HasChanges() As Boolean

    ''' <summary>
    ''' Subclasses implement this; it runs whenever the endpoint collection raises Modified while
    ''' the listener is attached.
    ''' </summary>
    Protected MustOverride Sub EndpointsChanged(sender As IPersistenceStatus)
    Friend MustOverride Sub MarkAsPublished(endpoint As PublishEndpoint)
    Public MustOverride Sub MarkAsPendingForPublication()

    Friend MustOverride Sub Store(provider As IDataProvider)
    Friend MustOverride Sub Remove(provider As IDataProvider)

    Public MustOverride Function Refresh() As Boolean
    Public MustOverride Sub ForceRefresh()


    Public Property ID As Guid
        Set(value As Guid)
            _id = value
            'We do not perform changes in remark group ID in the database. So there is no need to verify whether the DB value has changed.
            MarkAsModified()
        End Set

        Get
            Return _id
        End Get
    End Property

    Public Property Name As String
        Set(value As String)
            _name = value
            ' MarkAsModifiedByUser only stamps _modificationDate with the current time, while
            ' MarkAsModified sets the change state through the base class; the settings setters
            ' call both, in that order.
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set

        Get
            Return _name
        End Get
    End Property

    Public Property Description As String
        Set(value As String)
            _description = value
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set

        Get
            ' Nothing is replaced by an empty string and stored, so callers such as MatchesSearch
            ' always receive a non-null description.
            If _description Is Nothing Then _description = String.Empty
            Return _description
        End Get
    End Property

    ReadOnly Property CreationDate As Date?
        Get
            Return _creationDate
        End Get
    End Property

    ReadOnly Property ModificationDate As Date?
        Get
            Return _modificationDate
        End Get
    End Property

    ReadOnly Property LastPublishingDate As Date?
        Get
            ' With no endpoints the result is Nothing; otherwise it is the latest PublishingDate
            ' among the endpoints that have one, or Nothing if none has one.
            If _endpoints Is Nothing OrElse _endpoints.Count = 0 Then Return Nothing
            Return (From ep In _endpoints.Values Where ep.PublishingDate.HasValue Order By ep.PublishingDate Descending Select ep.PublishingDate).FirstOrDefault()
        End Get
    End Property

    Public Overridable ReadOnly Property PendingPublication As Boolean
        Get
            ' A group with no endpoints always counts as pending; otherwise the collection's own
            ' PendingPublication decides.
            Return _endpoints.Count = 0 OrElse _endpoints.PendingPublication
        End Get
    End Property

    ReadOnly Property Endpoints As EndpointCollection
        Get
            Return _endpoints
        End Get
    End Property

    Public Property RequiredConfirmation As ConfirmationType
        Set(value As ConfirmationType)
            _requiredConfirmation = value
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set

        Get
            Return _requiredConfirmation
        End Get
    End Property

    Public Property ReadingConfirmationServiceUrl As Uri
        Set(value As Uri)
            ' Uri equality lets an unchanged value exit early, so re-assigning the same URL
            ' neither marks the group pending nor stamps a new modification date.
            If _readingConfirmationServiceUrl = value Then Exit Property
            _readingConfirmationServiceUrl = value
            ' Of all the setters, only this one also marks the group pending for publication.
            MarkAsPendingForPublication()
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set

        Get
            Return _readingConfirmationServiceUrl
        End Get
    End Property

    Public Property IncludeNewRemarksInWebOutput As Boolean
        Set(value As Boolean)
            _includeNewRemarksInWebOutput = value
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set

        Get
            Return _includeNewRemarksInWebOutput
        End Get
    End Property

    Public Property RemarkReasonMaximumLength As Integer?
        Set(value As Integer?)
            ' With Integer? the = comparison yields Nothing when either side is Nothing, and If
            ' treats that as False, so any assignment from or to Nothing passes this check and
            ' marks the group modified.
            If _remarkReasonMaximumLength = value Then Exit Property
            _remarkReasonMaximumLength = value
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set
        Get
            Return _remarkReasonMaximumLength
        End Get
    End Property

    Public Property LastUpdate As String
        Friend Set(value As String)
            _lastUpdate = value
        End Set
        Get
            Return _lastUpdate
        End Get
    End Property

#End Region

#Region " -- Constructors -------------------------------------------------------------------------------------- "

    'Used when creating a new group.
    Protected Sub New(id As Guid)
        ' Apart from the ID and the endpoints, the fields keep their type defaults here;
        ' SetDefaultValues is the overridable step that fills them.
        _id = id
        _endpoints = New EndpointCollection()
        AddEndpointChangeEventListener()
        MarkAsNew()
    End Sub

    'Used when loading an existing group.
    Friend Sub New(id As Guid, name As String, creationDate As Date?, modificationDate As Date?, description As String, endpoints As EndpointCollection, requiredConfirmation As ConfirmationType, readingConfirmationServiceUrl As Uri, includeNewRemarksInWebOutput As Boolean, remarkReasonMaximumLength As Integer?, lastUpdate As String)
        _id = id
        _name = name
        _description = description
        _creationDate = creationDate
        _modificationDate = modificationDate
        ' The caller's collection is used as it is; it must not be Nothing, because
        ' AddEndpointChangeEventListener attaches to it right away.
        _endpoints = endpoints
        _requiredConfirmation = requiredConfirmation
        _readingConfirmationServiceUrl = readingConfirmationServiceUrl
        _includeNewRemarksInWebOutput = includeNewRemarksInWebOutput
        _remarkReasonMaximumLength = remarkReasonMaximumLength
        _lastUpdate = lastUpdate
        AddEndpointChangeEventListener()
        MarkAsLoaded()
    End Sub

#End Region

#Region " -- Management members --------------------------------------------------------------------------------- "

    ''' <summary>
    ''' Forwards to the base class implementation, so members in this class can call it without
    ''' qualification.
    ''' </summary>
    Protected Sub MarkAsModified()
        MyBase.MarkAsModified()
    End Sub


    ''' <summary>
    ''' Creation and modification dates become the current time and new remarks are included in web
    ''' output, while the ID, the endpoints, the remark reason maximum length and LastUpdate are
    ''' left untouched.
    ''' </summary>
    Protected Overridable Sub SetDefaultValues()
        _name = String.Empty
        _description = String.Empty
        _creationDate = Date.Now
        _modificationDate = Date.Now
        _requiredConfirmation = ConfirmationType.None
        _readingConfirmationServiceUrl = Nothing
        _includeNewRemarksInWebOutput = True
        MarkAsNew()
    End Sub

    Protected Overridable Sub SyncData(remarkGroupData As RemarkGroupBase)
        _name = remarkGroupData._name
        ' The value is read through the Description property, so a Nothing description in the
        ' source arrives here as an empty string.
        _description = remarkGroupData.Description
        _creationDate = remarkGroupData.CreationDate
        _modificationDate = remarkGroupData.ModificationDate

        'Publish information can only change through the Publish method.

        _requiredConfirmation = remarkGroupData.RequiredConfirmation
        _readingConfirmationServiceUrl = remarkGroupData.ReadingConfirmationServiceUrl
        _includeNewRemarksInWebOutput = remarkGroupData.IncludeNewRemarksInWebOutput
        _remarkReasonMaximumLength = remarkGroupData.RemarkReasonMaximumLength
        _lastUpdate = remarkGroupData.LastUpdate

        ' The listener is detached for the merge, so Modified events the merge raises do not reach
        ' EndpointsChanged; it is attached again right after.
        RemoveEndpointChangeEventListener()
        ' The other group's endpoint values are merged into the existing collection instead of
        ' replacing it, because _endpoints is ReadOnly.
        _endpoints.AddOrUpdate(remarkGroupData.Endpoints.Select(Function(e) e.Value).ToList())
        AddEndpointChangeEventListener()
    End Sub

    Private Sub AddEndpointChangeEventListener()
        AddHandler _endpoints.Modified, AddressOf EndpointsChanged
    End Sub

    Private Sub RemoveEndpointChangeEventListener()
        RemoveHandler _endpoints.Modified, AddressOf EndpointsChanged
    End Sub

    Public Sub MarkAsModifiedByUser()
        _modificationDate = Date.Now()
    End Sub

    Friend Sub MarkAsRestarted(endpoint As PublishEndpoint)
        MarkAsModified()
        ' The group is marked modified first, so the store through the current provider writes it
        ' as a changed record.
        Store(Provider.GetCurrentProvider())
    End Sub

    Public Sub Store(providerType As Provider.ProviderType)
        ' Resolves the provider for the requested type and passes it to the Friend abstract Store
        ' overload that the subclass implements.
        Dim dataProvider As IDataProvider = Provider.GetProvider(providerType)
        Store(dataProvider)
    End Sub

    Public Sub Remove(providerType As Provider.ProviderType)
        Dim dataProvider As IDataProvider = Provider.GetProvider(providerType)
        Remove(dataProvider)
    End Sub

    Public Function MatchesSearch(pattern As String) As Boolean
        ' The checks run in order and stop at the first match: the name, then the description,
        ' then each endpoint's own MatchesSearch.
        Return Name.ContainsIgnoringCase(pattern) OrElse Description.ContainsIgnoringCase(pattern) OrElse Endpoints.Any(Function(kp) kp.Value.MatchesSearch(pattern))
    End Function

#End Region

End Class
