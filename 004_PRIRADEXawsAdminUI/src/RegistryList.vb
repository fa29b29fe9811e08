' Shows either registry entries or registry groups in one sortable, filterable grid, chosen by the
' category passed to the constructor. Data is loaded on a background task when the content is
' shown, then marshalled back to the UI thread, which synchronises grid rows with the loaded
' collection by ID while keeping the user's selection. Add, edit and remove actions require admin
' mode; each stores the whole collection and then patches the affected rows instead of rebuilding
' the grid. Toolbar options, shortcuts, context menus and double-click or delete requests from the
' grid all route into the same handful of action methods.
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.UI.Forms

Friend Class RegistryList
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' List of available options.
    ''' </summary>
    Private Enum OptionKeys
        RegistryEntryCreate
        RegistryEntryEdit
        RegistryEntryDelete
        RegistryEntryCopyId
        RegistryGroupCreate
        RegistryGroupEdit
        RegistryGroupDelete
        RegistryGroupCopyId
        Help
    End Enum

    Public Enum ListCategory
        Registry
        RegistryGroups
    End Enum

    ''' <summary>
    ''' Fixed at construction, so every branch in the class selects the entries path or the groups
    ''' path from this one value.
    ''' </summary>
    Private ReadOnly _listCategory As ListCategory
    ''' <summary>
    ''' Only the collection that matches _listCategory is ever loaded; the other one stays Nothing,
    ''' so code for the other category must not run.
    ''' </summary>
    Private _registryEntries As RegistryEntries
    Private _registryGroups As RegistryGroups
    ''' <summary>
    ''' IDs of rows to reselect after the grid is rebuilt. Filled by RememberGridSelection and
    ''' emptied by RestoreRowSelection once it has applied them.
    ''' </summary>
    Private ReadOnly _itemsToSelect As New List(Of Guid)

    ''' <summary>
    ''' Controls are not touched here: InitializeComponent runs in the Load handler, so anything
    ''' that uses grid or filter controls must wait until Load.
    ''' </summary>
    Public Sub New(ByVal listCategory As ListCategory)
        MyBase.New(GetCategoryTitle(listCategory), GetCategoryIcon(listCategory))
        _listCategory = listCategory
    End Sub

    Private Sub SetupUI()
        ' Gives the grid an initial ascending sort by name; later additions and edits call
        ' RestoreGridSort to keep rows in the order in effect.
        dgvRegistryList.Sort(clmName, System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub RegisterOptions()
        ' Only the four options of the active category are registered. Each Create option gets the
        ' admin flag as its initial state, while the item options start without one and take their
        ' state from CheckItem.
        Select Case _listCategory
            Case ListCategory.Registry
                Me.OptionsManager.RegisterOption(OptionKeys.RegistryEntryCreate, New ContentOption(My.Resources.RegistryList_Option_RegistryEntryCreate, My.Resources.RegistryAdd, True, AddressOf AddRegistryEntry, Nothing, ApplicationSettings.IsAdminModeEnabled))
                Me.OptionsManager.RegisterOption(OptionKeys.RegistryEntryEdit, New ItemOption(My.Resources.RegistryList_Option_RegistryEntryEdit, My.Resources.RegistryEdit, AddressOf EditRegistryEntry, Me))
                Me.OptionsManager.RegisterOption(OptionKeys.RegistryEntryDelete, New ItemOption(My.Resources.RegistryList_Option_RegistryEntryRemove, My.Resources.RegistryRemove, AddressOf RemoveRegistryEntry, Me))
                ' Both Copy ID options use the same handler, because entries and groups both keep
                ' their ID in clmID.
                Me.OptionsManager.RegisterOption(OptionKeys.RegistryEntryCopyId, New ItemOption(My.Resources.RegistryList_Option_RegistryEntryCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
            Case ListCategory.RegistryGroups
                Me.OptionsManager.RegisterOption(OptionKeys.RegistryGroupCreate, New ContentOption(My.Resources.RegistryList_Option_RegistryGroupCreate, My.Resources.RegistryPackageAdd, True, AddressOf AddRegistryGroup, Nothing, ApplicationSettings.IsAdminModeEnabled))
                Me.OptionsManager.RegisterOption(OptionKeys.RegistryGroupEdit, New ItemOption(My.Resources.RegistryList_Option_RegistryGroupEdit, My.Resources.RegistryPackageEdit, AddressOf EditRegistryGroup, Me))
                Me.OptionsManager.RegisterOption(OptionKeys.RegistryGroupDelete, New ItemOption(My.Resources.RegistryList_Option_RegistryGroupRemove, My.Resources.RegistryPackageRemove, AddressOf RemoveRegistryGroup, Me))
                Me.OptionsManager.RegisterOption(OptionKeys.RegistryGroupCopyId, New ItemOption(My.Resources.RegistryList_Option_RegistryGroupCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
        End Select
        ' The tutorial option is a global option, and it is registered only when the ShowTutorial
        ' setting is on.
        If My.Settings.ShowTutorial Then
            Me.OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
        End If
    End Sub

    Private Sub RegisterShortcuts()
        Select Case _listCategory
            Case ListCategory.Registry
                ' The New shortcut creates an item of the active category, using the same handler
                ' as the Create option.
                Me.ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.New, AddressOf AddRegistryEntry))
            Case ListCategory.RegistryGroups
                Me.ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.New, AddressOf AddRegistryGroup))
        End Select
        ' The lambda looks up sbxFilter only when it runs, so this registration works as long as
        ' it happens after InitializeComponent.
        Dim searchAction = New Action(Sub() sbxFilter.Focus())
        Me.ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, searchAction))
    End Sub

#Region "IConbentOptionsHandler Implementation"

    Public Sub CheckItem(ByVal [option] As OptionBase, ByVal item As Object) Implements IChangeableOptions.CheckItem
        ' Sets the enabled state of each option from admin mode and the current selection. Edit
        ' and Copy ID need exactly one selected row; Delete accepts one or more. Copy ID does not
        ' need admin mode. For example, with two rows selected in admin mode, Delete is enabled
        ' and Edit is not. Any ID that is not listed, such as Help, is disabled.
        Select Case [option].ID
            Case OptionKeys.RegistryEntryCreate, OptionKeys.RegistryGroupCreate
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled
            Case OptionKeys.RegistryEntryEdit
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRegistryList.SelectedRows.Count = 1
            Case OptionKeys.RegistryEntryDelete
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRegistryList.SelectedRows.Count > 0
            Case OptionKeys.RegistryGroupEdit
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRegistryList.SelectedRows.Count = 1
            Case OptionKeys.RegistryGroupDelete
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRegistryList.SelectedRows.Count > 0
            Case OptionKeys.RegistryEntryCopyId, OptionKeys.RegistryGroupCopyId
                [option].Enabled = (dgvRegistryList.SelectedRows.Count = 1)
            Case Else
                [option].Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Raised with no item whenever the grid selection changes; see
    ''' dgvRegistryList_SelectionChanged and RestoreRowSelection.
    ''' </summary>
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged

#End Region

    ''' <summary>
    ''' Retrieves the form's title.
    ''' </summary>
    Private Shared Function GetCategoryTitle(ByVal listcategory As ListCategory) As String
        ' Called from the constructor before the instance exists, which is why it is Shared. A
        ' category value that is not defined falls back to the literal text "Empty".
        Select Case listcategory
            Case ListCategory.Registry
                Return My.Resources.RegistryList_FormTitle_Registry
            Case ListCategory.RegistryGroups
                Return My.Resources.RegistryList_FormTitle_RegistryGroups
            Case Else
                Return "Empty"
        End Select
    End Function

    ''' <summary>
    ''' Retrieves the form's icon.
    ''' </summary>
    Private Shared Function GetCategoryIcon(ByVal listCategory As ListCategory) As Image
        ' Every category other than Registry, including undefined values, gets the package list
        ' icon.
        Select Case listCategory
            Case ListCategory.Registry
                Return My.Resources.RegistryList
            Case Else
                Return My.Resources.RegistryPackageList
        End Select
    End Function

    ''' <summary>
    ''' Shows or hides each row by asking the loaded domain object behind the row's ID whether it
    ''' matches the filter text. This requires the collection of the active category to be loaded
    ''' and to contain every ID in the grid, because Item is indexed by that ID. Rows are hidden
    ''' rather than removed, so the later ID-based row sync still sees them.
    ''' </summary>
    Private Sub FilterGrid()
        Dim filter As String = sbxFilter.Text
        If _listCategory = ListCategory.Registry Then
            For Each row As DataGridViewRow In dgvRegistryList.Rows
                row.Visible = _registryEntries.Item(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(filter)
                row.DeselectWhenInvisible()
            Next
        ElseIf _listCategory = ListCategory.RegistryGroups Then
            For Each row As DataGridViewRow In dgvRegistryList.Rows
                row.Visible = _registryGroups.Item(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(filter)
                row.DeselectWhenInvisible()
            Next
        End If
    End Sub

    Private Sub LoadRegistryEntries()
        ' Called from the background task in LoadDataAsync, so the assignment happens off the UI
        ' thread. The grid reads the field only after the BeginInvoke that follows.
        _registryEntries = RegistryEntries.List
    End Sub

    Private Sub LoadRegistryGroups()
        _registryGroups = RegistryGroups.List
    End Sub

    ''' <summary>
    ''' Shows the entry dialog; on OK it adds the entry, stores the collection, and then inserts a
    ''' single row instead of rebuilding the grid.
    ''' </summary>
    Private Sub AddRegistryEntry()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        Using dlg As New frmRegistryEntry
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                _registryEntries.Add(dlg.RegistryEntry)
                _registryEntries.Store()
                ' Clearing first leaves the new row as the only selected row, so the item options
                ' apply to it.
                dgvRegistryList.ClearSelection()
                Dim row As DataGridViewRow = CreateRegistryEntryRow(dlg.RegistryEntry)
                dgvRegistryList.AddRow(dlg.RegistryEntry.ID, row)
                row.Selected = True
                ' Moves the newly added row to its place in the active sort order.
                dgvRegistryList.RestoreGridSort()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Mirrors AddRegistryEntry for groups: add, store, insert one row, select it and re-sort.
    ''' </summary>
    Private Sub AddRegistryGroup()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        Using dlg As New frmRegistryGroup
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                _registryGroups.Add(dlg.RegistryGroup)
                _registryGroups.Store()
                dgvRegistryList.ClearSelection()
                Dim row As DataGridViewRow = CreateRegistryGroupRow(dlg.RegistryGroup)
                dgvRegistryList.AddRow(dlg.RegistryGroup.ID, row)
                row.Selected = True
                dgvRegistryList.RestoreGridSort()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Edits the single selected entry; with zero or several rows selected it does nothing. The ID
    ''' is read from the row's hidden ID cell and used as the collection key.
    ''' </summary>
    Private Sub EditRegistryEntry()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If dgvRegistryList.SelectedRows.Count <> 1 Then Exit Sub
        Dim id As Guid = CType(dgvRegistryList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid)
        Using dlg As New frmRegistryEntry(_registryEntries(id))
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                ' The dialog's object replaces the stored one under the same key, and the row is
                ' then refreshed from the stored copy, so grid and collection stay in step.
                _registryEntries(id) = dlg.RegistryEntry
                _registryEntries.Store()
                EditRegistryEntryRow(dgvRegistryList.SelectedRows.Item(0), _registryEntries(id))
                dgvRegistryList.RestoreGridSort()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same flow as EditRegistryEntry, applied to the groups collection and the group dialog.
    ''' </summary>
    Private Sub EditRegistryGroup()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If dgvRegistryList.SelectedRows.Count <> 1 Then Exit Sub
        Dim id As Guid = CType(dgvRegistryList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid)
        Using dlg As New frmRegistryGroup(_registryGroups(id))
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                _registryGroups(id) = dlg.RegistryGroup
                _registryGroups.Store()
                EditRegistryGroupRow(dgvRegistryList.SelectedRows.Item(0), _registryGroups(id))
                dgvRegistryList.RestoreGridSort()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Deletes every selected entry after one confirmation. The dialog shows the selection count
    ''' and the first row's name, or its content when the name is empty.
    ''' </summary>
    Private Sub RemoveRegistryEntry()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If dgvRegistryList.SelectedRows.Count <= 0 Then Exit Sub
        Dim selectedRow As DataGridViewRow = dgvRegistryList.SelectedRows.Item(0)
        Dim itemName As String = selectedRow.Cells(clmName.Name).Value.ToString()
        If String.IsNullOrEmpty(itemName) Then
            itemName = selectedRow.Cells(clmContent.Name).Value.ToString()
        End If

        Dim dialog As New frmEntryConfirmation(dgvRegistryList.SelectedRows.Count, itemName, Nothing)
        ' Any result other than Cancel counts as confirmation.
        If dialog.ShowDialog <> DialogResult.Cancel Then
            For Each row As DataGridViewRow In dgvRegistryList.SelectedRows
                Dim registryEntry As RegistryEntry = _registryEntries(CType(row.Cells(clmID.Name).Value, Guid))
                ' The referencing groups are found first because each remark and template lookup
                ' below takes them as input, so references made through a group are also found.
                Dim usingRegistryGroups As List(Of RegistryGroup) = registryEntry.GetReferencingRegistryGroups()
                Dim usingValidRemarks As List(Of Remark) = registryEntry.GetReferencingRemarks(usingRegistryGroups)
                Dim usingRemarksRemoved As List(Of Remark) = registryEntry.GetReferencingRemovedRemarks(usingRegistryGroups)
                Dim usingArchivedRemarks As List(Of Remark) = registryEntry.GetReferencingArchivedRemarks(usingRegistryGroups)
                Dim usingRemarksGroups As List(Of RemarkGroup) = registryEntry.GetReferencingRemarkGroups(usingRegistryGroups)
                Dim usingRemarksTemplates As List(Of RemarkTemplate) = registryEntry.GetReferencingRemarkTemplates(usingRegistryGroups)

                ' When anything still refers to the entry, the reference editor must return OK
                ' before the entry is removed; any other result skips only this entry and moves on
                ' to the next selected row.
                If (usingValidRemarks.Count > 0) OrElse (usingRemarksRemoved.Count > 0) OrElse _
                        (usingArchivedRemarks.Count > 0) OrElse (usingRegistryGroups.Count > 0) OrElse _
                        (usingRemarksGroups.Count > 0) OrElse (usingRemarksTemplates.Count > 0) Then
                    Using editor As New frmPoolEntryReferenceEditor(registryEntry, usingValidRemarks, usingArchivedRemarks, _
                                  usingRemarksRemoved, usingRemarksGroups, usingRemarksTemplates, usingRegistryGroups)
                        If editor.ShowDialog(Me) <> DialogResult.OK Then Continue For
                    End Using
                End If

                _registryEntries.Remove(registryEntry.ID)
                dgvRegistryList.RemoveRow(registryEntry.ID)
            Next
            ' Store runs once after the loop, even when every entry was skipped.
            _registryEntries.Store()
        End If
        dialog.Dispose()
    End Sub

    ''' <summary>
    ''' Works like RemoveRegistryEntry, except that a group is not checked for references from other
    ''' groups, so the editor receives Nothing for that list and group count plays no part in
    ''' whether the editor is shown.
    ''' </summary>
    Private Sub RemoveRegistryGroup()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If dgvRegistryList.SelectedRows.Count <= 0 Then Exit Sub
        Dim selectedRow As DataGridViewRow = dgvRegistryList.SelectedRows.Item(0)
        Dim itemName As String = selectedRow.Cells(clmName.Name).Value.ToString()
        If String.IsNullOrEmpty(itemName) Then
            itemName = selectedRow.Cells(clmContent.Name).Value.ToString()
        End If

        Dim dialog As New frmEntryConfirmation(dgvRegistryList.SelectedRows.Count, itemName, Nothing)
        If dialog.ShowDialog <> DialogResult.Cancel Then
            For Each row As DataGridViewRow In dgvRegistryList.SelectedRows
                Dim registryGroup As RegistryGroup = _registryGroups(CType(row.Cells(clmID.Name).Value, Guid))
                Dim usingValidRemarks As List(Of Remark) = registryGroup.GetReferencingRemarks()
                Dim usingRemarksRemoved As List(Of Remark) = registryGroup.GetReferencingRemovedRemarks()
                Dim usingArchivedRemarks As List(Of Remark) = registryGroup.GetReferencingArchivedRemarks()
                Dim usingRemarksGroups As List(Of RemarkGroup) = registryGroup.GetReferencingRemarkGroups()
                Dim usingRemarksTemplates As List(Of RemarkTemplate) = registryGroup.GetReferencingRemarkTemplates()

                If (usingValidRemarks.Count > 0) OrElse (usingRemarksRemoved.Count > 0) OrElse _
                        (usingArchivedRemarks.Count > 0) OrElse (usingRemarksGroups.Count > 0) OrElse _
                        (usingRemarksTemplates.Count > 0) Then
                    Using editor As New frmPoolEntryReferenceEditor(registryGroup, usingValidRemarks, usingArchivedRemarks, _
                                  usingRemarksRemoved, usingRemarksGroups, usingRemarksTemplates, Nothing)
                        If editor.ShowDialog(Me) <> DialogResult.OK Then Continue For
                    End Using
                End If

                _registryGroups.Remove(registryGroup.ID)
                dgvRegistryList.RemoveRow(registryGroup.ID)
            Next
            _registryGroups.Store()
        End If
        dialog.Dispose()
    End Sub

    ''' <summary>
    ''' Read-only view used when admin mode is off; it requires exactly one selected row.
    ''' </summary>
    Private Sub ShowRegistryEntryDetails()
        If dgvRegistryList.SelectedRows.Count <> 1 Then Exit Sub
        Dim id As Guid = CType(dgvRegistryList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid)
        Using dlg As New frmRegistryEntryDetails With {.RegistryEntry = _registryEntries(id)}
            dlg.ShowDialog(Me.ParentForm)
        End Using
    End Sub

    Private Sub ShowRegistryGroupDetails()
        If dgvRegistryList.SelectedRows.Count <> 1 Then Exit Sub
        Dim id As Guid = CType(dgvRegistryList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid)
        Using dlg As New frmRegistryGroupDetails With {.RegistryGroup = _registryGroups(id)}
            dlg.ShowDialog(Me.ParentForm)
        End Using
    End Sub

    Private Sub CopyIdToClipboard()
        If dgvRegistryList.SelectedRows.Count <> 1 Then Exit Sub
        ' The ID is converted to its standard GUID text before it is placed on the clipboard.
        Clipboard.SetText(CType(dgvRegistryList.SelectedRows(0).Cells(clmID.Name).Value, Guid).ToString())
    End Sub

    ''' <summary>
    ''' Synchronises the grid with the loaded collection instead of clearing it, so existing rows
    ''' keep their objects and the selection can be restored by ID. The selection handler is
    ''' detached during the sync so that row changes do not raise ItemChanged over and over.
    ''' </summary>
    Private Sub InitializeGrid()
        BeginGridUpdate()
        RememberGridSelection()
        Select Case _listCategory
            Case ListCategory.Registry
                ' The path column applies only to entries; the groups branch hides it.
                clmPath.Visible = True
                'remove deleted entries
                For Each key In dgvRegistryList.RowIdentifier.Except(_registryEntries.Keys).ToList()
                    dgvRegistryList.RemoveRow(key)
                Next
                'add/update entries
                For Each registryEntry As RegistryEntry In _registryEntries.Values
                    If dgvRegistryList.ContainsRowIdentifier(registryEntry.ID) Then
                        EditRegistryEntryRow(dgvRegistryList.GetRow(registryEntry.ID), registryEntry)
                    Else
                        dgvRegistryList.AddRow(registryEntry.ID, CreateRegistryEntryRow(registryEntry))
                    End If
                Next
                ' The handler is reattached before column settings and the selection are restored,
                ' so those steps run with ItemChanged wired up again.
                EndGridUpdate()
                dgvRegistryList.RestoreColumnSettings(My.Settings.RegistryColumnSettings.OrderBy(Function(c) c.Order))
                ' If no saved layout mentions the type column, it is shown first by default; a
                ' saved position takes precedence.
                If Not My.Settings.RegistryColumnSettings.Any(Function(column As ColumnSettings) column.Name = "clmType") Then
                    clmType.DisplayIndex = 0
                End If
            Case ListCategory.RegistryGroups
                clmPath.Visible = False
                'remove deleted groups
                For Each key In dgvRegistryList.RowIdentifier.Except(_registryGroups.Keys).ToList()
                    dgvRegistryList.RemoveRow(key)
                Next
                'add/update groups
                For Each registryGroup As RegistryGroup In _registryGroups.Values
                    If dgvRegistryList.ContainsRowIdentifier(registryGroup.ID) Then
                        EditRegistryGroupRow(dgvRegistryList.GetRow(registryGroup.ID), registryGroup)
                    Else
                        dgvRegistryList.AddRow(registryGroup.ID, CreateRegistryGroupRow(registryGroup))
                    End If
                Next
                EndGridUpdate()
                dgvRegistryList.RestoreColumnSettings(My.Settings.RegistryGroupColumnSettings.OrderBy(Function(c) c.Order))
                If Not My.Settings.RegistryGroupColumnSettings.Any(Function(column As ColumnSettings) column.Name = "clmType") Then
                    clmType.DisplayIndex = 0
                End If
        End Select
        ' Runs after the grid is rebuilt, so IDs that disappeared in the sync simply find no row
        ' and are skipped.
        RestoreRowSelection()
    End Sub

