' Represents a mobile remark group on top of RemarkGroupBase: remark lists load lazily through the
' current data provider, and domain and code registrations load lazily through MobileService.
' Changes to endpoints or remarks set a pending push, flag the endpoints for publication and raise
' PublicationRequired. MarkAsPushed clears the flag once the provider has recorded the push. Store
' and Remove write the group through an IDataProvider according to its persistence status. Refresh
' compares stored last-update stamps with the provider's and, on a mismatch, reloads through
' SyncData, which discards and reloads only the lists already loaded.
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.aws.Admin.Core.Symbiosis
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports System.Security.Principal
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.Collections

Public Class MobileRemarkGroup
	Inherits RemarkGroupBase

#Region "Declarations"

#Region "Events"

       ''' <summary>
       ''' PublicationRequired is raised by EndpointsChanged and MarkAsPendingForPublication,
       ''' PublicationPerformed by MarkAsPublished, and PushPerformed by MarkAsPushed.
       ''' </summary>
       Public Event PublicationRequired(remarkGroup As MobileRemarkGroup)
       Public Event PublicationPerformed(remarkGroup As MobileRemarkGroup)
       Public Event PushPerformed(remarkGroup As MobileRemarkGroup)

#End Region

#Region "Fields"

	''' <summary>
	''' Serialises the lazy loading of the registration collections with Refresh. Refresh reaches
	''' those getters again through SyncData while holding this lock, which works because SyncLock
	''' is reentrant on the same thread.
	''' </summary>
	Private ReadOnly _lockObject As New Object
	Private _remarks As MobileRemarks
	Private _removedRemarks As RemovedMobileRemarks
	Private _archivedRemarks As ArchivedMobileRemarks
	Private _permissionToken As Guid
	Private _domainRegistrations As DomainRegistrationCollection
	Private _codeRegistrations As CodeRegistrationCollection
	Private _publicClientAccessLocation As Uri
	Private _lastPublicationCustomerId As String
	''' <summary>
	''' Starts True, so a group built for creation counts as needing a push until MarkAsPushed runs.
	''' The loading constructor overwrites it with the stored value.
	''' </summary>
	Private _pendingPush As Boolean = True
	Private _defaultTemplate As RemarkTemplate

#End Region

#End Region

#Region "Properties"

	Public ReadOnly Property Remarks As MobileRemarks
		Get
			' Loaded once per instance. The PublicationRequired subscription means a publication
			' request from any remark marks the whole group pending and stores it immediately.
			' Unlike the registration getters, this getter takes no lock.
			If _remarks Is Nothing Then
				_remarks = New MobileRemarks(Provider.GetCurrentProvider)
				_remarks.LoadRemarks(Me)
				AddHandler _remarks.PublicationRequired, AddressOf RemarksRequirePublication
			End If
			Return _remarks
		End Get
	End Property

	Public ReadOnly Property RemovedRemarks As RemovedMobileRemarks
		Get
			' Removed and archived lists are loaded the same way but get no handler, so changes in
			' them never trigger publication.
			If _removedRemarks Is Nothing Then
				_removedRemarks = New RemovedMobileRemarks(Provider.GetCurrentProvider)
				_removedRemarks.LoadRemarks(Me)
			End If
			Return _removedRemarks
		End Get
	End Property

	Public ReadOnly Property ArchivedRemarks As ArchivedMobileRemarks
		Get
			If _archivedRemarks Is Nothing Then
				_archivedRemarks = New ArchivedMobileRemarks(Provider.GetCurrentProvider)
				_archivedRemarks.LoadRemarks(Me)
			End If
			Return _archivedRemarks
		End Get
	End Property

	Public Property PermissionToken As Guid
		Get
			Return _permissionToken
		End Get
		Set(value As Guid)
			_permissionToken = value
			MarkAsModified()
		End Set
	End Property

	Public ReadOnly Property DomainRegistrations As DomainRegistrationCollection
		Get
			SyncLock _lockObject
				If _domainRegistrations Is Nothing Then
					' Loads by permission token and group ID. The Modified handler makes any later
					' change inside the collection mark the group itself modified.
					Dim DomainList = MobileService.Instance.LoadDomains(PermissionToken, ID)
					If _domainRegistrations IsNot Nothing Then
						_domainRegistrations.AddOrUpdate(DomainList.Values.ToList)
					Else
						_domainRegistrations = DomainList
						AddHandler _domainRegistrations.Modified, AddressOf DomainRegistrationsChanged
					End If
				End If
			End SyncLock
			Return _domainRegistrations
		End Get
	End Property

	Public ReadOnly Property CodeRegistrations As CodeRegistrationCollection
		Get
			SyncLock _lockObject
				If _codeRegistrations Is Nothing Then
					' Same pattern as DomainRegistrations: codes come from MobileService, and
					' collection changes propagate to the group through CodeRegistrationsChanged.
					Dim CodeList = MobileService.Instance.LoadCodes(PermissionToken, ID)
					If _codeRegistrations IsNot Nothing Then
						_codeRegistrations.AddOrUpdate(CodeList.Values.ToList)
					Else
						_codeRegistrations = CodeList
						AddHandler _codeRegistrations.Modified, AddressOf CodeRegistrationsChanged
					End If
				End If
			End SyncLock
			Return _codeRegistrations
		End Get
	End Property

	Public Property PublicClientAccessLocation As Uri
		Get
			Return _publicClientAccessLocation
		End Get
		Set(value As Uri)
               _publicClientAccessLocation = value
               MarkAsModified()
		End Set
	End Property

	Public Property LastPublicationCustomerId As String
		Get
			Return _lastPublicationCustomerId
		End Get
		Set(value As String)
               _lastPublicationCustomerId = value
               MarkAsModified()
		End Set
       End Property

       Public ReadOnly Property PendingPush As Boolean
           Get
               Return _pendingPush
           End Get
       End Property

       Public Overrides ReadOnly Property PendingPublication As Boolean
           Get
               ' True when no endpoint exists yet, when any endpoint awaits publication, or when a
               ' push is pending. For example, one already published endpoint and no pending push
               ' gives False.
               Return _endpoints.Count = 0 OrElse _endpoints.PendingPublication OrElse PendingPush
           End Get
       End Property

       Public Property DefaultTemplate As RemarkTemplate
           Get
               Return _defaultTemplate
           End Get
           Set(value As RemarkTemplate)
               _defaultTemplate = value
               ' Unlike the other setters, this one also records the change as made by the user.
               MarkAsModifiedByUser()
               MarkAsModified()
           End Set
       End Property

#End Region

#Region "Constructors"

	''' <summary>
	''' Used by CreateRemarkGroup for groups not yet stored. The customer ID comes from the
	''' mobile-clients licence, and the status is New, so the first Store adds rather than edits.
	''' </summary>
	Protected Sub New(id As Guid, permissionToken As Guid)
		MyBase.New(id)
		_permissionToken = permissionToken
		_lastPublicationCustomerId = Licence.GetLicence(Licence.ProductType.MobileClients).CustomerId
		MarkAsNew()
	End Sub

	''' <summary>
	''' Rebuilds a stored group from persisted values. Marking it Loaded leaves Store with nothing
	''' to do until a change marks it modified.
	''' </summary>
	Friend Sub New(id As Guid, name As String, pendingPush As Boolean, creationDate As DateTime?, modificationDate As DateTime?, description As String, _
	               endpoints As EndpointCollection, publicClientAccessLocation As Uri, requiredConfirmation As ConfirmationType, readingConfirmationServiceUrl As Uri, _
	               permissionToken As Guid, lastPublicationCustomerId As String, ByVal includeNewRemarksInWebOutput As Boolean, ByVal remarkReasonMaximumLength As Integer?, _
	               defaultTemplate As RemarkTemplate, lastUpdate As String)
		MyBase.New(id, name, creationDate, modificationDate, description, endpoints, requiredConfirmation, readingConfirmationServiceUrl, includeNewRemarksInWebOutput, remarkReasonMaximumLength, lastUpdate)
		_pendingPush = pendingPush
		_publicClientAccessLocation = publicClientAccessLocation
		_permissionToken = permissionToken
		_lastPublicationCustomerId = lastPublicationCustomerId
		_defaultTemplate = defaultTemplate
		MarkAsLoaded()
	End Sub

#End Region

#Region "Methods"

	''' <summary>
	''' Handles PublicationRequired from the remarks list. MarkAsPendingForPublication here is the
	''' override below, so it also raises the group's own PublicationRequired. Unlike
	''' EndpointsChanged, this handler persists the group at once through the current provider.
	''' </summary>
	Private Sub RemarksRequirePublication()
		MarkAsPendingForPublication()
		MarkAsModifiedByUser()
		MarkAsModified()
           Me.Store(Data.Provider.GetCurrentProvider)
	End Sub

	''' <summary>
	''' Does the same work as MarkAsPendingForPublication and additionally records the change as
	''' made by the user. It does not store the group.
	''' </summary>
	Protected Overrides Sub EndpointsChanged(sender As PRIRADEX.Utils.Persistency.IPersistenceStatus)
		_pendingPush = True
		_endpoints.MarkAsPendingForPublication()
		MarkAsModifiedByUser()
		MarkAsModified()
           RaiseEvent PublicationRequired(Me)
	End Sub

	Protected Sub DomainRegistrationsChanged(sender As IPersistenceStatus)
		MarkAsModified()
	End Sub

	Protected Sub CodeRegistrationsChanged(sender As IPersistenceStatus)
		MarkAsModified()
       End Sub

