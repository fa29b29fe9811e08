' Models a named group of network addresses that may nest other groups, and tracks both its save
' state and whether its changes need publishing. Modified events from the address and subgroup
' collections run AddressesChanged or GroupsChanged, which set the publication flag and push a
' dirty mark upward to containing groups, remarks and remark groups that restrict by this group's
' ID. Add and Edit save through an IDataProvider and then clear the collection, publication and
' modification state. Remove first strips this ID from every group, remark and template that
' references it, and only then deletes the group. New groups come from CreateAddressGroup and
' loaded ones from the Friend constructor.
Imports System.Runtime.CompilerServices

Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

Public Class AddressGroup
    Inherits NetworkPoolEntity

    ''' <summary>
    ''' Set only by the collection change handlers and cleared by Add and Edit; Name and Description
    ''' edits never set it.
    ''' </summary>
    Private _publicationHelper As New PublicationHelper
    Private _id As Guid
    Private _name As String
    Private _description As String
    Private ReadOnly _addresses As AddressCollection
    Private ReadOnly _groups As AddressGroupCollection

    Public Overrides ReadOnly Property NeedsPublication As Boolean
        Get
            Return _publicationHelper.NeedsPublication
        End Get
    End Property

    Public Overrides ReadOnly Property ID As Guid
        Get
            Return _id
        End Get
    End Property

    Public Overrides Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            ' VB string <> treats Nothing and "" as equal, so assigning "" to a Nothing name does
            ' not mark the group modified.
            If value <> _name Then
                _name = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public Property Description As String
        Get
            Return _description
        End Get
        Set(value As String)
            If value <> _description Then
                _description = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public ReadOnly Property Addresses As AddressCollection
        Get
            Return _addresses
        End Get
    End Property

    Public ReadOnly Property Groups As AddressGroupCollection
        Get
            Return _groups
        End Get
    End Property

    ''' <summary>
    ''' Recursive: a group whose only content is subgroups that are themselves empty counts as
    ''' empty, e.g. A containing only an empty B gives True.
    ''' </summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            If Addresses.Any() Then 'Not empty, has one or more Addresses
                Return False
            ElseIf Groups.Any(Function(subgroup) Not subgroup.Value.IsEmpty) Then
                Return False
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Used only by CreateAddressGroup; the handlers are attached here so later edits to the
    ''' collections reach the change handlers.
    ''' </summary>
    Private Sub New(ByVal id As Guid)
        _id = id
        _addresses = New AddressCollection
        AddHandler _addresses.Modified, AddressOf AddressesChanged
        _groups = New AddressGroupCollection
        AddHandler _groups.Modified, AddressOf GroupsChanged

        MarkAsNew()
    End Sub

    ''' <summary>
    ''' Handlers are attached only after the loaded items are added, so filling the collections does
    ''' not fire AddressesChanged or GroupsChanged and the group ends up marked as loaded rather
    ''' than modified.
    ''' </summary>
    Friend Sub New(ByVal id As Guid, ByVal name As String, ByVal description As String, ByVal addresses As IEnumerable(Of Address), ByVal groups As IEnumerable(Of AddressGroup))
        _id = id
        _name = name
        _description = description
        _addresses = New AddressCollection
        For Each address In addresses
            _addresses.Add(address, ObjectSource.Loaded)
        Next
        AddHandler _addresses.Modified, AddressOf AddressesChanged
        _groups = New AddressGroupCollection
        For Each group In groups
            _groups.Add(group, ObjectSource.Loaded)
        Next
        AddHandler _groups.Modified, AddressOf GroupsChanged

        MarkAsLoaded()
    End Sub

    Private Sub AddressesChanged(sender As IPersistenceStatus)
        Dim senderCollection = DirectCast(sender, AddressCollection)

        ' The publication flag is raised only for membership changes or for a modified item that
        ' itself needs publication. The group is marked modified either way, and
        ' MarkReferencingObjects receives the current flag, which can still be True from an
        ' earlier change.
        If senderCollection.AddedItems.Count > 0 OrElse senderCollection.RemovedItems.Count > 0 OrElse senderCollection.ModifiedItems.Any(Function(kv) kv.NeedsPublication) Then
            _publicationHelper.SetPublicationNeed(True)
        End If

        MarkAsModified()
        MarkReferencingObjects(_publicationHelper.NeedsPublication)
    End Sub

    Private Sub GroupsChanged(sender As IPersistenceStatus)
        Dim senderCollection = DirectCast(sender, AddressGroupCollection)

        If senderCollection.AddedItems.Count > 0 OrElse senderCollection.RemovedItems.Count > 0 OrElse senderCollection.ModifiedItems.Any(Function(kv) kv.NeedsPublication) Then
            _publicationHelper.SetPublicationNeed(True)
        End If

        MarkAsModified()
        MarkReferencingObjects(_publicationHelper.NeedsPublication)
    End Sub

    ''' <summary>
    ''' Runs after the private constructor, so a new group has empty strings rather than Nothing for
    ''' Name and Description.
    ''' </summary>
    Private Sub SetDefaultValues()
        _name = String.Empty
        _description = String.Empty

        MarkAsNew()
    End Sub

    ''' <summary>
    ''' The group.ID &lt;&gt; ID test keeps this group out of its own cleanup. Restrictions are
    ''' removed from active, archived and removed remarks and from global remark-group restrictions,
    ''' then remark groups and templates are stored before the group itself is deleted.
    ''' </summary>
    Private Sub RemoveReferences(provider As IDataProvider)
        AddressGroups.List.ProcessItems( _
            Function(group) group.ID <> ID AndAlso group.Groups.ContainsKey(ID), _
            Sub(group) group.Groups.Remove(ID))

        RemarkGroups.List.ProcessRemarks( _
            Function(r) r.NetworkRestrictions.ContainsKey(ID), _
            Sub(r) r.NetworkRestrictions.Remove(ID))
        RemarkGroups.List.ProcessArchivedRemarks( _
            Function(r) r.NetworkRestrictions.ContainsKey(ID), _
            Sub(r) r.NetworkRestrictions.Remove(ID))
        RemarkGroups.List.ProcessRemovedRemarks( _
            Function(r) r.NetworkRestrictions.ContainsKey(ID), _
            Sub(r) r.NetworkRestrictions.Remove(ID))
        For Each remarkGroup In RemarkGroups.List.Values
            If remarkGroup.GlobalNetworkRestrictions.ContainsKey(ID) Then
                remarkGroup.GlobalNetworkRestrictions.Remove(ID)
            End If
        Next
        RemarkGroups.List.Store()

        For Each remarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
            remarkTemplate.Remark.NetworkRestrictions.Remove(ID)
        Next
        RemarkTemplates.List.Store()
    End Sub

    ''' <summary>
    ''' Builds the transitive set of groups that contain this one directly or indirectly; the
    ''' dictionary doubles as the visited set, which ends recursion on repeats. Example: if B
    ''' contains A and C contains B, calling it for A adds B, then recursion from B adds C.
    ''' </summary>
    Private Function GetReferencingAddressGroups(ByVal group As AddressGroup, ByVal referencingGroups As Dictionary(Of Guid, AddressGroup)) As Dictionary(Of Guid, AddressGroup)
        If referencingGroups Is Nothing Then referencingGroups = New Dictionary(Of Guid, AddressGroup)

        For Each referencingGroup In AddressGroups.List.GetGroupsReferencingTo(group)
            If Not referencingGroups.ContainsKey(referencingGroup.ID) Then
                referencingGroups.Add(referencingGroup.ID, referencingGroup)
                GetReferencingAddressGroups(referencingGroup, referencingGroups)
            End If
        Next

        Return referencingGroups
    End Function

    Public Shared Function CreateAddressGroup(ByVal id As Guid) As AddressGroup
        Dim group = New AddressGroup(id)
        group.SetDefaultValues()

        Return group
    End Function

    ''' <summary>
    ''' Merges remarks referencing this group with those referencing each passed group, deduplicated
    ''' by Id. Passing the GetReferencingAddressGroups result also covers indirect references.
    ''' ToDictionary throws if the first lookup returns a repeated Id.
    ''' </summary>
    Public Function GetReferencingRemarks(ByVal referencingGroups As List(Of AddressGroup)) As List(Of Remark)
        Dim referencingRemarks = RemarkGroups.List.GetRemarksReferencingTo(Me).ToDictionary(Function(referencingRemark) referencingRemark.Id)
        For Each referencingGroup In referencingGroups
            For Each referencingRemark In RemarkGroups.List.GetRemarksReferencingTo(referencingGroup)
                If Not referencingRemarks.ContainsKey(referencingRemark.Id) Then referencingRemarks.Add(referencingRemark.Id, referencingRemark)
            Next
        Next

        Return referencingRemarks.Values.ToList
    End Function

    ''' <summary>
    ''' Same merge as GetReferencingRemarks, over archived remarks.
    ''' </summary>
    Public Function GetReferencingArchivedRemarks(ByVal referencingGroups As List(Of AddressGroup)) As List(Of Remark)
        Dim referencingRemarks = RemarkGroups.List.GetArchivedRemarksReferencingTo(Me).ToDictionary(Function(referencingArchivedRemark) referencingArchivedRemark.Id)
        For Each referencingGroup In referencingGroups
            For Each referencingRemark In RemarkGroups.List.GetArchivedRemarksReferencingTo(referencingGroup)
                If Not referencingRemarks.ContainsKey(referencingRemark.Id) Then referencingRemarks.Add(referencingRemark.Id, referencingRemark)
            Next
        Next

        Return referencingRemarks.Values.ToList
    End Function

    ''' <summary>
    ''' Same merge as GetReferencingRemarks, over removed remarks.
    ''' </summary>
    Public Function GetReferencingRemovedRemarks(ByVal referencingGroups As List(Of AddressGroup)) As List(Of Remark)
        Dim referencingRemarks = RemarkGroups.List.GetRemovedRemarksReferencingTo(Me).ToDictionary(Function(referencingRemovedRemark) referencingRemovedRemark.Id)
        For Each referencingGroup In referencingGroups
            For Each referencingRemark In RemarkGroups.List.GetRemovedRemarksReferencingTo(referencingGroup)
                If Not referencingRemarks.ContainsKey(referencingRemark.Id) Then referencingRemarks.Add(referencingRemark.Id, referencingRemark)
            Next
        Next

        Return referencingRemarks.Values.ToList
    End Function

    ''' <summary>
    ''' Same merge over remark groups, keyed by ID.
    ''' </summary>
    Public Function GetReferencingRemarkGroups(ByVal referencingGroups As List(Of AddressGroup)) As List(Of RemarkGroup)
        Dim referencingRemarkGroups = RemarkGroups.List.GetRemarkGroupsReferencingTo(Me).ToDictionary(Function(referencingRemarkGroup) referencingRemarkGroup.ID)
        For Each referencingGroup In referencingGroups
            For Each referencingRemarkGroup In RemarkGroups.List.GetRemarkGroupsReferencingTo(referencingGroup)
                If Not referencingRemarkGroups.ContainsKey(referencingRemarkGroup.ID) Then referencingRemarkGroups.Add(referencingRemarkGroup.ID, referencingRemarkGroup)
            Next
        Next

        Return referencingRemarkGroups.Values.ToList
    End Function

    ''' <summary>
    ''' Same merge over remark templates whose remark references the group, keyed by template ID.
    ''' </summary>
    Public Function GetReferencingRemarkTemplates(ByVal referencingGroups As List(Of AddressGroup)) As List(Of RemarkTemplate)
        Dim referencingRemarkTemplates = RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me).ToDictionary(Function(referencingRemarkTemplate) referencingRemarkTemplate.ID)
        For Each referencingGroup In referencingGroups
            For Each referencingRemarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(referencingGroup)
                If Not referencingRemarkTemplates.ContainsKey(referencingRemarkTemplate.ID) Then referencingRemarkTemplates.Add(referencingRemarkTemplate.ID, referencingRemarkTemplate)
            Next
        Next

        Return referencingRemarkTemplates.Values.ToList
    End Function

    Public Function GetReferencingAddressGroups() As List(Of AddressGroup)
        Return GetReferencingAddressGroups(Me, Nothing).Values.ToList
    End Function

    ''' <summary>
    ''' Depth-first: checks direct subgroups first, then asks each subgroup in turn, so nesting at
    ''' any depth returns True.
    ''' </summary>
    Public Function ContainsGroup(ByVal group As AddressGroup) As Boolean
        Return Me.Groups.ContainsKey(group.ID) OrElse _
            Me.Groups.Values.Any(Function(subGroup) subGroup.ContainsGroup(group))
    End Function

    ''' <summary>
    ''' Addresses come first, then subgroups, each followed by ", ", and the final separator is cut
    ''' off. Example: addresses a and b with subgroup G give "a, b, G"; an empty group gives "".
    ''' </summary>
    Public Function GetContentNames() As String
        Dim sb As New System.Text.StringBuilder

        For Each address In Me.Addresses.Values
            sb.Append(address.Name)
            sb.Append(", ")
        Next
        For Each subGroup In Me.Groups.Values
            sb.Append(subGroup.Name)
            sb.Append(", ")
        Next
        If sb.Length > 0 Then
            Return sb.Remove(sb.Length - 2, 2).ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Goes through the Friend constructor, so the clone is marked loaded with a fresh publication
    ''' helper. Its collections are new, but they hold the same Address and AddressGroup instances
    ''' as the original.
    ''' </summary>
    Public Function Clone() As Object
        Return New AddressGroup(_id, _name, _description, _addresses.Values.ToList, _groups.Values.ToList)
    End Function

    ''' <summary>
    ''' Matches on this group's name or description, or on any nested group's, but never on address
    ''' names.
    ''' </summary>
    Public Overrides Function MatchesSearch(pattern As String) As Boolean
        Return Name.ContainsIgnoringCase(pattern) OrElse _
            Description.ContainsIgnoringCase(pattern) OrElse _
            Groups.Values.Any(Function(g) g.MatchesSearch(pattern))
    End Function

    ''' <summary>
    ''' With False nothing happens. With True, every group that directly contains this one repeats
    ''' the call, so the dirty mark climbs the whole containment chain. Referencing remarks in all
    ''' three lists get NetworkRestrictions marked as reference-modified, and remark groups holding
    ''' this ID globally invalidate their global restrictions.
    ''' </summary>
    Friend Sub MarkReferencingObjects(ByVal markAsDirty As Boolean)
        If markAsDirty Then
            AddressGroups.List.ProcessItems( _
                Function(group) group.Groups.ContainsKey(ID), _
                Sub(group) group.MarkReferencingObjects(markAsDirty))
            RemarkGroups.List.ProcessRemarks( _
                Function(r) r.NetworkRestrictions.ContainsKey(ID), _
                Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.NetworkRestrictions}))
            RemarkGroups.List.ProcessArchivedRemarks( _
                Function(r) r.NetworkRestrictions.ContainsKey(ID), _
                Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.NetworkRestrictions}))
            RemarkGroups.List.ProcessRemovedRemarks( _
                Function(r) r.NetworkRestrictions.ContainsKey(ID), _
                Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.NetworkRestrictions}))
            RemarkGroups.List.ProcessItems( _
                Function(g) g.GlobalNetworkRestrictions.ContainsKey(ID), _
                Sub(g) g.InvalidateGlobalRestrictions())
        End If
    End Sub

    ''' <summary>
    ''' The provider call comes first; if it throws, the reset steps below never run and the group
    ''' stays modified and flagged for publication.
    ''' </summary>
    Friend Sub Add(ByVal provider As IDataProvider)
        provider.AddAddressGroup(Me)
        _addresses.MarkAsStored()
        _groups.MarkAsStored()

        _publicationHelper.Reset()
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Same sequence as Add, but updates the existing record through the provider.
    ''' </summary>
    Friend Sub Edit(ByVal provider As IDataProvider)
        provider.EditAddressGroup(Me)
        _addresses.MarkAsStored()
        _groups.MarkAsStored()

        _publicationHelper.Reset()
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' References are removed and stored before the provider deletes the group, so no stored
    ''' remark, template or group is left pointing at it.
    ''' </summary>
    Friend Sub Remove(ByVal provider As IDataProvider)
        RemoveReferences(provider)
        provider.RemoveAddressGroup(Me)
        MarkAsDeleted()
    End Sub
End Class