#Region "Grid Event Handler"

    Private Sub RememberGridSelection()
        ' May be called off the UI thread; it re-enters itself through Invoke so the grid is read
        ' only on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf RememberGridSelection))
            Exit Sub
        End If

        ' A pending list that was not yet restored is kept rather than overwritten by whatever the
        ' grid shows now.
        If Not _itemsToSelect.Any() Then
            For Each row As DataGridViewRow In dgvRegistryList.SelectedRows
                Dim guid As Guid = CType(row.Cells(clmID.Name).Value, Guid)
                _itemsToSelect.Add(guid)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reselects the remembered IDs that still have rows, and then clears the list.
    ''' </summary>
    Private Sub RestoreRowSelection()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf RestoreRowSelection))
            Exit Sub
        End If

        Try
            dgvRegistryList.ClearSelection()
            ' When nothing was remembered, the Finally block still runs, so ItemChanged is raised
            ' even after an early exit.
            If Not _itemsToSelect.Any() Then Exit Sub
            For Each id As Guid In _itemsToSelect
                Dim row As DataGridViewRow = dgvRegistryList.TryGetRow(id)
                If row IsNot Nothing Then
                    row.Selected = True
                End If
            Next
            _itemsToSelect.Clear()
        Finally
            ' Called directly so that option states are refreshed once after the rebuild, whatever
            ' happened in the Try block.
            dgvRegistryList_SelectionChanged(dgvRegistryList, EventArgs.Empty)
        End Try
    End Sub

    Private Sub BeginGridUpdate()
        RemoveGridSelectionHandler()
    End Sub

    Private Sub EndGridUpdate()
        AddGridSelectionHandler()
    End Sub

    Private Sub RemoveGridSelectionHandler()
        ' The handler has no Handles clause; it is attached only by AddGridSelectionHandler, so
        ' the first InitializeGrid is what wires it up. Removing before adding keeps exactly one
        ' subscription across repeated rebuilds.
        RemoveHandler dgvRegistryList.SelectionChanged, AddressOf dgvRegistryList_SelectionChanged
    End Sub

    Private Sub AddGridSelectionHandler()
        AddHandler dgvRegistryList.SelectionChanged, AddressOf dgvRegistryList_SelectionChanged
    End Sub

    ''' <summary>
    ''' Builds cells that match the grid's columns, then fills them through the same method that
    ''' edits use, so new and edited rows look the same.
    ''' </summary>
    Private Function CreateRegistryEntryRow(ByVal registryEntry As RegistryEntry) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvRegistryList)
        EditRegistryEntryRow(row, registryEntry)
        Return row
    End Function

    ''' <summary>
    ''' Fills every column of an entry row from the domain object. clmTypeValue holds the type's
    ''' sort index next to its icon, which gives the type column a value that can be sorted.
    ''' </summary>
    Private Function EditRegistryEntryRow(ByVal row As DataGridViewRow, ByVal registryEntry As RegistryEntry) As DataGridViewRow
        Dim type As IconContainer = registryEntry.GetTypeImage()
        row.Cells(clmType.Index).Value = type.Icon
        row.Cells(clmType.Index).ToolTipText = type.ToolTip
        row.Cells(clmTypeValue.Index).Value = type.SortIndex
        row.Cells(clmID.Index).Value = registryEntry.ID
        row.Cells(clmName.Index).Value = registryEntry.Name
        row.Cells(clmPath.Index).Value = registryEntry.FullPath
        row.Cells(clmContent.Index).Value = registryEntry.GetContentString(False)
        ' Line breaks are replaced with spaces so that the description fits in a single-line cell.
        row.Cells(clmDescription.Index).Value = registryEntry.Description.Replace(Environment.NewLine, " ")
        ' Visibility is re-evaluated against the current filter text, so an added or edited row
        ' that does not match stays hidden without a new filter pass.
        row.Visible = registryEntry.MatchesSearch(sbxFilter.Text)
        Return row
    End Function

    Private Function CreateRegistryGroupRow(ByVal registryGroup As RegistryGroup) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvRegistryList)
        EditRegistryGroupRow(row, registryGroup)
        Return row
    End Function

    ''' <summary>
    ''' Group rows leave the path cell empty; the content column lists the names returned by
    ''' GetContentNames.
    ''' </summary>
    Private Function EditRegistryGroupRow(ByVal row As DataGridViewRow, ByVal registryGroup As RegistryGroup) As DataGridViewRow
        Dim type As IconContainer = registryGroup.GetTypeImage
        row.Cells(clmType.Index).Value = type.Icon
        row.Cells(clmType.Index).ToolTipText = type.ToolTip
        row.Cells(clmTypeValue.Index).Value = type.SortIndex
        row.Cells(clmID.Index).Value = registryGroup.ID
        row.Cells(clmName.Index).Value = registryGroup.Name
        row.Cells(clmContent.Index).Value = registryGroup.GetContentNames()
        row.Cells(clmDescription.Index).Value = registryGroup.Description.Replace(Environment.NewLine, " ")
        row.Visible = registryGroup.MatchesSearch(sbxFilter.Text)
        Return row
    End Function

#End Region

#Region "Content Event Handler"

    Private Sub ContentShowing() Handles Me.Showing
        LoadDataAsync()
    End Sub

    ''' <summary>
    ''' LoadingMessage also acts as a busy flag: a new load starts only when no message is set, and
    ''' every path of the task clears it again, directly or through LoadDataAsyncCompleted, so the
    ''' next Showing can load again.
    ''' </summary>
    Private Sub LoadDataAsync()
        If LoadingMessage Is Nothing Then
            LoadingMessage = My.Resources.Common_Message_Loading
            Task.Run(Sub()
                         Try
                             'Let loading message show for a bit if datasource is cached already and load would be too fast
                             Threading.Thread.Sleep(100)
                             ' A health check that throws is caught below and reported like a load
                             ' failure.
                             Data.DataSource.Current.CheckHealth()
                             Select Case _listCategory
                                 Case ListCategory.Registry
                                     LoadRegistryEntries()
                                 Case ListCategory.RegistryGroups
                                     LoadRegistryGroups()
                             End Select
                             ' BeginInvoke needs a window handle. Without one, the task only
                             ' clears the loading message and does not touch the grid.
                             If Me.IsHandleCreated Then
                                 Me.BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), CType(Nothing, Exception))
                             Else
                                 LoadingMessage = Nothing
                             End If
                         Catch ex As Exception
                             If Me.IsHandleCreated Then
                                 Me.BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), ex)
                             Else
                                 LoadingMessage = Nothing
                             End If
                         End Try
                     End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. On success the grid is synchronised; on error the exception is
    ''' logged, shown and checked for severity, and the grid is left as it was.
    ''' </summary>
    Private Sub LoadDataAsyncCompleted(Optional ByVal ex As Exception = Nothing)
        LoadingMessage = Nothing

        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "98E1")
            ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
        Else
            InitializeGrid()
        End If
    End Sub

    Private Sub ContentRefreshing() Handles Me.Refreshing
        ' Column settings are saved before the rebuild, because InitializeGrid restores columns
        ' from the saved settings; the current layout would otherwise be replaced by an older one.
        SaveGridColumnSettings()
        InitializeGrid()
    End Sub

    Private Sub ContentClosing() Handles Me.Closing
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Copies the grid's column layout into the settings collection of the active category and
    ''' saves it. A save failure is only logged, so refreshing or closing carries on.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        If _listCategory = ListCategory.Registry Then
            dgvRegistryList.TransferColumnSettings(My.Settings.RegistryColumnSettings)
        ElseIf _listCategory = ListCategory.RegistryGroups Then
            dgvRegistryList.TransferColumnSettings(My.Settings.RegistryGroupColumnSettings)
        End If
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "2740")
        End Try
    End Sub

#End Region

#Region "Context Menu Event Handlers"

    Private Sub cmsRegistryEntries_Opening(sender As Object, e As CancelEventArgs) Handles cmsRegistryEntries.Opening
        ' Add is always shown but disabled outside admin mode. Edit appears once any row is
        ' selected and is enabled only for one row in admin mode. Remove is hidden entirely
        ' outside admin mode.
        tsmRegistryEntryAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmRegistryEntryEdit.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso (dgvRegistryList.SelectedRows.Count = 1)
        tsmRegistryEntryEdit.Visible = dgvRegistryList.SelectedRows.Count <> 0
        tsmRegistryEntryRemove.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRegistryList.SelectedRows.Count > 0
        tsmRegistryEntryCopyId.Visible = dgvRegistryList.SelectedRows.Count > 0
        tsmRegistryEntryCopyId.Enabled = (dgvRegistryList.SelectedRows.Count = 1)
        ToolStripSeparator1.Visible = dgvRegistryList.SelectedRows.Count > 0
        ToolStripSeparator2.Visible = dgvRegistryList.SelectedRows.Count > 0
    End Sub

    Private Sub tsmRegistryEntryEdit_Click(sender As Object, e As EventArgs) Handles tsmRegistryEntryEdit.Click
        EditRegistryEntry()
    End Sub

    Private Sub tsmRegistryEntryRemove_Click(sender As Object, e As EventArgs) Handles tsmRegistryEntryRemove.Click
        RemoveRegistryEntry()
    End Sub

    Private Sub tsmRegistryEntryAdd_Click(sender As Object, e As EventArgs) Handles tsmRegistryEntryAdd.Click
        AddRegistryEntry()
    End Sub

    Private Sub tsmRegistryEntryCopyId_Click(sender As Object, e As EventArgs) Handles tsmRegistryEntryCopyId.Click
        CopyIdToClipboard()
    End Sub

    Private Sub cmsRegistryGroups_Opening(sender As Object, e As CancelEventArgs) Handles cmsRegistryGroups.Opening
        ' Same visibility and enabled rules as the entries menu, applied to the group items.
        tsmRegistryGroupAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmRegistryGroupEdit.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso (dgvRegistryList.SelectedRows.Count = 1)
        tsmRegistryGroupEdit.Visible = dgvRegistryList.SelectedRows.Count <> 0
        tsmRegistryGroupRemove.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRegistryList.SelectedRows.Count > 0
        tsmRegistryGroupCopyId.Visible = dgvRegistryList.SelectedRows.Count > 0
        tsmRegistryGroupCopyId.Enabled = (dgvRegistryList.SelectedRows.Count = 1)
        ToolStripSeparator3.Visible = dgvRegistryList.SelectedRows.Count > 0
        ToolStripSeparator4.Visible = dgvRegistryList.SelectedRows.Count > 0
    End Sub
    Private Sub tsmRegistryGroupEdit_Click(sender As Object, e As EventArgs) Handles tsmRegistryGroupEdit.Click
        EditRegistryGroup()
    End Sub

    Private Sub tsmRegistryGroupRemove_Click(sender As Object, e As EventArgs) Handles tsmRegistryGroupRemove.Click
        RemoveRegistryGroup()
    End Sub

    Private Sub tsmRegistryGroupAdd_Click(sender As Object, e As EventArgs) Handles tsmRegistryGroupAdd.Click
        AddRegistryGroup()
    End Sub

    Private Sub tsmRegistryGroupCopyId_Click(sender As Object, e As EventArgs) Handles tsmRegistryGroupCopyId.Click
        CopyIdToClipboard()
    End Sub

#End Region

    ''' <summary>
    ''' The menu that opens matches the category, and it is positioned at the mouse point in grid
    ''' coordinates.
    ''' </summary>
    Private Sub dgvRegistryList_ContextMenuRequested(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvRegistryList.ContextMenuRequest
        If _listCategory = ListCategory.Registry Then
            Me.cmsRegistryEntries.Show(dgvRegistryList, New Point(e.X, e.Y))
        Else
            Me.cmsRegistryGroups.Show(dgvRegistryList, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub dgvRegistryList_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvRegistryList.ItemSelectionRequest
        ' In admin mode, activating a row opens the editor; otherwise it opens the read-only
        ' details dialog.
        Select Case _listCategory
            Case ListCategory.Registry
                If ApplicationSettings.IsAdminModeEnabled Then
                    EditRegistryEntry()
                Else
                    ShowRegistryEntryDetails()
                End If
            Case ListCategory.RegistryGroups
                If ApplicationSettings.IsAdminModeEnabled Then
                    EditRegistryGroup()
                Else
                    ShowRegistryGroupDetails()
                End If
        End Select
    End Sub

    Private Sub dgvRegistryList_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvRegistryList.ItemDeletionRequest
        ' Deletion requests from the grid are ignored outside admin mode; the remove methods also
        ' check this themselves.
        If ApplicationSettings.IsAdminModeEnabled Then
            Select Case _listCategory
                Case ListCategory.Registry
                    RemoveRegistryEntry()
                Case ListCategory.RegistryGroups
                    RemoveRegistryGroup()
            End Select
        End If
    End Sub

    Private Sub dgvRegistryList_SelectionChanged(sender As Object, e As EventArgs)
        ' No item is passed; the event only reports that the selection, and so the option states,
        ' may have changed.
        RaiseEvent ItemChanged(Nothing)
    End Sub

    Private Sub sbxFilter_Executed(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        ' Filtering runs only when the search box raises Executed, not on every keystroke.
        FilterGrid()
    End Sub

    Private Sub RegistryList_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The controls are created here and not in the constructor, so the option, shortcut and UI
        ' setup that refer to them must follow this line.
        Me.InitializeComponent()
        ' Outside admin mode, the base content is told to show its read-only notice.
        Me.ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        Me.RegisterOptions()
        Me.RegisterShortcuts()
        Me.SetupUI()
    End Sub
End Class