#Region " Update Checking "
       Public Overrides ReadOnly Property HasChanges As Boolean
           Get
               ' Queries the provider on every call and compares only the group stamp; the
               ' remark-impacts stamp that Refresh also checks is ignored here.
               Return Data.Provider.GetCurrentProvider.GetMobileRemarkGroupLastUpdate(Me.ID) <> Me._lastUpdate
           End Get
       End Property
#End Region

       Protected Overrides Sub SetDefaultValues()
           ' MarkAsNew runs after the base defaults so the group ends in the New state and its
           ' first Store goes through AddMobileRemarkGroup.
           MyBase.SetDefaultValues()
           MarkAsNew()
       End Sub

	''' <summary>
	''' Construct, then apply defaults. This order matters because SetDefaultValues sets the final
	''' persistence state.
	''' </summary>
	Public Shared Function CreateRemarkGroup(id As Guid, permissionToken As Guid) As MobileRemarkGroup
		Dim Group As New MobileRemarkGroup(id, permissionToken)
		Group.SetDefaultValues()
		Return Group
	End Function

	Public Overrides Sub MarkAsPendingForPublication()
		_pendingPush = True
		_endpoints.MarkAsPendingForPublication()
		MarkAsModified()
           RaiseEvent PublicationRequired(Me)
	End Sub

	Public Sub MarkAsPushed(relevantRemarks As IEnumerable(Of MobileRemark))
		' The provider records the push for the group and the given remarks first. The flag is
		' cleared and PushPerformed raised only if that call returns without throwing.
		Provider.GetCurrentProvider.MarkMobileRemarkGroupAndRemarksAsPushed(Me, relevantRemarks)
		_pendingPush = False
		RaiseEvent PushPerformed(Me)
	End Sub

	Public Overloads Function MatchesSearch(pattern As String) As Boolean
		' Adds a case-insensitive substring match on the public access URL to the base search. A
		' Nothing URL falls back to the base result alone.
		Return MyBase.MatchesSearch(pattern) OrElse (PublicClientAccessLocation IsNot Nothing AndAlso PublicClientAccessLocation.ToString.ContainsIgnoringCase(pattern))
	End Function

	''' <summary>
	''' Builds the notification targets from the published remarks, where a Nothing set means no
	''' restriction of that kind. Only remarks with Published status count. A published remark with
	''' no categories and no registration options targets everyone, so all three sets become Nothing
	''' and the scan stops.
	''' </summary>
	Public Function GetNotificationRestrictions(publishedRemarks As List(Of MobileRemark)) As MobileRemarkGroupNotificationRestrictions
		Dim HasAnyPublishedRemark = False
		Dim AllTargetedCategories As New HashSet(Of Guid)
		Dim AllTargetedDomains As New HashSet(Of String)
		Dim AllTargetedCodes As New HashSet(Of String)
		For Each Remark In publishedRemarks
			If Remark.Status = RemarkStatus.Published Then
				HasAnyPublishedRemark = True
				If Not Remark.Categories.Any AndAlso Not Remark.RegistrationOptions.Any Then
					AllTargetedCategories = Nothing
					AllTargetedCodes = Nothing
					AllTargetedDomains = Nothing
					Exit For
				End If

				If Remark.Categories.Any Then
					For Each categoryRef In Remark.Categories.Values
						If Not AllTargetedCategories.Contains(categoryRef.ID) Then
							AllTargetedCategories.Add(categoryRef.ID)
						End If
					Next
				End If

				If Remark.RegistrationOptions.Any Then
					For Each targetedRegistration In Remark.RegistrationOptions.Values
						Select Case targetedRegistration.Type
							Case RegistrationOptionType.Code
								' Registration options hold only IDs. The real code or domain name
								' is resolved through the remark's own group, and this may
								' lazy-load that group's registrations from MobileService.
								Dim realCode = Remark.RemarkGroup.CodeRegistrations.Item(targetedRegistration.ID)
								If Not AllTargetedCodes.Contains(realCode.Code) Then
									AllTargetedCodes.Add(realCode.Code)
								End If
							Case RegistrationOptionType.Domain
								Dim realDomain = Remark.RemarkGroup.DomainRegistrations.Item(targetedRegistration.ID)
								If Not AllTargetedDomains.Contains(realDomain.DomainName) Then
									AllTargetedDomains.Add(realDomain.DomainName)
								End If
						End Select
					Next
				End If
			End If
		Next

		' If no category is targeted and every registered domain and code is covered, the
		' restriction equals none. Example: 2 registered domains and 1 code, with remarks
		' targeting both domains and the code, gives counts 2=2 and 1=1, so all sets become
		' Nothing. A group with no registrations and no published remarks also matches, since both
		' counts are 0.
		If AllTargetedCategories IsNot Nothing AndAlso Not AllTargetedCategories.Any AndAlso AllTargetedDomains IsNot Nothing AndAlso DomainRegistrations.Count = AllTargetedDomains.Count _
		AndAlso AllTargetedCodes IsNot Nothing AndAlso CodeRegistrations.Count = AllTargetedCodes.Count Then
			AllTargetedCategories = Nothing
			AllTargetedCodes = Nothing
			AllTargetedDomains = Nothing
		End If

		Return New MobileRemarkGroupNotificationRestrictions With {.HasAnyPublishedRemark = HasAnyPublishedRemark, .Categories = AllTargetedCategories, .Domains = AllTargetedDomains, .Codes = AllTargetedCodes}
	End Function

	Friend Overrides Sub MarkAsPublished(endpoint As PublishEndpoint)
		' Stamps the endpoint with local time and the Windows identity of the running process,
		' then clears its pending flag. The group's pending-push flag is left untouched.
		endpoint.PublishingDate = DateTime.Now
		endpoint.PublishedBy = WindowsIdentity.GetCurrent.Name
		endpoint.PendingPublication = False
		MarkAsModified()
		RaiseEvent PublicationPerformed(Me)
	End Sub

	Friend Overrides Sub Store(provider As IDataProvider)
		' New groups are added and modified groups edited, and both end as Loaded. Any other
		' status, such as Loaded or Deleted, writes nothing.
		If _persistenceStatus = PersistenceStatus.New Then
			provider.AddMobileRemarkGroup(Me)
			MarkAsLoaded()
		ElseIf _persistenceStatus = PersistenceStatus.Modified Then
			provider.EditMobileRemarkGroup(Me)
			MarkAsLoaded()
		End If
	End Sub

	Friend Overrides Sub Remove(provider As IDataProvider)
		' After this the status is Deleted, so Refresh returns False without querying the
		' provider.
		provider.RemoveMobileRemarkGroup(Me)
		MarkAsDeleted()
	End Sub

       Public Overrides Function Refresh() As Boolean
           SyncLock _lockObject
               If _persistenceStatus <> PersistenceStatus.Deleted Then
                   ' The reload happens only when either the group stamp or the remark-impacts
                   ' stamp differs from the one held. Equal stamps return False with no provider
                   ' load.
                   Dim currentLastUpdate = Data.Provider.GetCurrentProvider.GetMobileRemarkGroupLastUpdate(Me.ID)
                   Dim currentImpactsLastUpdate = Data.Provider.GetCurrentProvider.GetRemarkImpactsLastUpdate(Me.ID)

                   If String.Equals(_lastUpdate, currentLastUpdate) AndAlso String.Equals(_remarkImpactsLastUpdate, currentImpactsLastUpdate) Then
                       Return False
                   Else
                       ' A freshly loaded copy is merged into this instance, so existing
                       ' references to the group stay valid.
                       Dim GroupData = Data.Provider.GetCurrentProvider.LoadMobileRemarkGroup(Me.ID)
                       SyncData(GroupData)
                       _lastUpdate = currentLastUpdate
                       Return True
                   End If
               Else
                   Return False
               End If
           End SyncLock
       End Function

       Public Overrides Sub ForceRefresh()
           ' In order to force refresh, empty the value of the lastUpdate fields.
           _lastUpdate = Nothing
           _remarkImpactsLastUpdate = Nothing
       End Sub

