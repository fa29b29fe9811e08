Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' The global restrictions of one desktop group in one category (network, directory objects,
''' directory attributes, registry): entries are picked from their pool (or the directory) and
''' removed again; the group is stored after each change.
''' </summary>
Friend Class GlobalRestrictionsList
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' These are the IDs for the registered options. CheckItem casts the option's ID back to this
    ''' enum.
    ''' </summary>
    Private Enum OptionKeys
        Add
        Remove
        Help
    End Enum

    ''' <summary>
    ''' The category chooses the title, the group's collection, the picker dialog and the
    ''' restriction type that is created.
    ''' </summary>
    Public Enum ListCategory
        Network
        DirectoryServiceObjects
        DirectoryServiceAttributes
        Registry
    End Enum

    Private ReadOnly _remarkGroup As RemarkGroup
    Private ReadOnly _listCategory As ListCategory

    ''' <summary>
    ''' The grid is not filled here; FillGrid runs on Showing and Refreshing. GetTitle is Shared
    ''' because it is called in the base constructor call, before any field is set.
    ''' </summary>
    Public Sub New(remarkGroup As RemarkGroup, listCategory As ListCategory)
        MyBase.New(GetTitle(listCategory), My.Resources.ExcludeBig)
        _remarkGroup = remarkGroup
        _listCategory = listCategory
    End Sub

    ''' <summary>
    ''' Registry and any other value fall to the last case.
    ''' </summary>
    Private Shared Function GetTitle(listCategory As ListCategory) As String
        Select Case listCategory
            Case ListCategory.Network : Return My.Resources.GlobalRestrictionsList_FormTitle_Network
            Case ListCategory.DirectoryServiceObjects : Return My.Resources.GlobalRestrictionsList_FormTitle_DirectoryServiceObjects
            Case ListCategory.DirectoryServiceAttributes : Return My.Resources.GlobalRestrictionsList_FormTitle_DirectoryServiceAttributes
            Case Else : Return My.Resources.GlobalRestrictionsList_FormTitle_Registry
        End Select
    End Function

    ''' <summary>
    ''' The group's collection of this category.
    ''' </summary>
    Private ReadOnly Property Restrictions As IDictionary
        Get
            ' The collection is a non-generic IDictionary, so the members of its values (ID,
            ' Value, Scope) are reached by late binding. RemoveRestrictions also removes entries
            ' through this property.
            Select Case _listCategory
                Case ListCategory.Network : Return _remarkGroup.GlobalNetworkRestrictions
                Case ListCategory.DirectoryServiceObjects : Return _remarkGroup.GlobalDirectoryServiceObjectRestrictions
                Case ListCategory.DirectoryServiceAttributes : Return _remarkGroup.GlobalDirectoryServiceAttributeRestrictions
                Case Else : Return _remarkGroup.GlobalRegistryRestrictions
            End Select
        End Get
    End Property

#Region "Options"

    Private Sub RegisterOptions()
        ' The Add option gets admin mode as its starting state, and CheckItem re-evaluates both
        ' Add and Remove. Help is registered only when tutorials are shown.
        OptionsManager.RegisterOption(OptionKeys.Add, New ContentOption(My.Resources.Common_Add, My.Resources.Add, True, AddressOf AddRestrictions, Nothing, ApplicationSettings.IsAdminModeEnabled))
        OptionsManager.RegisterOption(OptionKeys.Remove, New ItemOption(My.Resources.Common_Option_Remove, My.Resources.Delete, AddressOf RemoveRestrictions, Me))
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
    End Sub

    ''' <summary>
    ''' Add needs admin mode. Remove also needs at least one selected row. Help, or any other
    ''' option, is always enabled.
    ''' </summary>
    Private Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        Select Case CType([option].ID, OptionKeys)
            Case OptionKeys.Add : [option].Enabled = ApplicationSettings.IsAdminModeEnabled
            Case OptionKeys.Remove : [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRestrictions.SelectedRows.Count > 0
            Case Else : [option].Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' This is raised with Nothing after every fill and on every selection change.
    ''' </summary>
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged

#End Region

