' Keeps one process-wide dictionary of remark groups keyed by Guid. The dictionary is loaded from
' the current data provider on first access and written back through the same provider. The many
' ReferencingTo queries scan every group, and where relevant its current, archived and removed
' remarks, to find what points at a given pool entity, template, folder, application or directory
' source. Each group's publication events are forwarded as this collection's own events, and Store
' raises them too for groups it removes or saves. Additions, changes and removals are tracked by
' the base dictionary and reach the provider only when Store is called.
Imports PRIRADEX.Utils
Imports PRIRADEX.aws.Admin.Core.Data

''' <summary>
''' The base dictionary supplies the change tracking (RemovedItems, AddedAndModifiedItems,
''' MarkAsStored) that Store relies on, and Store below satisfies IStorable.
''' </summary>
Public Class RemarkGroups
    Inherits Utils.Collections.PersistentDictionary(Of Guid, RemarkGroup)
    Implements aws.Admin.Core.IStorable

#Region "Singleton implementation"
    ' singleton code '
    Private Shared _groups As RemarkGroups
    Private Shared ReadOnly SyncObject As New Object

    Public Shared ReadOnly Property List As RemarkGroups
        Get
            ' Creation and loading both happen inside the lock, so a thread arriving during the
            ' first load waits and then gets a fully loaded instance, not a half-filled one.
            SyncLock SyncObject
                If _groups Is Nothing Then
                    _groups = New RemarkGroups(Data.Provider.GetCurrentProvider.Type)
                    ' Runs exactly once per process, because later reads of List find _groups
                    ' already set and skip this block.
                    _groups.LoadRemarkGroups()
                End If
            End SyncLock

            Return _groups
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Obtained once in the constructor; every load, store and removal in this class goes through
    ''' this one provider.
    ''' </summary>
    Private ReadOnly _provider As IDataProvider

    ''' <summary>
    ''' Being Friend, code outside this assembly can only reach an instance through List; the
    ''' provider type picks which provider reads and writes the groups.
    ''' </summary>
    Friend Sub New(ByVal providerType As Data.Provider.ProviderType)
        MyBase.New("RemarkGroups")
        Me._provider = PRIRADEX.aws.Admin.Core.Data.Provider.GetProvider(providerType)
    End Sub

    Private Sub LoadRemarkGroups()
        Dim list As List(Of RemarkGroup) = Me._provider.GetRemarkGroups()

        For Each group As RemarkGroup In list
            ' The loader wires the events itself because it uses the base Add overload with
            ' ObjectSource.Loaded, which skips the Add overload below.
            AddHandler group.PublicationRequired, AddressOf Me.RemarkGroupRequiresPublication
            AddHandler group.PublicationPerformed, AddressOf Me.RemarkGroupPerformedPublication
            MyBase.Add(group.ID, group, Utils.Collections.ObjectSource.Loaded)
        Next
        ' Clears the tracking left by the loading Adds, so freshly loaded groups are not treated
        ' as new and written back by the next Store.
        MyBase.MarkAsNotModified()
    End Sub

    ''' <summary>
    ''' Checks only the group-level global network restrictions, by entity ID, not the remarks
    ''' inside each group; the list is empty when nothing matches.
    ''' </summary>
    Public Function GetRemarkGroupsReferencingTo(ByVal restriction As NetworkPoolEntity) As List(Of RemarkGroup)
        Dim ret As New List(Of RemarkGroup)

        For Each group As RemarkGroup In Me.Values
            If group.GlobalNetworkRestrictions.ContainsKey(restriction.ID) Then
                ret.Add(group)
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Collects every group's current remarks whose network restrictions hold the entity ID, in
    ''' group then remark order. The Archived and Removed variants below repeat this over
    ''' ArchivedRemarks and RemovedRemarks, so a full dependency check needs all three calls.
    ''' </summary>
    Public Function GetRemarksReferencingTo(ByVal networkRestriction As NetworkPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.Remarks.Values.Where(Function(r) r.NetworkRestrictions.ContainsKey(networkRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetArchivedRemarksReferencingTo(ByVal networkRestriction As NetworkPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.ArchivedRemarks.Values.Where(Function(r) r.NetworkRestrictions.ContainsKey(networkRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetRemovedRemarksReferencingTo(ByVal networkRestriction As NetworkPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.RemovedRemarks.Values.Where(Function(r) r.NetworkRestrictions.ContainsKey(networkRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Group-level counterpart for attribute entities, looking only at each group's global
    ''' directory service attribute restrictions.
    ''' </summary>
    Public Function GetRemarkGroupsReferencingTo(ByVal restriction As AttributePoolEntity) As List(Of RemarkGroup)
        Dim ret As New List(Of RemarkGroup)

        For Each group As RemarkGroup In Me.Values
            If group.GlobalDirectoryServiceAttributeRestrictions.ContainsKey(restriction.ID) Then
                ret.Add(group)
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Matches by ID rather than by reference, so another instance of the same template still
    ''' counts; groups with no default template are skipped.
    ''' </summary>
    Public Function GetRemarkGroupsReferencingTo(ByVal remarkTemplate As RemarkTemplate) As List(Of RemarkGroup)
        Dim ret As New List(Of RemarkGroup)

        For Each group As RemarkGroup In Me.Values
            If group.DefaultTemplate IsNot Nothing AndAlso group.DefaultTemplate.ID = remarkTemplate.ID Then
                ret.Add(group)
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Finds groups whose default template lives in this folder or in any folder nested below it,
    ''' at any depth.
    ''' </summary>
    Public Function GetRemarkGroupsReferencingTo(ByVal remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkGroup)
        Dim groupsById As New Dictionary(Of Guid, RemarkGroup)

        For Each group As RemarkGroup In Me.Values
            If group.DefaultTemplate IsNot Nothing Then
                If remarkTemplateFolder.Templates.ContainsKey(group.DefaultTemplate.ID) Then
                    groupsById.Add(group.ID, group)
                End If
            End If
        Next

        ' Recurses into each subfolder. Example: if group G's default template sits in subfolder
        ' S, the first loop misses G, the call on S returns G, and it is added here. The ID check
        ' keeps G from being added twice when several branches return it.
        For Each folder As KeyValuePair(Of Guid, RemarkTemplateFolder) In remarkTemplateFolder.TemplateFolders
            For Each group As RemarkGroup In Me.GetRemarkGroupsReferencingTo(folder.Value)
                If Not groupsById.ContainsKey(group.ID) Then
                    groupsById.Add(group.ID, group)
                End If
            Next
        Next

        Return groupsById.Values.ToList
    End Function

    ''' <summary>
    ''' Remark-level attribute check; unlike the group overload above, it reads each remark's
    ''' DirectoryServiceAttributeRestrictions, not the group's global ones.
    ''' </summary>
    Public Function GetRemarksReferencingTo(ByVal attributeRestriction As AttributePoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.Remarks.Values.Where(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(attributeRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetArchivedRemarksReferencingTo(ByVal attributeRestriction As AttributePoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.ArchivedRemarks.Values.Where(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(attributeRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetRemovedRemarksReferencingTo(ByVal attributeRestriction As AttributePoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.RemovedRemarks.Values.Where(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(attributeRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    ''' <summary>
    ''' For email entities the match is on a remark's EmailRecipients, not on a restriction
    ''' dictionary; archived and removed remarks are covered by the next two methods.
    ''' </summary>
    Public Function GetRemarksReferencingTo(ByVal emailRestriction As EmailPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.Remarks.Values.Where(Function(r) r.EmailRecipients.ContainsKey(emailRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetArchivedRemarksReferencingTo(ByVal emailRestriction As EmailPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.ArchivedRemarks.Values.Where(Function(r) r.EmailRecipients.ContainsKey(emailRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetRemovedRemarksReferencingTo(ByVal emailRestriction As EmailPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.RemovedRemarks.Values.Where(Function(r) r.EmailRecipients.ContainsKey(emailRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Matches remarks whose Applications dictionary holds the application's ID; the next two
    ''' methods do the same for archived and removed remarks.
    ''' </summary>
    Public Function GetRemarksReferencingTo(ByVal application As Application) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.Remarks.Values.Where(Function(r) r.Applications.ContainsKey(application.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetArchivedRemarksReferencingTo(ByVal application As Application) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.ArchivedRemarks.Values.Where(Function(r) r.Applications.ContainsKey(application.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetRemovedRemarksReferencingTo(ByVal application As Application) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.RemovedRemarks.Values.Where(Function(r) r.Applications.ContainsKey(application.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Matches on ApplicationGroups, which is separate from Applications, so finding every remark
    ''' that touches an application may need both families of calls.
    ''' </summary>
    Public Function GetRemarksReferencingTo(ByVal applicationGroup As ApplicationGroup) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.Remarks.Values.Where(Function(r) r.ApplicationGroups.ContainsKey(applicationGroup.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetArchivedRemarksReferencingTo(ByVal applicationGroup As ApplicationGroup) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.ArchivedRemarks.Values.Where(Function(r) r.ApplicationGroups.ContainsKey(applicationGroup.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetRemovedRemarksReferencingTo(ByVal applicationGroup As ApplicationGroup) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.RemovedRemarks.Values.Where(Function(r) r.ApplicationGroups.ContainsKey(applicationGroup.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Remark-level registry check; the group-level global registry restrictions are covered by the
    ''' overload further down.
    ''' </summary>
    Public Function GetRemarksReferencingTo(ByVal registryRestriction As RegistryPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.Remarks.Values.Where(Function(r) r.RegistryRestrictions.ContainsKey(registryRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetArchivedRemarksReferencingTo(ByVal registryRestriction As RegistryPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.ArchivedRemarks.Values.Where(Function(r) r.RegistryRestrictions.ContainsKey(registryRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetRemovedRemarksReferencingTo(ByVal registryRestriction As RegistryPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.RemovedRemarks.Values.Where(Function(r) r.RegistryRestrictions.ContainsKey(registryRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Looks only at each group's GlobalRegistryRestrictions, not at any of its remarks.
    ''' </summary>
    Public Function GetRemarkGroupsReferencingTo(ByVal restriction As RegistryPoolEntity) As List(Of RemarkGroup)
        Dim ret As New List(Of RemarkGroup)

        For Each group As RemarkGroup In Me.Values
            If group.GlobalRegistryRestrictions.ContainsKey(restriction.ID) Then
                ret.Add(group)
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' For Teams entities the match is on MicrosoftTeamsRecipients, mirroring the email overloads.
    ''' </summary>
    Public Function GetRemarksReferencingTo(ByVal microsoftTeamsRestriction As MicrosoftTeamsPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.Remarks.Values.Where(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(microsoftTeamsRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetArchivedRemarksReferencingTo(ByVal microsoftTeamsRestriction As MicrosoftTeamsPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.ArchivedRemarks.Values.Where(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(microsoftTeamsRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    Public Function GetRemovedRemarksReferencingTo(ByVal microsoftTeamsRestriction As MicrosoftTeamsPoolEntity) As List(Of Remark)
        Dim ret As New List(Of Remark)

        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.RemovedRemarks.Values.Where(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(microsoftTeamsRestriction.ID))
                ret.Add(item)
            Next
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Only current remarks are examined, not archived or removed ones. A group whose global
    ''' restrictions point at the source but none of whose remarks do is still returned, paired with
    ''' an empty list.
    ''' </summary>
    Public Function GetRemarkGroupsAndRemarksReferencingTo(ByVal directoryService As IDirectoryServiceSource) As Dictionary(Of RemarkGroup, List(Of Remark))
        Dim ret As New Dictionary(Of RemarkGroup, List(Of Remark))

        For Each group As RemarkGroup In Me.Values
            ' Entries with no Source are skipped instead of dereferenced, and sources are compared
            ' by ID only.
            Dim isRestricted As Boolean = group.GlobalDirectoryServiceObjectRestrictions.Values.Any(Function(gr) gr.Value.Source IsNot Nothing AndAlso gr.Value.Source.ID = directoryService.ID)
            Dim remarks As List(Of Remark) = group.Remarks.Values.Where(Function(r) r.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = directoryService.ID)).ToList

            If isRestricted OrElse remarks.Count > 0 Then
                ret.Add(group, remarks)
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Both flags default to False, so by default only current remarks and the group's global
    ''' restrictions are considered.
    ''' </summary>
    Public Function GetRemarkGroupsReferencingTo(ByVal directoryService As IDirectoryServiceSource, Optional ByVal considerArchivedRemarks As Boolean = False, Optional ByVal considerRemovedRemarks As Boolean = False) As List(Of RemarkGroup)
        Dim ret As New List(Of RemarkGroup)

        ' The nested Ifs return False only when every test in the chain fails, so a group is kept
        ' if any one holds. It is kept when a current remark matches, or a removed remark matches
        ' and considerRemovedRemarks is True, or the global restrictions match, or an archived
        ' remark matches and considerArchivedRemarks is True. With both flags False, a group whose
        ' only match is an archived remark is left out.
        For Each group As RemarkGroup In Me.Values.Where(Function(g)
                                                             If Not g.Remarks.Values.Any(Function(r) r.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = directoryService.ID)) Then
                                                                 If Not (considerRemovedRemarks AndAlso g.RemovedRemarks.Values.Any(Function(r) r.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = directoryService.ID))) Then
                                                                     If Not g.GlobalDirectoryServiceObjectRestrictions.Values.Any(Function(gr) gr.Value.Source IsNot Nothing AndAlso gr.Value.Source.ID = directoryService.ID) Then
                                                                         If Not (considerArchivedRemarks AndAlso g.ArchivedRemarks.Values.Any(Function(r) r.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = directoryService.ID))) Then
                                                                             If Not g.GlobalDirectoryServiceObjectRestrictions.Values.Any(Function(gr) gr.Value.Source IsNot Nothing AndAlso gr.Value.Source.ID = directoryService.ID) Then
                                                                                 Return False
                                                                             End If
                                                                         End If
                                                                     End If
                                                                 End If
                                                             End If

                                                             Return True
                                                         End Function)
            ret.Add(group)
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Returns a lazy query, so PendingPublication is read when the caller enumerates the result,
    ''' not when this method is called.
    ''' </summary>
    Public Function GetRemarkGroupsPendingForPublication() As IEnumerable(Of RemarkGroup)
        Return Me.Values.Where(Function(g) g.PendingPublication)
    End Function

    Public Function GetRemarkGroupsWithPendingReadingConfirmationCountRefresh() As IEnumerable(Of RemarkGroup)
        ' Taking the time once means every remark in every group is judged against the same
        ' instant, and ToList fixes the result before returning.
        Dim now As Date = Date.Now
        Return Me.Values.Where(Function(g) g.Remarks.Any(Function(r) r.Value.IsReadingConfirmationCountRefreshRequired(now))).ToList
    End Function

    ''' <summary>
    ''' Hooks the group's publication events before adding it, so a group added through this
    ''' overload raises this collection's events from then on.
    ''' </summary>
    Public Overloads Sub Add(ByVal key As Guid, ByVal value As RemarkGroup)
        AddHandler value.PublicationRequired, AddressOf Me.RemarkGroupRequiresPublication
        AddHandler value.PublicationPerformed, AddressOf Me.RemarkGroupPerformedPublication
        MyBase.Add(key, value)
    End Sub

    ''' <summary>
    ''' Runs in two phases, removals first and then saves, and finally resets the base tracking.
    ''' </summary>
    Public Shadows Sub Store() Implements IStorable.Store
        ' Each removed group is unhooked first, so it can no longer raise events through this
        ' collection. It is then deleted via the provider and announced as PublicationPerformed.
        For Each group As RemarkGroup In MyBase.RemovedItems
            RemoveHandler group.PublicationRequired, AddressOf Me.RemarkGroupRequiresPublication
            RemoveHandler group.PublicationPerformed, AddressOf Me.RemarkGroupPerformedPublication
            group.Remove(Me._provider)
            RaiseEvent PublicationPerformed(group)
        Next

        ' New and changed groups are saved through the provider and announced as
        ' PublicationRequired, so listeners learn there is something to publish.
        For Each group As RemarkGroup In MyBase.AddedAndModifiedItems
            group.Store(Me._provider)
            RaiseEvent PublicationRequired(group)
        Next

        ' Resets the tracking so the next Store does not remove or save the same groups again; if
        ' a provider call above throws, this line is not reached and the items stay pending.
        MyBase.MarkAsStored()
    End Sub

    ''' <summary>
    ''' Returns False without doing anything when the shared instance has never been created.
    ''' </summary>
    Public Shadows Function Refresh() As Boolean
        If RemarkGroups._groups Is Nothing Then Return False

        Dim status As Boolean = False

        ' Iterates the shared instance and refreshes every group without stopping early; the
        ' result is True if at least one group's Refresh returned True.
        For Each keyValuePair As KeyValuePair(Of Guid, RemarkGroup) In RemarkGroups._groups
            If keyValuePair.Value.Refresh Then
                status = True
            End If
        Next

        Return status
    End Function

    ''' <summary>
    ''' Applies the action to each current remark that passes the filter, group by group. Each
    ''' group's remark collection is stored straight after its matches are processed.
    ''' </summary>
    Friend Sub ProcessRemarks(ByVal filter As Func(Of Remark, Boolean), ByVal action As Action(Of Remark))
        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.Remarks.Values.Where(filter)
                action.Invoke(item)
            Next

            ' Runs for every group, even one with no matching remarks, so each group's Remarks
            ' collection is stored on every call.
            group.Remarks.Store()
        Next
    End Sub

    ''' <summary>
    ''' Same pattern as ProcessRemarks, but over each group's ArchivedRemarks, which are stored per
    ''' group.
    ''' </summary>
    Friend Sub ProcessArchivedRemarks(ByVal filter As Func(Of Remark, Boolean), ByVal action As Action(Of Remark))
        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.ArchivedRemarks.Values.Where(filter)
                action.Invoke(item)
            Next

            group.ArchivedRemarks.Store()
        Next
    End Sub

    ''' <summary>
    ''' Same pattern over RemovedRemarks, again storing each group's collection after its matches
    ''' are processed.
    ''' </summary>
    Friend Sub ProcessRemovedRemarks(ByVal filter As Func(Of Remark, Boolean), ByVal action As Action(Of Remark))
        For Each group As RemarkGroup In Me.Values
            For Each item As Remark In group.RemovedRemarks.Values.Where(filter)
                action.Invoke(item)
            Next

            group.RemovedRemarks.Store()
        Next
    End Sub

    ''' <summary>
    ''' Unlike the remark variants, nothing is stored here; changes made by the action stay tracked
    ''' until Store is called.
    ''' </summary>
    Friend Sub ProcessItems(ByVal filter As Func(Of RemarkGroup, Boolean), ByVal action As Action(Of RemarkGroup))
        For Each group As RemarkGroup In Me.Values.Where(filter)
            action.Invoke(group)
        Next
    End Sub

#Region "Event handling methods"
    ''' <summary>
    ''' Re-raises a group's own event as this collection's event, so listeners subscribe once here
    ''' instead of on every group.
    ''' </summary>
    Private Sub RemarkGroupRequiresPublication(ByVal remarkGroup As RemarkGroup)
        RaiseEvent PublicationRequired(remarkGroup)
    End Sub

    Private Sub RemarkGroupPerformedPublication(ByVal remarkGroup As RemarkGroup)
        RaiseEvent PublicationPerformed(remarkGroup)
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Declared Shadows, so they replace any base events of the same names; both the forwarding
    ''' handlers and Store raise them.
    ''' </summary>
    Public Shadows Event PublicationRequired(ByVal remarkGroup As RemarkGroup)
    Public Shadows Event PublicationPerformed(ByVal remarkGroup As RemarkGroup)
#End Region

End Class