#Region "Private Methods for List Management"

       Public Sub RefreshDomainRegistrations()
           ' Drops the cached list, and reading Any through the property forces the lazy getter to
           ' load it again from MobileService. The Any result is discarded.
           DisposeDomainRegistrationsList()
           Dim checkEmptiness = Me.DomainRegistrations.Any
       End Sub

       Public Sub RefreshCodeRegistrations()
           DisposeCodeRegistrationsList()
           Dim checkEmptiness = Me.CodeRegistrations.Any
       End Sub

       ''' <summary>
       ''' Unsubscribes before dropping the collection, so the discarded collection can no longer
       ''' mark this group modified. It runs without taking the lock.
       ''' </summary>
       Public Sub DisposeDomainRegistrationsList()
           If _domainRegistrations IsNot Nothing Then
               RemoveHandler _domainRegistrations.Modified, AddressOf DomainRegistrationsChanged
               _domainRegistrations = Nothing
           End If
       End Sub

       Public Sub DisposeCodeRegistrationsList()
           If _codeRegistrations IsNot Nothing Then
               RemoveHandler _codeRegistrations.Modified, AddressOf CodeRegistrationsChanged
               _codeRegistrations = Nothing
           End If
       End Sub

       ''' <summary>
       ''' Copies the persisted scalar fields, then reloads only the lists already materialised.
       ''' Lists never read stay Nothing and load lazily on first access. Reloading the remarks
       ''' through the property also renews the PublicationRequired subscription.
       ''' </summary>
       Private Sub SyncData(remarkGroupData As MobileRemarkGroup)
           MyBase.SyncData(remarkGroupData)
           _pendingPush = remarkGroupData.PendingPush
           _publicClientAccessLocation = remarkGroupData.PublicClientAccessLocation
           _permissionToken = remarkGroupData.PermissionToken
           _lastPublicationCustomerId = remarkGroupData.LastPublicationCustomerId
           _defaultTemplate = remarkGroupData.DefaultTemplate
           If Me._remarks IsNot Nothing Then
               DisposeRemarksList()
               Dim checkEmptiness = Me.Remarks.Any
           End If
           If Me._removedRemarks IsNot Nothing Then
               DisposeRemovedRemarksList()
               Dim checkEmptiness = Me.RemovedRemarks.Any
           End If
           If Me._archivedRemarks IsNot Nothing Then
               DisposeArchivedRemarksList()
               Dim checkEmptiness = Me.ArchivedRemarks.Any
           End If
           If Me._domainRegistrations IsNot Nothing Then
               DisposeDomainRegistrationsList()
               Dim checkEmptiness = Me.DomainRegistrations.Any
           End If
           If Me._codeRegistrations IsNot Nothing Then
               DisposeCodeRegistrationsList()
               Dim checkEmptiness = Me.CodeRegistrations.Any
           End If
       End Sub

       ''' <summary>
       ''' Removing the handler keeps a discarded remarks list from triggering publication and an
       ''' immediate store of this group.
       ''' </summary>
       Private Sub DisposeRemarksList()
           If _remarks IsNot Nothing Then
               RemoveHandler _remarks.PublicationRequired, AddressOf RemarksRequirePublication
               _remarks = Nothing
           End If
       End Sub

       Private Sub DisposeArchivedRemarksList()
           ' No handler was attached to this list, so dropping the reference is enough.
           _archivedRemarks = Nothing
       End Sub

       Private Sub DisposeRemovedRemarksList()
           _removedRemarks = Nothing
       End Sub
#End Region
#End Region

End Class
