' Holds one remark group's client settings, global restriction collections, certificate pairs and
' its remark, removed and archived lists, and keeps its persistence state and publication flags in
' step with edits. Setting changes and Modified events from the restriction and certificate
' collections go through MarkAsPendingForPublication, which flags every endpoint and raises
' PublicationRequired. Remark lists are loaded lazily from the current data provider and dropped
' and reloaded when Refresh pulls newer data. Store writes only New or Modified groups and then
' marks them loaded. Refresh compares the provider's last-update stamps with the cached ones to
' decide whether to reload.
Imports PRIRADEX.aws.Admin.Core.Configuration
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.Utils.Persistency
Imports System.Security.Principal

Public Class RemarkGroup
    Inherits RemarkGroupBase

    Public Event PublicationRequired(ByVal remarkGroup As RemarkGroup)

    Public Event PublicationPerformed(ByVal remarkGroup As RemarkGroup)

#Region "Variables"
    ''' <summary>
    ''' One lock per lazy list, plus one for Refresh, so loading one list does not block callers of
    ''' another.
    ''' </summary>
    Private ReadOnly _refreshLockObject As New Object
    Private ReadOnly _remarkListLockObject As New Object
    Private ReadOnly _removedRemarksLockObject As New Object
    Private ReadOnly _archivedRemarksLockObject As New Object
    ''' <summary>
    ''' Nothing means not loaded yet, or discarded by SyncData or DisposeRemarksList; the Remarks
    ''' getter loads it again on demand.
    ''' </summary>
    Private _remarks As Remarks
    Private _removedRemarks As RemovedRemarks
    Private _archivedRemarks As ArchivedRemarks

    ''' <summary>
    ''' Loaded from storage, or set to the local time by InvalidateGlobalRestrictions whenever a
    ''' global restriction collection changes.
    ''' </summary>
    Private _globalRestrictionsModificationDate As Date
    Private ReadOnly _globalNetworkRestrictions As New RestrictionCollection(Of NetworkPoolEntity)
    Private ReadOnly _globalDirectoryServiceObjectRestrictions As New RestrictionCollection(Of PRIRADEX.aws.Admin.Core.DirectoryService.Entity)
    Private ReadOnly _globalDirectoryServiceAttributeRestrictions As New RestrictionCollection(Of AttributePoolEntity)
    Private ReadOnly _globalRegistryRestrictions As New RestrictionCollection(Of RegistryPoolEntity)

    Private ReadOnly _certificatePairs As New CertificatePairCollection

    Private _shutdown As Boolean
    Private _syncInterval As Integer

    Private _fullscreenCountdown As Integer
    Private _insertionDuration As Duration
    Private _autoSilentMode As Boolean
    Private _printViewEnabled As Boolean

    Private _defaultTemplate As RemarkTemplate
#End Region

