' Keeps one shared, lazily loaded dictionary of mobile remark groups keyed by ID, backed by a data
' provider and change-tracked by PersistentDictionary. Each group added at load or through Add has
' its three events forwarded to this collection, so subscribers listen in one place instead of per
' group. Store writes removals first, then additions and modifications, raising publication events
' for each, and finally marks the tracked state stored. Query helpers filter the values by pending
' publication, confirmation-count refresh or template reference.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections

Public Class MobileRemarkGroups
    Inherits PersistentDictionary(Of Guid, MobileRemarkGroup)
    Implements IStorable

    Public Event PublicationRequired(remarkGroup As MobileRemarkGroup)
    Public Event PublicationPerformed(remarkGroup As MobileRemarkGroup)
    Public Event PushPerformed(remarkGroup As MobileRemarkGroup)

    Private ReadOnly _provider As IDataProvider
    ''' <summary>
    ''' Shared instance, created once under SyncObject on the first read of List.
    ''' </summary>
    Private Shared _groups As MobileRemarkGroups
    Private Shared ReadOnly SyncObject As New Object

    Public Shared ReadOnly Property List As MobileRemarkGroups
        Get
            SyncLock SyncObject
                If _groups Is Nothing Then
                    ' Loading inside the lock makes concurrent callers of List wait until the
                    ' groups are filled rather than see an empty instance.
                    _groups = New MobileRemarkGroups(Provider.GetCurrentProvider.Type)
                    _groups.LoadRemarkGroups()
                End If
            End SyncLock
            Return _groups
        End Get
    End Property

    Friend Sub New(providerType As Provider.ProviderType)
        MyBase.New("MobileRemarkGroups")
        Me._provider = Provider.GetProvider(providerType)

    End Sub

    Private Sub LoadRemarkGroups()
        Dim groups As List(Of MobileRemarkGroup) = Me._provider.GetMobileRemarkGroups
        For Each remarkGroup As MobileRemarkGroup In groups
            AddHandler remarkGroup.PublicationRequired, AddressOf RemarkGroupRequiresPublication
            AddHandler remarkGroup.PublicationPerformed, AddressOf RemarkGroupPerformedPublication
            AddHandler remarkGroup.PushPerformed, AddressOf RemarkGroupPerformedPush
            MyBase.Add(remarkGroup.ID, remarkGroup, ObjectSource.Loaded)
        Next
        ' Clears change tracking so the loaded groups are not treated as added items by the next
        ' Store.
        MyBase.MarkAsNotModified()
    End Sub

    Public Function GetRemarkGroupsPendingForPublication() As IEnumerable(Of MobileRemarkGroup)
        Return From g As MobileRemarkGroup In Me.Values Where g.PendingPublication
    End Function

    Public Function GetRemarkGroupsWithPendingReadingConfirmationCountRefresh() As IEnumerable(Of MobileRemarkGroup)
        ' Captured once so every remark is judged against the same moment; ToList runs the query
        ' now, unlike the lazy pending-publication query, which re-evaluates on each enumeration.
        Dim now As DateTime = DateTime.Now
        Return (From g As MobileRemarkGroup In Me.Values Where g.Remarks.Any(Function(r) r.Value.IsReadingConfirmationCountRefreshRequired(now))).ToList
    End Function

    ''' <summary>
    ''' Shadows the base Add so new groups get the same event forwarding as loaded ones.
    ''' </summary>
    Public Overloads Sub Add(key As Guid, value As MobileRemarkGroup)
        AddHandler value.PublicationRequired, AddressOf RemarkGroupRequiresPublication
        AddHandler value.PublicationPerformed, AddressOf RemarkGroupPerformedPublication
        AddHandler value.PushPerformed, AddressOf RemarkGroupPerformedPush
        MyBase.Add(key, value)
    End Sub

    Public Sub Store() Implements IStorable.Store
        ' Removed groups are detached first so later events from them no longer reach subscribers,
        ' then deleted through the provider.
        For Each pair As MobileRemarkGroup In MyBase.RemovedItems
            RemoveHandler pair.PublicationRequired, AddressOf RemarkGroupRequiresPublication
            RemoveHandler pair.PublicationPerformed, AddressOf RemarkGroupPerformedPublication
            RemoveHandler pair.PushPerformed, AddressOf RemarkGroupPerformedPush
            pair.Remove(Me._provider)
            RaiseEvent PublicationPerformed(pair)
        Next
        ' If a provider call throws, MarkAsStored below is not reached and the items stay pending.
        For Each pair As MobileRemarkGroup In MyBase.AddedAndModifiedItems
            pair.Store(Me._provider)
            RaiseEvent PublicationRequired(pair)
        Next
        MyBase.MarkAsStored()
    End Sub

    Public Function Refresh() As Boolean
        ' Works on the shared instance rather than Me and returns False until List has been read
        ' once.
        If _groups Is Nothing Then Return False
        Dim hasChanges As Boolean = False
        For Each remarkGroup As KeyValuePair(Of Guid, MobileRemarkGroup) In _groups
            ' No early exit: every group is refreshed even after one reports changes.
            If remarkGroup.Value.Refresh Then hasChanges = True
        Next
        Return hasChanges
    End Function

    Public Function GetRemarkGroupsReferencingTo(remarkTemplate As RemarkTemplate) As List(Of MobileRemarkGroup)
        Dim groups As New List(Of MobileRemarkGroup)
        For Each remarkGroup As MobileRemarkGroup In Me.Values
            ' Groups without a default template cannot match and are skipped.
            If remarkGroup.DefaultTemplate Is Nothing Then Continue For
            If remarkGroup.DefaultTemplate.ID = remarkTemplate.ID Then groups.Add(remarkGroup)
        Next
        Return groups
    End Function

    Public Function GetRemarkGroupsReferencingTo(remarkTemplateFolder As RemarkTemplateFolder) As List(Of MobileRemarkGroup)
        ' Keyed by group ID so a group found both here and in a subfolder appears once; e.g. a
        ' group matched directly and again by the recursive call below is added only the first
        ' time.
        Dim groups As New Dictionary(Of Guid, MobileRemarkGroup)
        For Each remarkGroup As MobileRemarkGroup In Me.Values
            If remarkGroup.DefaultTemplate Is Nothing Then Continue For
            If remarkTemplateFolder.Templates.ContainsKey(remarkGroup.DefaultTemplate.ID) Then groups.Add(remarkGroup.ID, remarkGroup)
        Next
        For Each subFolderPair As KeyValuePair(Of Guid, RemarkTemplateFolder) In remarkTemplateFolder.TemplateFolders
            For Each remarkGroup As MobileRemarkGroup In GetRemarkGroupsReferencingTo(subFolderPair.Value)
                If groups.ContainsKey(remarkGroup.ID) Then Continue For
                groups.Add(remarkGroup.ID, remarkGroup)
            Next
        Next
        Return groups.Values.ToList
    End Function

    Friend Sub ProcessRemarks(filter As Func(Of MobileRemark, Boolean), action As Action(Of MobileRemark))
        For Each pair As MobileRemarkGroup In Me.Values
            For Each remark As MobileRemark In pair.Remarks.Values.Where(filter)
                action.Invoke(remark)
            Next
            ' Each group's remark collection is stored once per group, even when no remark matched
            ' the filter.
            pair.Remarks.Store()
        Next
    End Sub

    Friend Sub ProcessItems(filter As Func(Of MobileRemarkGroup, Boolean), action As Action(Of MobileRemarkGroup))
        ' Unlike ProcessRemarks, nothing is stored afterwards; callers persist changes themselves.
        For Each item As MobileRemarkGroup In Me.Values.Where(filter)
            action.Invoke(item)
        Next
    End Sub

    ''' <summary>
    ''' The forwarders re-raise with the same group instance, so subscribers can tell which group
    ''' fired.
    ''' </summary>
    Private Sub RemarkGroupRequiresPublication(remarkGroup As MobileRemarkGroup)
        RaiseEvent PublicationRequired(remarkGroup)
    End Sub

    Private Sub RemarkGroupPerformedPublication(remarkGroup As MobileRemarkGroup)
        RaiseEvent PublicationPerformed(remarkGroup)
    End Sub

    Private Sub RemarkGroupPerformedPush(remarkGroup As MobileRemarkGroup)
        RaiseEvent PushPerformed(remarkGroup)
    End Sub

End Class