#Region "Actions"

    ''' <summary>
    ''' The picked entries become exclusions of the group; entries already listed are skipped.
    ''' </summary>
    Private Sub AddRestrictions()
        ' The admin check is repeated because this method is also reached from the New shortcut
        ' and the context menu, not only from the option.
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        ' These are the IDs of the restricted objects, taken from each restriction's Value. They
        ' are not the restrictions' own IDs. They keep already-listed objects from being added
        ' twice.
        Dim present = Restrictions.Values.Cast(Of Object).Select(Function(r) CType(r.Value.ID, Guid)).ToList

        Select Case _listCategory
            Case ListCategory.DirectoryServiceObjects
                Dim source = DirectoryServiceSources.List.GetDefault()
                ' Without a default directory source, nothing is added or stored.
                If source Is Nothing Then Return
                Using dlg As New frmDirectoryServiceBrowser(True, RestrictionScope.Exclude, source.GetEntryPoint(), frmDirectoryServiceBrowser.InitialTab.Browse)
                    If dlg.ShowDialog(ParentForm) <> DialogResult.OK Then Return
                    ' Directory objects are filtered after the dialog closes. The pool browser is
                    ' given the IDs to skip before it opens instead.
                    For Each entity In dlg.SelectedEntities.Where(Function(x) Not present.Contains(x.ID))
                        Dim restriction As New Restriction(Of Entity)(entity, RestrictionScope.Exclude)
                        _remarkGroup.GlobalDirectoryServiceObjectRestrictions.Add(restriction.ID, restriction)
                    Next
                End Using
            Case Else
                ' Network maps to the Network pool and directory attributes to the Attribute pool;
                ' everything else maps to Registry.
                Dim poolType = If(_listCategory = ListCategory.Network, frmPoolBrowser.PoolType.Network,
                               If(_listCategory = ListCategory.DirectoryServiceAttributes, frmPoolBrowser.PoolType.Attribute, frmPoolBrowser.PoolType.Registry))
                ' Only existing pool items can be picked, not new ones.
                Using dlg As New frmPoolBrowser(poolType) With {.AllowNewItems = False}
                    dlg.ItemsToSkip.AddRange(present)
                    If dlg.ShowDialog(ParentForm) <> DialogResult.OK Then Return
                    ' Only the selection list that matches the category is read. Each picked item
                    ' becomes a new exclusion keyed by the restriction's own ID.
                    Select Case _listCategory
                        Case ListCategory.Network
                            For Each entity In dlg.SelectedNetworkEntities
                                Dim restriction As New Restriction(Of NetworkPoolEntity)(entity, RestrictionScope.Exclude)
                                _remarkGroup.GlobalNetworkRestrictions.Add(restriction.ID, restriction)
                            Next
                        Case ListCategory.DirectoryServiceAttributes
                            For Each entity In dlg.SelectedAttributeEntities
                                Dim restriction As New Restriction(Of AttributePoolEntity)(entity, RestrictionScope.Exclude)
                                _remarkGroup.GlobalDirectoryServiceAttributeRestrictions.Add(restriction.ID, restriction)
                            Next
                        Case ListCategory.Registry
                            For Each entity In dlg.SelectedRegistryEntities
                                Dim restriction As New Restriction(Of RegistryPoolEntity)(entity, RestrictionScope.Exclude)
                                _remarkGroup.GlobalRegistryRestrictions.Add(restriction.ID, restriction)
                            Next
                    End Select
                End Using
        End Select
        ' This is reached only after OK, and the store runs even if nothing new was picked.
        StoreAndRefresh()
    End Sub

    Private Sub RemoveRestrictions()
        If Not ApplicationSettings.IsAdminModeEnabled OrElse dgvRestrictions.SelectedRows.Count = 0 Then Return
        ' The confirmation gets the number of selected rows and the name of the first selected
        ' row. Only Cancel aborts; any other result goes ahead.
        Dim confirmation As New frmEntryConfirmation(dgvRestrictions.SelectedRows.Count, dgvRestrictions.SelectedRows(0).Cells(clmName.Index).Value?.ToString, Nothing)
        If confirmation.ShowDialog = DialogResult.Cancel Then Return

        For Each row As DataGridViewRow In dgvRestrictions.SelectedRows.Cast(Of DataGridViewRow).ToList
            ' clmID holds the restriction's own ID, which is the key it was added under. The
            ' object's ID in Value is not used here.
            Restrictions.Remove(CType(row.Cells(clmID.Index).Value, Guid))
        Next
        StoreAndRefresh()
    End Sub

    ''' <summary>
    ''' A failed store is logged and shown, but the grid is still refilled. The in-memory change
    ''' then stays visible even though it was not saved.
    ''' </summary>
    Private Sub StoreAndRefresh()
        Try
            RemarkGroups.List.Store()
        Catch ex As Exception
            Logger.Instance.Log(ex, "6B1D")
            ErrorDialog.ShowError(ex)
        End Try
        FillGrid()
    End Sub

#End Region

#Region "Grid"

    ''' <summary>
    ''' The type icon of a pool entry or directory object, grayed for a global restriction (also
    ''' for the restriction and recipient grids of frmRemark).
    ''' </summary>
    Friend Shared Function GetTypeImage(value As Object, Optional isGlobal As Boolean = True) As IconContainer
        ' The first matching TypeOf case wins. The two e-mail types take no isGlobal flag. An
        ' unknown value gets the generic Exclude icon with an empty tooltip and sort index 0.
        Select Case True
            Case TypeOf value Is Address : Return DirectCast(value, Address).GetTypeImage(isGlobal)
            Case TypeOf value Is AddressGroup : Return DirectCast(value, AddressGroup).GetTypeImage(isGlobal)
            Case TypeOf value Is Entity : Return DirectCast(value, Entity).GetTypeImage(isGlobal)
            Case TypeOf value Is AttributePoolEntity : Return DirectCast(value, AttributePoolEntity).GetTypeImage(isGlobal)
            Case TypeOf value Is RegistryPoolEntity : Return DirectCast(value, RegistryPoolEntity).GetTypeImage(isGlobal)
            Case TypeOf value Is EmailAddress : Return DirectCast(value, EmailAddress).GetTypeImage()
            Case TypeOf value Is EmailAddressGroup : Return DirectCast(value, EmailAddressGroup).GetTypeImage()
            Case TypeOf value Is MicrosoftTeamsPoolEntity : Return DirectCast(value, MicrosoftTeamsPoolEntity).GetTypeImage(isGlobal)
            Case Else : Return New IconContainer(My.Resources.Exclude, String.Empty, 0)
        End Select
    End Function

    Private Sub FillGrid()
        ' ClearRows raises no RowRemoving and empties the ID map, so every fill rebuilds the grid
        ' from scratch.
        dgvRestrictions.ClearRows()
        For Each restriction As Object In Restrictions.Values
            Dim value As Object = restriction.Value
            Dim type = GetTypeImage(value)
            Dim row As New DataGridViewRow
            row.CreateCells(dgvRestrictions)
            row.Cells(clmType.Index).Value = type.Icon
            row.Cells(clmType.Index).ToolTipText = type.ToolTip
            ' The numeric sort index goes in its own column. EnhancedDataGridView sorts a
            ' programmatic column through the column named after it plus "Value".
            row.Cells(clmTypeValue.Index).Value = type.SortIndex
            row.Cells(clmID.Index).Value = restriction.ID
            ' Directory entities show their DisplayName; other values show their Name through late
            ' binding.
            row.Cells(clmName.Index).Value = If(TypeOf value Is Entity, DirectCast(value, Entity).DisplayName, CStr(value.Name))
            row.Cells(clmContent.Index).Value = restriction.Scope.ToString
            row.Cells(clmDescription.Index).Value = type.ToolTip
            ' Rows that do not match the filter are added hidden, not skipped, so they stay mapped
            ' by ID. Matching is a case-insensitive substring test: for example, the filter "srv"
            ' matches "FileSrv01".
            row.Visible = String.IsNullOrEmpty(sbxFilter.Text) OrElse CStr(row.Cells(clmName.Index).Value).IndexOf(sbxFilter.Text, StringComparison.CurrentCultureIgnoreCase) >= 0
            ' The restriction ID is the dictionary key, so it is unique in this grid and AddRow
            ' does not throw on a duplicate.
            dgvRestrictions.AddRow(CType(restriction.ID, Guid), row)
        Next
        ' The rows come back in dictionary order, so the last column sort, or the glyph left from
        ' it, is applied again.
        dgvRestrictions.RestoreGridSort()
        RaiseEvent ItemChanged(Nothing)
    End Sub

    Private Sub dgvRestrictions_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRestrictions.SelectionChanged
        RaiseEvent ItemChanged(Nothing)
    End Sub

    Private Sub dgvRestrictions_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvRestrictions.ItemDeletionRequest
        RemoveRestrictions()
    End Sub

    Private Sub dgvRestrictions_ContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvRestrictions.ContextMenuRequest
        tsmAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmRemove.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRestrictions.SelectedRows.Count > 0
        tsmEdit.Visible = False
        tsmCopyId.Visible = False
        cmsRestrictions.Show(dgvRestrictions, New Point(e.X, e.Y))
    End Sub

    Private Sub tsmAdd_Click(sender As Object, e As EventArgs) Handles tsmAdd.Click
        AddRestrictions()
    End Sub

    Private Sub tsmRemove_Click(sender As Object, e As EventArgs) Handles tsmRemove.Click
        RemoveRestrictions()
    End Sub

    Private Sub sbxFilter_Executed(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FillGrid()
    End Sub

    Private Sub GlobalRestrictionsList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        ' Without admin mode the content shows its read-only notice. Add and Remove still guard
        ' themselves.
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        RegisterOptions()
        ' The New shortcut calls AddRestrictions directly. That is why the method checks admin
        ' mode itself.
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddRestrictions))
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, Sub() sbxFilter.Focus()))
    End Sub

    ''' <summary>
    ''' Every showing reloads from the group, so changes made elsewhere appear.
    ''' </summary>
    Private Sub ContentShowing() Handles Me.Showing
        FillGrid()
    End Sub

    ''' <summary>
    ''' A refresh reloads the grid in the same way as showing.
    ''' </summary>
    Private Sub ContentRefreshing() Handles Me.Refreshing
        FillGrid()
    End Sub

#End Region

End Class