#Region "Properties"
    Public ReadOnly Property Remarks As Remarks
        Get
            ' The check and the load happen inside the lock, so concurrent first readers load the
            ' list only once and all get the same instance.
            SyncLock _remarkListLockObject
                If _remarks Is Nothing Then
                    _remarks = New Remarks(Data.Provider.GetCurrentProvider)
                    _remarks.LoadRemarks(Me)

                    ' Attached only when a list is created, and detached in DisposeRemarksList, so
                    ' each live list has one handler and a discarded list cannot trigger a Store
                    ' of this group.
                    AddHandler _remarks.PublicationRequired, AddressOf RemarksRequirePublication
                End If

                Return _remarks
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property RemovedRemarks As RemovedRemarks
        Get
            SyncLock _removedRemarksLockObject
                ' Unlike Remarks, no publication handler is attached, so changes in this list do
                ' not flag the group for publication.
                If _removedRemarks Is Nothing Then
                    _removedRemarks = New RemovedRemarks(Data.Provider.GetCurrentProvider)
                    _removedRemarks.LoadRemarks(Me)
                End If

                Return _removedRemarks
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property ArchivedRemarks As ArchivedRemarks
        Get
            SyncLock _archivedRemarksLockObject
                If _archivedRemarks Is Nothing Then
                    _archivedRemarks = New ArchivedRemarks(Data.Provider.GetCurrentProvider)
                    _archivedRemarks.LoadRemarks(Me)
                End If

                Return _archivedRemarks
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property GlobalRestrictionsModificationDate As Date
        Get
            Return _globalRestrictionsModificationDate
        End Get
    End Property

    Public ReadOnly Property GlobalNetworkRestrictions As RestrictionCollection(Of NetworkPoolEntity)
        Get
            Return _globalNetworkRestrictions
        End Get
    End Property

    Public ReadOnly Property GlobalDirectoryServiceObjectRestrictions As RestrictionCollection(Of PRIRADEX.aws.Admin.Core.DirectoryService.Entity)
        Get
            Return _globalDirectoryServiceObjectRestrictions
        End Get
    End Property

    Public ReadOnly Property GlobalDirectoryServiceAttributeRestrictions As RestrictionCollection(Of AttributePoolEntity)
        Get
            Return _globalDirectoryServiceAttributeRestrictions
        End Get
    End Property

    Public ReadOnly Property GlobalRegistryRestrictions As RestrictionCollection(Of RegistryPoolEntity)
        Get
            Return _globalRegistryRestrictions
        End Get
    End Property

    Public ReadOnly Property CertificatePairs As CertificatePairCollection
        Get
            Return _certificatePairs
        End Get
    End Property

    Public Property Shutdown As Boolean
        Get
            Return _shutdown
        End Get
        Set(ByVal value As Boolean)
            ' Shutdown only marks the group modified; it neither flags the endpoints for
            ' publication nor marks a user edit, unlike the client settings below.
            _shutdown = value
            MarkAsModified()
        End Set
    End Property

    Public Property SyncInterval As Integer
        Get
            Return _syncInterval
        End Get
        Set(ByVal value As Integer)
            ' Each client setting setter does the same three steps: flag every endpoint for
            ' publication and raise PublicationRequired, record a user edit, then mark the group
            ' modified for the next Store.
            _syncInterval = value
            MarkAsPendingForPublication()
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set
    End Property


    Public Property FullscreenCountdown As Integer
        Get
            Return _fullscreenCountdown
        End Get
        Set(ByVal value As Integer)
            _fullscreenCountdown = value
            MarkAsPendingForPublication()
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set
    End Property

    Public Property InsertionDuration As Duration
        Get
            Return _insertionDuration
        End Get
        Set(ByVal value As Duration)
            _insertionDuration = value
            MarkAsPendingForPublication()
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set
    End Property

    Public Property AutoSilentMode As Boolean
        Get
            Return _autoSilentMode
        End Get
        Set(ByVal value As Boolean)
            _autoSilentMode = value
            MarkAsPendingForPublication()
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set
    End Property

    Public Property PrintViewEnabled As Boolean
        Get
            Return _printViewEnabled
        End Get
        Set(ByVal value As Boolean)
            _printViewEnabled = value
            MarkAsPendingForPublication()
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set
    End Property

    Public Property DefaultTemplate As RemarkTemplate
        Get
            Return _defaultTemplate
        End Get
        Set(ByVal value As RemarkTemplate)
            ' The default template is stored with the group but does not trigger publication.
            _defaultTemplate = value
            MarkAsModifiedByUser()
            MarkAsModified()
        End Set
    End Property


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Makes a provider round trip on each read, comparing the stored stamp with the one
            ' cached at load or at the last successful Refresh.
            Return Provider.GetCurrentProvider.GetRemarkGroupLastUpdate(ID) <> _lastUpdate
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Used only for brand-new groups; CreateRemarkGroup calls SetDefaultValues right after this.
    ''' </summary>
    Protected Sub New(ByVal id As Guid)
        MyBase.New(id)

        AddCollectionHandlers()

        MyBase.MarkAsNew()
    End Sub

    ''' <summary>
    ''' Loading constructor: fields are filled directly, so no setter flags publication, and the
    ''' group ends in the loaded state.
    ''' </summary>
    Friend Sub New(ByVal id As Guid, ByVal name As String, ByVal creationDate As Date?, ByVal modificationDate As Date?, ByVal description As String, ByVal shutdown As Boolean, ByVal syncInterval As Integer, ByVal endpoints As EndpointCollection, ByVal fullscreenCountdown As Integer, ByVal insertionDuration As Duration, ByVal autoSilentMode As Boolean, ByVal printViewEnabled As Boolean, ByVal requiredConfirmation As ConfirmationType, ByVal readingConfirmationServiceUrl As Uri, ByVal globalRestrictionsModificationDate As DateTime, ByVal globalNetworkRestrictions As List(Of Restriction(Of NetworkPoolEntity)), ByVal globalDirectoryServiceObjectRestrictions As List(Of Restriction(Of PRIRADEX.aws.Admin.Core.DirectoryService.Entity)), ByVal globalDirectoryServiceAttributeRestrictions As List(Of Restriction(Of AttributePoolEntity)), ByVal globalRegistryRestrictions As List(Of Restriction(Of RegistryPoolEntity)), ByVal includeNewRemarksInWebOutput As Boolean, ByVal remarkReasonMaximumLength As Integer?, ByVal certificatePairs As CertificatePairCollection, ByVal defaultTemplate As RemarkTemplate, ByVal lastUpdate As String)
        MyBase.New(id, name, creationDate, modificationDate, description, endpoints, requiredConfirmation, readingConfirmationServiceUrl, includeNewRemarksInWebOutput, remarkReasonMaximumLength, lastUpdate)

        _shutdown = shutdown
        _syncInterval = syncInterval

        _fullscreenCountdown = fullscreenCountdown
        _insertionDuration = insertionDuration
        _autoSilentMode = autoSilentMode
        _printViewEnabled = printViewEnabled

        _globalRestrictionsModificationDate = globalRestrictionsModificationDate
        _defaultTemplate = defaultTemplate

        ' Each restriction is keyed by the ID of the entity it restricts.
        For Each restriction In globalNetworkRestrictions
            _globalNetworkRestrictions.Add(restriction.Value.ID, restriction)
        Next

        For Each restriction In globalDirectoryServiceObjectRestrictions
            _globalDirectoryServiceObjectRestrictions.Add(restriction.Value.ID, restriction)
        Next

        _globalDirectoryServiceAttributeRestrictions = New RestrictionCollection(Of AttributePoolEntity)
        For Each restriction In globalDirectoryServiceAttributeRestrictions
            _globalDirectoryServiceAttributeRestrictions.Add(restriction.Value.ID, restriction)
        Next

        For Each restriction In globalRegistryRestrictions
            _globalRegistryRestrictions.Add(restriction.Value.ID, restriction)
        Next

        ' Each certificate pair is re-keyed by its own ID in this group's collection.
        For Each certificate In certificatePairs
            _certificatePairs.Add(certificate.Value.ID, certificate.Value)
        Next

        ' Handlers are attached only after the collections are filled, so the initial Adds cannot
        ' reach InvalidateGlobalRestrictions or InvalidateCertificates, restamp the modification
        ' date or raise PublicationRequired.
        AddCollectionHandlers()

        MyBase.MarkAsLoaded()
    End Sub

#Region "Event Handlers"
    ''' <summary>
    ''' Called when the remark list asks for publication. The group is flagged and then persisted at
    ''' once through the current provider; Store writes only while the status is New or Modified.
    ''' </summary>
    Private Sub RemarksRequirePublication()
        MarkAsPendingForPublication()
        MarkAsModifiedByUser()
        MarkAsModified()

        Store(Data.Provider.GetCurrentProvider)
    End Sub

    Protected Overrides Sub EndpointsChanged(ByVal sender As IPersistenceStatus)
        ' Flags the endpoints directly instead of calling MarkAsPendingForPublication, so
        ' PublicationRequired is raised once here.
        _endpoints.MarkAsPendingForPublication()
        MarkAsModifiedByUser()
        MarkAsModified()
        RaiseEvent PublicationRequired(Me)
    End Sub

    ''' <summary>
    ''' Shared by all four global restriction collections: any add, change or removal restamps the
    ''' modification date and requests publication.
    ''' </summary>
    Private Sub GlobalRestrictionChanged(ByVal sender As IPersistenceStatus)
        InvalidateGlobalRestrictions()
    End Sub

    Private Sub CertificatesChanged(ByVal sender As IPersistenceStatus)
        InvalidateCertificates()
    End Sub
#End Region

    Protected Overrides Sub SetDefaultValues()
        MyBase.SetDefaultValues()

        _shutdown = False
        ' Defaults for new groups: sync interval 300, fullscreen countdown 3, permanent insertion,
        ' silent mode and print view off.
        _syncInterval = 300

        _fullscreenCountdown = 3
        _insertionDuration = Duration.Permanently
        _autoSilentMode = False
        _printViewEnabled = False

        _remarkReasonMaximumLength = Constants.DEFAULT_MAXIMUM_REMARK_REASON_LENGTH

        ' Called last so the group counts as New, whatever the base defaults did to its status,
        ' and the first Store inserts it.
        MyBase.MarkAsNew()
    End Sub

    ''' <summary>
    ''' The returned group exists only in memory until Store calls AddRemarkGroup.
    ''' </summary>
    Public Shared Function CreateRemarkGroup(ByVal id As Guid) As RemarkGroup
        Dim remarkGroup = New RemarkGroup(id)
        remarkGroup.SetDefaultValues()

        Return remarkGroup
    End Function


    Public Overrides Sub MarkAsPendingForPublication()
        ' Every endpoint is flagged. The event is raised synchronously, so subscribers run before
        ' the calling setter or handler continues.
        _endpoints.MarkAsPendingForPublication()
        MarkAsModified()
        RaiseEvent PublicationRequired(Me)
    End Sub

    Public Sub InvalidateGlobalRestrictions()
        ' Local time is used, matching the publishing dates written in MarkAsPublished.
        _globalRestrictionsModificationDate = DateTime.Now

        MarkAsPendingForPublication()
        MarkAsModifiedByUser()
        MarkAsModified()
    End Sub

    Public Sub InvalidateCertificates()
        ' FirstOrDefault yields a default pair with Value Nothing when no certificate is active,
        ' and the check below then skips the republication logic.
        Dim activeCertificate = CertificatePairs.FirstOrDefault(Function(certificate) certificate.Value.IsActive)

        If activeCertificate.Value IsNot Nothing Then
            Dim lastEncryptedPublicationDate = Date.MinValue
            Dim hasGotEncryptedOutputFormats = False
            ' Only endpoints with the Default output format set to Encrypt count. Their latest
            ' PublishingDate is tracked, and endpoints never published leave it at Date.MinValue.
            For Each endpoint In Endpoints
                If endpoint.Value.OutputFormat.Type = OutputFormatType.Default Then
                    If DirectCast(endpoint.Value.OutputFormat, OutputFormatDefault).EncryptionOption = EncryptionOption.Encrypt Then
                        hasGotEncryptedOutputFormats = True

                        If endpoint.Value.PublishingDate.HasValue Then
                            If endpoint.Value.PublishingDate.Value >= lastEncryptedPublicationDate Then
                                lastEncryptedPublicationDate = endpoint.Value.PublishingDate.Value
                            End If
                        End If
                    End If
                End If
            Next

            If hasGotEncryptedOutputFormats Then
                ' Republish only when every encrypted endpoint was last published before the
                ' active certificate's activation. Example: encrypted endpoints published at times
                ' 10 and 50 with activation at 40 give a latest of 50, which is not earlier, so
                ' nothing is flagged; with activation at 60, 50 < 60 and the group is flagged.
                If lastEncryptedPublicationDate < activeCertificate.Value.ActivationDate.Value Then
                    MarkAsPendingForPublication()
                End If
            End If
        End If

        ' A certificate change always counts as a user edit, even when no republication was
        ' needed.
        MarkAsModifiedByUser()
        MarkAsModified()
    End Sub

    Public Overloads Function MatchesSearch(ByVal pattern As String) As Boolean
        Return MyBase.MatchesSearch(pattern)
    End Function

    Friend Overrides Sub MarkAsPublished(ByVal endpoint As Endpoints.PublishEndpoint)
        ' Only the given endpoint is marked as published, stamped with the local time and the
        ' current Windows account name; other endpoints keep their pending flags.
        endpoint.PublishingDate = DateTime.Now
        endpoint.PublishedBy = WindowsIdentity.GetCurrent.Name
        endpoint.PendingPublication = False
        MarkAsModified()
        RaiseEvent PublicationPerformed(Me)
    End Sub


    Friend Overrides Sub Store(ByVal provider As Data.IDataProvider)
        ' Other statuses, such as Loaded or Deleted, write nothing. After a write the group is
        ' marked loaded, so a repeated Store does nothing until the next modification.
        If _persistenceStatus = Utils.Persistency.PersistenceStatus.New Then
            provider.AddRemarkGroup(Me)
            MyBase.MarkAsLoaded()
        ElseIf _persistenceStatus = Utils.Persistency.PersistenceStatus.Modified Then
            provider.EditRemarkGroup(Me)
            MyBase.MarkAsLoaded()
        End If
    End Sub

    Friend Overrides Sub Remove(ByVal provider As Data.IDataProvider)
        ' The provider call comes first, so if it throws, the group is not marked deleted.
        provider.RemoveRemarkGroup(Me)
        MyBase.MarkAsDeleted()
    End Sub

    Public Overrides Function Refresh() As Boolean
        ' The lock spans the provider calls and SyncData, so concurrent Refresh calls cannot sync
        ' the same group twice at once.
        SyncLock _refreshLockObject
            If _persistenceStatus = Utils.Persistency.PersistenceStatus.Deleted Then
                Return False
            End If

            Dim lastUpdate As String = Provider.GetCurrentProvider.GetRemarkGroupLastUpdate(ID)
            Dim remarkImpactsLastUpdate As String = Provider.GetCurrentProvider.GetRemarkImpactsLastUpdate(ID)

            ' Reload when either the group stamp or the remark-impacts stamp differs from the
            ' cached one; when both match, nothing is loaded.
            If Not (Not String.Equals(_lastUpdate, lastUpdate) OrElse Not String.Equals(_remarkImpactsLastUpdate, remarkImpactsLastUpdate)) Then
                Return False
            Else
                ' A fresh copy is loaded and its values are copied into this instance, so
                ' references to this object stay valid.
                Dim remarkGroupData = Provider.GetCurrentProvider.LoadRemarkGroup(ID)

                SyncData(remarkGroupData)
                ' The stamps are cached only after SyncData succeeds; if it throws, the old stamps
                ' remain and the next Refresh tries again.
                _lastUpdate = lastUpdate
                _remarkImpactsLastUpdate = remarkImpactsLastUpdate

                Return True
            End If
        End SyncLock
    End Function

    Public Overrides Sub ForceRefresh()
        ' Clearing the cached stamps makes the next Refresh reload, unless the provider also
        ' returns Nothing for both.
        _lastUpdate = Nothing
        _remarkImpactsLastUpdate = Nothing
    End Sub

    Private Overloads Sub SyncData(ByVal remarkGroupData As RemarkGroup)
        ' Handlers are removed so that AddOrUpdate on the collections does not reach
        ' InvalidateGlobalRestrictions or InvalidateCertificates, which would restamp the date and
        ' request publication for data that came from storage.
        RemoveCollectionHandlers()

        Try
            MyBase.SyncData(remarkGroupData)

            _shutdown = remarkGroupData.Shutdown
            _syncInterval = remarkGroupData.SyncInterval

            _fullscreenCountdown = remarkGroupData.FullscreenCountdown
            _insertionDuration = remarkGroupData.InsertionDuration
            _autoSilentMode = remarkGroupData.AutoSilentMode
            _printViewEnabled = remarkGroupData.PrintViewEnabled

            _globalRestrictionsModificationDate = remarkGroupData.GlobalRestrictionsModificationDate
            _defaultTemplate = remarkGroupData.DefaultTemplate

            _globalNetworkRestrictions.AddOrUpdate((From item In remarkGroupData.GlobalNetworkRestrictions Select item.Value).ToList)
            _globalDirectoryServiceObjectRestrictions.AddOrUpdate((From item In remarkGroupData.GlobalDirectoryServiceObjectRestrictions Select item.Value).ToList)
            _globalDirectoryServiceAttributeRestrictions.AddOrUpdate((From item In remarkGroupData.GlobalDirectoryServiceAttributeRestrictions Select item.Value).ToList)
            _globalRegistryRestrictions.AddOrUpdate((From item In remarkGroupData.GlobalRegistryRestrictions Select item.Value).ToList)

            _certificatePairs.AddOrUpdate((From item In remarkGroupData.CertificatePairs Select item.Value).ToList)

            ' Only lists that were already loaded are refreshed. Discarding one and then reading
            ' its property through Any makes the getter load it again; the empty If body exists
            ' only to force that read.
            If _remarks IsNot Nothing Then
                DisposeRemarksList()
                If Me.Remarks.Any Then
                    ' reload by using property
                End If
            End If

            If _removedRemarks IsNot Nothing Then
                DisposeRemovedRemarksList()
                If Me.RemovedRemarks.Any Then
                    ' reload by using property
                End If
            End If

            If _archivedRemarks IsNot Nothing Then
                DisposeArchivedRemarksList()

                If Me.ArchivedRemarks.Any Then
                    ' reload by using property
                End If
            End If
        Finally
            ' Runs even if the sync throws, so the collections are never left without their
            ' handlers.
            AddCollectionHandlers()
        End Try
    End Sub

    ''' <summary>
    ''' Must be called exactly once per RemoveCollectionHandlers and once per constructor; an extra
    ''' call would attach the handlers twice and invalidate twice per change.
    ''' </summary>
    Protected Sub AddCollectionHandlers()
        AddHandler _globalNetworkRestrictions.Modified, AddressOf GlobalRestrictionChanged
        AddHandler _globalDirectoryServiceObjectRestrictions.Modified, AddressOf GlobalRestrictionChanged
        AddHandler _globalDirectoryServiceAttributeRestrictions.Modified, AddressOf GlobalRestrictionChanged
        AddHandler _globalRegistryRestrictions.Modified, AddressOf GlobalRestrictionChanged

        AddHandler _certificatePairs.Modified, AddressOf CertificatesChanged
    End Sub

    Protected Sub RemoveCollectionHandlers()
        RemoveHandler _globalNetworkRestrictions.Modified, AddressOf GlobalRestrictionChanged
        RemoveHandler _globalDirectoryServiceObjectRestrictions.Modified, AddressOf GlobalRestrictionChanged
        RemoveHandler _globalDirectoryServiceAttributeRestrictions.Modified, AddressOf GlobalRestrictionChanged
        RemoveHandler _globalRegistryRestrictions.Modified, AddressOf GlobalRestrictionChanged

        RemoveHandler _certificatePairs.Modified, AddressOf CertificatesChanged
    End Sub

    Private Sub DisposeRemarksList()
        If _remarks IsNot Nothing Then
            ' The handler is detached before the reference is dropped, so the old list can no
            ' longer trigger RemarksRequirePublication and a Store of this group.
            RemoveHandler _remarks.PublicationRequired, AddressOf RemarksRequirePublication
            _remarks = Nothing
        End If
    End Sub

    Private Sub DisposeArchivedRemarksList()
        ' The removed and archived lists have no handlers attached, so clearing the field is
        ' enough.
        _archivedRemarks = Nothing
    End Sub

    Private Sub DisposeRemovedRemarksList()
        _removedRemarks = Nothing
    End Sub

End Class
