' Shows either network addresses or address groups in one grid, picked once by the category given
' to the constructor, and lets the user create, edit, delete, inspect and copy the ID of entries.
' Load registers options and shortcuts for that category. Each Showing or Refreshing starts a
' background load, then returns to the UI thread to match grid rows to the loaded dictionary by
' ID. Edit, delete, filter and detail actions look entries up in _addresses or _addressGroups by
' the Guid in the ID column. Selection changes raise ItemChanged, and CheckItem sets option
' states.
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core

Friend Class IpList
    Implements IChangeableOptions

#Region "Private Enums"

    ''' <summary>
    ''' Picks which of the two collections an instance lists. It decides the title, icon, options,
    ''' shortcuts, context menu, and which load and row-building methods run.
    ''' </summary>
    Public Enum ListCategory
        Addresses
        AddressGroups
    End Enum

    ''' <summary>
    ''' Keys under which options are registered with OptionsManager. CheckItem compares each
    ''' option's ID against these values to decide whether it is enabled.
    ''' </summary>
    Private Enum OptionKeys
        AddressCreate
        AddressEdit
        AddressDelete
        AddressCopyId

        AddressGroupCreate
        AddressGroupEdit
        AddressGroupDelete
        AddressGroupCopyId

        Help
    End Enum

#End Region

#Region "Private Fields"

    ''' <summary>
    ''' Set only in the constructor. Each category Select Case in the class reads it, so one
    ''' instance never switches between addresses and groups.
    ''' </summary>
    Private ReadOnly _listCategory As ListCategory

    ''' <summary>
    ''' Filled on the background task by LoadAddresses and read on the UI thread by grid and action
    ''' methods. It stays Nothing until a load for the Addresses category has run.
    ''' </summary>
    Private _addresses As Addresses
    Private _addressGroups As AddressGroups

    ''' <summary>
    ''' IDs of rows that were selected before a grid rebuild. RememberGridSelection captures them,
    ''' and RestoreRowSelection reapplies and then clears them. Capture is skipped while the list is
    ''' not empty, so IDs still waiting for a restore are not overwritten.
    ''' </summary>
    Private ReadOnly _itemsToSelect As New List(Of Guid)

#End Region

#Region "Events"

    ''' <summary>
    ''' Occurs when an item in the options display of this content has changed its state.
    ''' </summary>
    Public Event ItemChanged(sender As Object) Implements IChangeableOptions.ItemChanged

#End Region

#Region "Construtor"

    ''' <summary>
    ''' Title and icon come from shared functions because the base constructor needs them before the
    ''' instance field can be assigned.
    ''' </summary>
    Public Sub New(listCategory As ListCategory)
        MyBase.New(GetCategoryTitle(listCategory), GetCategoryIcon(listCategory))

        _listCategory = listCategory
    End Sub

#End Region

#Region "Private Methods"

    Private Sub SetupUI()
        ' Sets the first sort to name ascending. Later adds and edits call RestoreGridSort after
        ' changing a row.
        dgvAddressList.Sort(clmName, ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' Create is registered as a ContentOption whose enabled flag starts from admin mode. Edit,
    ''' delete and copy are ItemOptions that receive this instance, whose CheckItem sets Enabled for
    ''' those keys. Both copy options share CopyIdToClipboard because it reads only the selected
    ''' row's ID.
    ''' </summary>
    Private Sub RegisterOptions()
        Select Case _listCategory
            Case ListCategory.Addresses
                OptionsManager.RegisterOption(OptionKeys.AddressCreate, New ContentOption(My.Resources.IpList_Option_AddressCreate, My.Resources.IpAdd, True, AddressOf AddAddress, , ApplicationSettings.IsAdminModeEnabled))
                OptionsManager.RegisterOption(OptionKeys.AddressEdit, New ItemOption(My.Resources.IpList_Option_AddressEdit, My.Resources.IpEdit, AddressOf EditAddress, Me))
                OptionsManager.RegisterOption(OptionKeys.AddressDelete, New ItemOption(My.Resources.IpList_Option_AddressDelete, My.Resources.IpDelete, AddressOf RemoveAddress, Me))
                OptionsManager.RegisterOption(OptionKeys.AddressCopyId, New ItemOption(My.Resources.IpList_Option_AddressCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
            Case ListCategory.AddressGroups
                OptionsManager.RegisterOption(OptionKeys.AddressGroupCreate, New ContentOption(My.Resources.IpList_Option_AddressGroupCreate, My.Resources.IpPackageAdd, True, AddressOf AddAddressGroup, , ApplicationSettings.IsAdminModeEnabled))
                OptionsManager.RegisterOption(OptionKeys.AddressGroupEdit, New ItemOption(My.Resources.IpList_Option_AddressGroupEdit, My.Resources.IpPackageEdit, AddressOf EditAddressGroup, Me))
                OptionsManager.RegisterOption(OptionKeys.AddressGroupDelete, New ItemOption(My.Resources.IpList_Option_AddressGroupDelete, My.Resources.IpPackageDelete, AddressOf RemoveAddressGroup, Me))
                OptionsManager.RegisterOption(OptionKeys.AddressGroupCopyId, New ItemOption(My.Resources.IpList_Option_AddressGroupCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
        End Select
        ' The tutorial option depends only on the user setting, not on the category.
        If My.Settings.ShowTutorial Then
            OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
        End If
    End Sub

    ''' <summary>
    ''' The New shortcut maps to the create action of the current category. The Search shortcut
    ''' moves focus to the filter box in both categories.
    ''' </summary>
    Private Sub RegisterShortcuts()
        Select Case _listCategory
            Case ListCategory.Addresses
                ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.New, AddressOf AddAddress))
            Case ListCategory.AddressGroups
                ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.New, AddressOf AddAddressGroup))
        End Select

        Dim shortcutFilterAction As Action =
            Sub()
                sbxFilter.Focus()
            End Sub
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, shortcutFilterAction))
    End Sub

#End Region

#Region "Content Handling"

    ''' <summary>
    ''' Sets Enabled for a registered option from admin mode and the current selection count. The
    ''' item argument is not read. Edit and copy need exactly one selected row, delete accepts one
    ''' or more, and copy ignores admin mode. Example: with two rows selected in admin mode, only
    ''' delete is enabled among the item options.
    ''' </summary>
    Private Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        Select Case [option].ID
            Case OptionKeys.AddressCreate,
                 OptionKeys.AddressGroupCreate
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled
            Case OptionKeys.AddressEdit,
                 OptionKeys.AddressGroupEdit
                If dgvAddressList.SelectedRows.Count = 1 Then
                    [option].Enabled = ApplicationSettings.IsAdminModeEnabled
                Else
                    [option].Enabled = False
                End If
            Case OptionKeys.AddressDelete,
                 OptionKeys.AddressGroupDelete
                If dgvAddressList.SelectedRows.Count > 0 Then
                    [option].Enabled = ApplicationSettings.IsAdminModeEnabled
                Else
                    [option].Enabled = False
                End If
            Case OptionKeys.AddressCopyId,
                 OptionKeys.AddressGroupCopyId
                If dgvAddressList.SelectedRows.Count = 1 Then
                    [option].Enabled = True
                Else
                    [option].Enabled = False
                End If
            ' Any other key, Help included, is disabled by this branch.
            Case Else
                [option].Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Each time the content is shown, data is reloaded. LoadDataAsync ignores the call while an
    ''' earlier load is still pending.
    ''' </summary>
    Private Sub ContentShowing() Handles MyClass.Showing
        LoadDataAsync()
    End Sub

    ''' <summary>
    ''' LoadingMessage also works as a busy flag. It is set before the task starts and cleared
    ''' either in the task when no handle exists or in LoadDataAsyncCompleted, so overlapping
    ''' Showing and Refreshing calls start no second load while one is pending. The task checks the
    ''' data source, fills the category's field, and then passes success or the caught exception to
    ''' the UI thread.
    ''' </summary>
    Private Sub LoadDataAsync()
        If LoadingMessage Is Nothing Then
            LoadingMessage = My.Resources.Common_Message_Loading
            Task.Run(
                Sub()
                    Try
                        Threading.Thread.Sleep(100) 'so the ui can have time to startup
                        ' If the health check throws, no list is loaded and the exception goes to
                        ' the Catch block below.
                        Core.Data.DataSource.Current.CheckHealth()

                        Select Case _listCategory
                            Case ListCategory.Addresses
                                LoadAddresses()
                            Case ListCategory.AddressGroups
                                LoadAddressGroups()
                        End Select

                        ' Without a window handle, BeginInvoke cannot post to the UI thread. The
                        ' busy flag is therefore cleared directly and the grid is not built, and
                        ' the next Showing starts a fresh load.
                        If IsHandleCreated Then
                            ' The Nothing is wrapped in an object array so it arrives as the
                            ' single ex argument rather than as a null argument array.
                            BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), New Object() {Nothing})
                        Else
                            LoadingMessage = Nothing
                        End If
                    Catch ex As Exception
                        If IsHandleCreated Then
                            BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), ex)
                        Else
                            LoadingMessage = Nothing
                        End If
                    End Try
                End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The busy flag is cleared first, so a later Showing can reload even
    ''' after an error. An error is logged, shown to the user and passed to the severity check, and
    ''' the grid is left as it was. On success the grid is matched to the loaded list.
    ''' </summary>
    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)
        LoadingMessage = Nothing

        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "8E6A")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
        Else
            InitializeGrid()
        End If
    End Sub

    ''' <summary>
    ''' Column settings are saved before the reload so that InitializeGrid restores the layout the
    ''' user has now, not an older one.
    ''' </summary>
    Private Sub ContentRefreshing() Handles MyClass.Refreshing
        '
        'save column settings
        '
        SaveGridColumnSettings()
        '
        'load data and initialize grid
        '
        ContentShowing()
    End Sub

    ''' <summary>
    ''' Saves only the column layout on close. Add, edit and delete each call Store on their
    ''' collection themselves.
    ''' </summary>
    Private Sub ContentClosing() Handles MyClass.Closing
        '
        'save column settings
        '
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Runs on the background task and replaces the field with a new list object. The UI reads it
    ''' only after LoadDataAsyncCompleted, which is posted after this assignment.
    ''' </summary>
    Private Sub LoadAddresses()
        _addresses = Addresses.List
    End Sub

    Private Sub LoadAddressGroups()
        _addressGroups = AddressGroups.List
    End Sub

    ''' <summary>
    ''' Copies the Guid of the single selected row as text. It does nothing when zero or several
    ''' rows are selected, which matches the copy rule in CheckItem and in the context menus.
    ''' </summary>
    Private Sub CopyIdToClipboard()
        If dgvAddressList.SelectedRows.Count <> 1 Then Return

        Dim itemID As Guid = CType(dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
        Clipboard.SetText(itemID.ToString)
    End Sub

    ''' <summary>
    ''' Matches the grid to the loaded dictionary instead of clearing it. Rows whose ID is no longer
    ''' a key are removed, existing IDs are rewritten in place, and new IDs get a row. The selection
    ''' handler is detached meanwhile so the row changes raise no ItemChanged. The prior selection
    ''' is captured first and restored by ID at the end. Example: grid rows A and B with loaded keys
    ''' B and C leave B updated, A removed and C added.
    ''' </summary>
    Private Sub InitializeGrid()
        BeginGridUpdate()
        RememberGridSelection()

        Dim search As String = sbxFilter.Text

        Select Case _listCategory
            Case ListCategory.Addresses
                '
                'remove deleted addresses
                '
                For Each rowid In dgvAddressList.RowIdentifier.Except(_addresses.Keys).ToList
                    ' Except is materialised with ToList first, so this loop does not enumerate
                    ' the identifier set while RemoveRow changes the grid.
                    dgvAddressList.RemoveRow(rowid)
                Next
                '
                'add adresses
                '
                For Each address In _addresses.Values
                    ' Rows already in the grid are rewritten in place, and only IDs not yet shown
                    ' get a new row.
                    If Not dgvAddressList.ContainsRowIdentifier(address.ID) Then
                        dgvAddressList.AddRow(address.ID, CreateAddressRow(address))
                    Else
                        EditAddressRow(dgvAddressList.GetRow(address.ID), address)
                    End If
                Next

                ' Reattached once the rows are settled. RestoreRowSelection still raises
                ' ItemChanged itself at the end.
                EndGridUpdate()
                '
                'restore column settings
                '
                dgvAddressList.RestoreColumnSettings(My.Settings.NetworkColumnSettings.OrderBy(Function(c) c.Order))
                '
                'set type column to first column of DISPLAY
                '
                If Not My.Settings.NetworkColumnSettings.Any(Function(column) column.Name = "clmType") Then
                    ' When the saved settings hold no clmType entry, the type icon is placed as
                    ' the leftmost displayed column.
                    clmType.DisplayIndex = 0
                End If

            ' Same matching as for addresses, using the group dictionary and the group column
            ' settings.
            Case ListCategory.AddressGroups
                '
                'remove deleted addressGroups
                '
                For Each rowid In dgvAddressList.RowIdentifier.Except(_addressGroups.Keys).ToList
                    dgvAddressList.RemoveRow(rowid)
                Next
                '
                'add addressGroups
                '
                For Each addressGroup In _addressGroups.Values
                    If Not dgvAddressList.ContainsRowIdentifier(addressGroup.ID) Then
                        dgvAddressList.AddRow(addressGroup.ID, CreateAddressGroupRow(addressGroup))
                    Else
                        EditAddressGroupRow(dgvAddressList.GetRow(addressGroup.ID), addressGroup)
                    End If
                Next

                EndGridUpdate()
                '
                'restore column settings
                '
                dgvAddressList.RestoreColumnSettings(My.Settings.NetworkGroupColumnSettings.OrderBy(Function(c) c.Order))
                '
                'set type column to first column of DISPLAY
                '
                If Not My.Settings.NetworkGroupColumnSettings.Any(Function(column) column.Name = "clmType") Then
                    clmType.DisplayIndex = 0
                End If
        End Select

        ' Runs after the rows exist, so remembered IDs can be matched to the current rows.
        RestoreRowSelection()
    End Sub

    ''' <summary>
    ''' Switches to the UI thread when called from another thread, then stores the Guid from the ID
    ''' column of each selected row.
    ''' </summary>
    Private Sub RememberGridSelection()
        If InvokeRequired Then
            Invoke(New Action(AddressOf RememberGridSelection))
        Else
            If Not _itemsToSelect.Any Then
                For Each row As DataGridViewRow In dgvAddressList.SelectedRows
                    Dim itemID As Guid = CType(row.Cells(clmID.Name).Value, Guid)
                    _itemsToSelect.Add(itemID)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the grid selection and reselects the remembered IDs. A TryGetRow result of Nothing
    ''' means the row was removed by the reload, and that ID is skipped. The list is cleared after
    ''' use so the next capture starts fresh. The Finally block raises ItemChanged even when nothing
    ''' was remembered, because clearing the selection may itself have changed it.
    ''' </summary>
    Private Sub RestoreRowSelection()
        If InvokeRequired Then
            Invoke(New Action(AddressOf RestoreRowSelection))
        Else
            Try
                dgvAddressList.ClearSelection()

                ' An early Return here still runs the Finally notification.
                If Not _itemsToSelect.Any Then Return

                For Each itemID In _itemsToSelect
                    Dim row As DataGridViewRow = dgvAddressList.TryGetRow(itemID)
                    If row IsNot Nothing Then
                        row.Selected = True
                    End If
                Next
                _itemsToSelect.Clear()
            Finally
                dgvAddressList_SelectionChanged(dgvAddressList, EventArgs.Empty)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' CreateCells gives the new row one cell per grid column, so EditAddressRow can fill cells by
    ''' column index before the row is added to the grid.
    ''' </summary>
    Private Function CreateAddressRow(address As Address) As DataGridViewRow
        Dim row As New DataGridViewRow

        row.CreateCells(dgvAddressList)
        EditAddressRow(row, address)

        Return row
    End Function

    ''' <summary>
    ''' Begin and End must bracket bulk changes in pairs. Removing a handler that is not attached
    ''' does nothing, but adding it twice would attach it twice.
    ''' </summary>
    Private Sub BeginGridUpdate()
        RemoveGridSelectionHandler()
    End Sub

    Private Sub EndGridUpdate()
        AddGridSelectionHandler()
    End Sub

    Private Sub RemoveGridSelectionHandler()
        RemoveHandler dgvAddressList.SelectionChanged, AddressOf dgvAddressList_SelectionChanged
    End Sub

    ''' <summary>
    ''' dgvAddressList_SelectionChanged has no Handles clause, so the first EndGridUpdate is what
    ''' attaches it. Before the first successful load, selection changes raise no ItemChanged.
    ''' </summary>
    Private Sub AddGridSelectionHandler()
        AddHandler dgvAddressList.SelectionChanged, AddressOf dgvAddressList_SelectionChanged
    End Sub

#End Region

#Region "List Handling"

    ''' <summary>
    ''' Any category other than Addresses gets the group icon.
    ''' </summary>
    Private Shared Function GetCategoryIcon(listCategory As ListCategory) As Image
        Select Case listCategory
            Case ListCategory.Addresses
                Return My.Resources.IpList
            Case Else
                Return My.Resources.IpGroupList
        End Select
    End Function

    ''' <summary>
    ''' Returns the literal "Empty" for a value outside the two defined categories.
    ''' </summary>
    Private Shared Function GetCategoryTitle(listcategory As ListCategory) As String
        Select Case listcategory
            Case ListCategory.Addresses
                Return My.Resources.IpList_FormTitle_Addresses
            Case ListCategory.AddressGroups
                Return My.Resources.IpList_FormTitle_AddressGroups
            Case Else
                Return "Empty"
        End Select
    End Function

    ''' <summary>
    ''' Writes each displayed column from the address, so the same method serves new rows and
    ''' in-place updates. The type value cell holds the sort index next to the icon cell. Newlines
    ''' in the description become spaces. Visibility reapplies the current filter text, so an edited
    ''' or reloaded row still follows the active search.
    ''' </summary>
    Private Function EditAddressRow(row As DataGridViewRow, address As Address) As DataGridViewRow
        Dim typeImage = address.GetTypeImage(False)
        row.Cells(clmType.Index).Value = typeImage.Icon
        row.Cells(clmType.Index).ToolTipText = typeImage.ToolTip
        row.Cells(clmTypeValue.Index).Value = typeImage.SortIndex
        row.Cells(clmID.Index).Value = address.ID
        row.Cells(clmName.Index).Value = address.Name
        row.Cells(clmContent.Index).Value = address.GetAddressString()
        row.Cells(clmDescription.Index).Value = address.Description.Replace(Environment.NewLine, " ")
        row.Visible = address.MatchesSearch(sbxFilter.Text)

        Return row
    End Function

    ''' <summary>
    ''' Group counterpart of CreateAddressRow.
    ''' </summary>
    Private Function CreateAddressGroupRow(addressGroup As AddressGroup) As DataGridViewRow
        Dim row As New DataGridViewRow

        row.CreateCells(dgvAddressList)
        EditAddressGroupRow(row, addressGroup)

        Return row
    End Function

    ''' <summary>
    ''' Group counterpart of EditAddressRow. The content column shows GetContentNames instead of an
    ''' address string.
    ''' </summary>
    Private Function EditAddressGroupRow(row As DataGridViewRow, addressGroup As AddressGroup) As DataGridViewRow
        Dim typeImage = addressGroup.GetTypeImage(False)
        row.Cells(clmType.Index).Value = typeImage.Icon
        row.Cells(clmType.Index).ToolTipText = typeImage.ToolTip
        row.Cells(clmTypeValue.Index).Value = typeImage.SortIndex
        row.Cells(clmID.Index).Value = addressGroup.ID
        row.Cells(clmName.Index).Value = addressGroup.Name
        row.Cells(clmContent.Index).Value = addressGroup.GetContentNames
        row.Cells(clmDescription.Index).Value = addressGroup.Description.Replace(Environment.NewLine, " ")
        row.Visible = addressGroup.MatchesSearch(sbxFilter.Text)

        Return row
    End Function

    ''' <summary>
    ''' Checks admin mode itself because the New shortcut calls it without that check. On OK the new
    ''' address is added to the collection and stored before its row is added. The row is then
    ''' selected alone and the sort is reapplied. A cancelled dialog changes nothing.
    ''' </summary>
    Private Sub AddAddress()
        '
        'check for admin mode enabled
        '
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        '
        'show form
        '
        Dim dlg As New frmAddress
        If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
            '
            'add to list and store
            '
            _addresses.Add(dlg.Address)
            _addresses.Store()
            '
            'update row set/selected
            '
            dgvAddressList.ClearSelection()
            Dim row = CreateAddressRow(dlg.Address)
            dgvAddressList.AddRow(dlg.Address.ID, row)
            row.Selected = True
            dgvAddressList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Group counterpart of AddAddress, with the same admin check and the same order of add, store
    ''' and select.
    ''' </summary>
    Private Sub AddAddressGroup()
        '
        'check for admin mode enabled
        '
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        '
        'show form
        '
        Dim dlg As New frmAddressGroup
        If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
            '
            'add to list and store
            '
            _addressGroups.Add(dlg.AddressGroup)
            _addressGroups.Store()
            '
            'update row set/selected
            '
            dgvAddressList.ClearSelection()
            Dim row = CreateAddressGroupRow(dlg.AddressGroup)
            dgvAddressList.AddRow(dlg.AddressGroup.ID, row)
            row.Selected = True
            dgvAddressList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Works on exactly one selected row, the same rule CheckItem applies to the edit option. The
    ''' dialog receives the current address. On OK its result replaces the dictionary entry under
    ''' the same ID and is stored. The selected row is then rewritten from that entry and the sort
    ''' reapplied, since a new name may change the row's position.
    ''' </summary>
    Private Sub EditAddress()
        '
        'check for admin mode enabled
        '
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        '
        'check rows 
        '
        If dgvAddressList.SelectedRows.Count <> 1 Then Return
        '
        'get id
        '
        Dim itemID = CType(dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
        '
        'show form
        '
        Dim dlg As New frmAddress(_addresses(itemID))
        If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
            '
            'replace and store
            '
            _addresses(itemID) = dlg.Address
            _addresses.Store()
            '
            'update/resort row
            '
            EditAddressRow(dgvAddressList.SelectedRows(0), _addresses(itemID))
            dgvAddressList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors EditAddress for groups. The group in the first selected row is edited, replaced in
    ''' the dictionary by ID and stored, and its row is refreshed and re-sorted.
    ''' </summary>
    Private Sub EditAddressGroup()
        '
        'check for admin mode enabled
        '
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        '
        'check rows 
        '
        If dgvAddressList.SelectedRows.Count = 0 Then Return
        '
        'get id
        '
        Dim itemID = CType(dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
        '
        'show form
        '
        Dim dlg As New frmAddressGroup(_addressGroups(itemID))
        If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
            '
            'replace and store
            '
            _addressGroups(itemID) = dlg.AddressGroup
            _addressGroups.Store()
            '
            'update/resort row
            '
            EditAddressGroupRow(dgvAddressList.SelectedRows(0), _addressGroups(itemID))
            dgvAddressList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Read-only path used by ItemSelectionRequest when admin mode is off. It shows the single
    ''' selected address in a details dialog and writes nothing back.
    ''' </summary>
    Private Sub ShowAddressDetails()
        '
        'check rows 
        '
        If dgvAddressList.SelectedRows.Count <> 1 Then Return
        '
        'get id
        '
        Dim itemID = CType(dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
        '
        'show form
        '
        Dim dlg As New frmAddressDetails With {.Address = _addresses(itemID)}
        dlg.ShowDialog(ParentForm)
    End Sub

    ''' <summary>
    ''' Group counterpart of ShowAddressDetails.
    ''' </summary>
    Private Sub ShowAddressGroupDetails()
        '
        'check rows 
        '
        If dgvAddressList.SelectedRows.Count <> 1 Then Return
        '
        'get id
        '
        Dim itemID = CType(dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
        '
        'show form
        '
        Dim dlg As New frmAddressGroupDetails With {.AddressGroup = _addressGroups(itemID)}
        dlg.ShowDialog(ParentForm)
    End Sub

    ''' <summary>
    ''' After one confirmation for the whole selection, each selected address is checked for
    ''' references from address groups, remarks, archived and removed remarks, remark groups and
    ''' remark templates. An address with no references is removed at once. Otherwise the reference
    ''' editor opens, and the address is removed only if the editor returns OK, so cancelling one
    ''' entry still lets the others be deleted. The collection is stored once after the loop.
    ''' </summary>
    Private Sub RemoveAddress()
        '
        'check for admin mode enabled
        '
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        '
        'check rows 
        '
        If dgvAddressList.SelectedRows.Count <= 0 Then Return
        '
        'show confirmation
        '
        If New frmEntryConfirmation(dgvAddressList.SelectedRows.Count,
                                    dgvAddressList.SelectedRows(0).Cells(clmName.Name).Value.ToString,
                                    Nothing).ShowDialog = DialogResult.Cancel Then Return
        '
        'store rows for deletion
        '
        For Each row As DataGridViewRow In dgvAddressList.SelectedRows
            '
            'get address to delete
            '
            Dim address = _addresses(CType(row.Cells(clmID.Name).Value, Guid))

            '
            'check for references
            '
            Dim referencingAddressGroups = address.GetReferencingAddressGroups()
            ' The address group result is passed into each of the following lookups.
            Dim referencingRemarks = address.GetReferencingRemarks(referencingAddressGroups)
            Dim referencingArchivedRemarks = address.GetReferencingArchivedRemarks(referencingAddressGroups)
            Dim referencingRemovedremarks = address.GetReferencingRemovedRemarks(referencingAddressGroups)
            Dim referencingRemarkGroups = address.GetReferencingRemarkGroups(referencingAddressGroups)
            Dim referencingRemarkTemplates = address.GetReferencingRemarkTemplates(referencingAddressGroups)

            ' AndAlso binds tighter than OrElse, so the test reads as "all six counts are zero, or
            ' else the editor returns OK". The editor is created only when some count is positive.
            ' Example: a single referencing remark template breaks the AndAlso chain, so the
            ' editor opens.
            If referencingAddressGroups.Count <= 0 AndAlso
               referencingRemarks.Count <= 0 AndAlso
               referencingArchivedRemarks.Count <= 0 AndAlso
               referencingRemovedremarks.Count <= 0 AndAlso
               referencingRemarkGroups.Count <= 0 AndAlso
               referencingRemarkTemplates.Count <= 0 OrElse
               New frmPoolEntryReferenceEditor(address,
                                               referencingRemarks,
                                               referencingArchivedRemarks,
                                               referencingRemovedremarks,
                                               referencingRemarkGroups,
                                               referencingRemarkTemplates,
                                               referencingAddressGroups).ShowDialog(Me) = DialogResult.OK Then
                '
                'remove and store
                '
                _addresses.Remove(address.ID)
                dgvAddressList.RemoveRow(address.ID)
            End If
        Next

        ' Store runs even if every entry was kept.
        _addresses.Store()
    End Sub

    ''' <summary>
    ''' Uses the same confirmation and reference check as RemoveAddress, applied to groups. Groups
    ''' that referenced a deleted group are collected in a set, so a group referencing several
    ''' deleted ones is refreshed once. After Store, the rows of those groups that still exist are
    ''' rewritten from the current data.
    ''' </summary>
    Private Sub RemoveAddressGroup()
        '
        'check for admin mode enabled
        '
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        '
        'check rows 
        '
        If dgvAddressList.SelectedRows.Count <= 0 Then Return
        '
        'show confirmation
        '
        If New frmEntryConfirmation(dgvAddressList.SelectedRows.Count,
                                    dgvAddressList.SelectedRows(0).Cells(clmName.Name).Value.ToString,
                                    Nothing).ShowDialog = DialogResult.Cancel Then Return
        '
        'store rows for deletion
        '
        Dim rowsToUpdate = New HashSet(Of Guid)
        For Each row As DataGridViewRow In dgvAddressList.SelectedRows
            '
            'get addressGroup to delete
            '
            Dim addressGroup = _addressGroups(CType(row.Cells(clmID.Name).Value, Guid))

            '
            'check for references
            '
            Dim referencingAddressGroups = addressGroup.GetReferencingAddressGroups()
            Dim referencingRemarks = addressGroup.GetReferencingRemarks(referencingAddressGroups)
            Dim referencingArchivedRemarks = addressGroup.GetReferencingArchivedRemarks(referencingAddressGroups)
            Dim referencingRemovedremarks = addressGroup.GetReferencingRemovedRemarks(referencingAddressGroups)
            Dim referencingRemarkGroups = addressGroup.GetReferencingRemarkGroups(referencingAddressGroups)
            Dim referencingRemarkTemplates = addressGroup.GetReferencingRemarkTemplates(referencingAddressGroups)

            If referencingAddressGroups.Count <= 0 AndAlso
               referencingRemarks.Count <= 0 AndAlso
               referencingArchivedRemarks.Count <= 0 AndAlso
               referencingRemovedremarks.Count <= 0 AndAlso
               referencingRemarkGroups.Count <= 0 AndAlso
               referencingRemarkTemplates.Count <= 0 OrElse
               New frmPoolEntryReferenceEditor(addressGroup,
                                               referencingRemarks,
                                               referencingArchivedRemarks,
                                               referencingRemovedremarks,
                                               referencingRemarkGroups,
                                               referencingRemarkTemplates,
                                               referencingAddressGroups).ShowDialog(Me) = DialogResult.OK Then
                '
                'remove and store
                '
                _addressGroups.Remove(addressGroup.ID)
                dgvAddressList.RemoveRow(addressGroup.ID)
                For Each referencingGroup In referencingAddressGroups
                    rowsToUpdate.Add(referencingGroup.ID)
                Next
            End If
        Next

        _addressGroups.Store()
        '
        'refresh all updatable rows
        '
        For Each id As Guid In rowsToUpdate
            ' A referencing group that was itself deleted in this pass is no longer a key and is
            ' skipped, because its row is already gone.
            If _addressGroups.ContainsKey(id) Then
                Dim row = dgvAddressList.GetRow(id)
                EditAddressGroupRow(row, _addressGroups(id))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the grid's column layout into the settings collection for the category and saves user
    ''' settings. A failed save is logged and swallowed, so closing or refreshing carries on.
    ''' </summary>
    Private Sub SaveGridColumnSettings()

        If _listCategory = ListCategory.Addresses Then
            dgvAddressList.TransferColumnSettings(My.Settings.NetworkColumnSettings)
        ElseIf _listCategory = ListCategory.AddressGroups Then
            dgvAddressList.TransferColumnSettings(My.Settings.NetworkGroupColumnSettings)
        End If
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "614F")
        End Try
    End Sub

    ''' <summary>
    ''' Sets each row's visibility from the entry's MatchesSearch with the current filter text,
    ''' looking the entry up by the row's ID. This relies on the dictionary holding a key for every
    ''' grid row, which InitializeGrid and the add and remove methods keep true.
    ''' </summary>
    Private Sub FilterGrid()
        Dim search As String = sbxFilter.Text

        If _listCategory = ListCategory.Addresses Then
            For Each row As DataGridViewRow In dgvAddressList.Rows
                row.Visible = _addresses(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(search)
                row.DeselectWhenInvisible()
            Next
        ElseIf _listCategory = ListCategory.AddressGroups Then
            For Each row As DataGridViewRow In dgvAddressList.Rows
                row.Visible = _addressGroups(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(search)
                row.DeselectWhenInvisible()
            Next
        End If
    End Sub


#End Region

#Region "Eventhandling"

    ' FIRST ADDRESS MENU OPTIONS

    Private Sub cmsAddresses_Opening(sender As Object, e As CancelEventArgs) Handles cmsAddresses.Opening
        ' Recomputed on each opening from admin mode and the selection count. Edit is shown
        ' whenever something is selected but enabled only for exactly one row in admin mode.
        ' Remove is shown only in admin mode with a selection. Copy is shown with a selection but
        ' enabled only for one row. The separators hide when nothing is selected.
        tsmAddressesAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmAddressesEdit.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvAddressList.SelectedRows.Count = 1
        tsmAddressesEdit.Visible = dgvAddressList.SelectedRows.Count <> 0
        tsmAddressesRemove.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvAddressList.SelectedRows.Count > 0
        tsmAddressesCopyId.Visible = dgvAddressList.SelectedRows.Count > 0
        tsmAddressesCopyId.Enabled = dgvAddressList.SelectedRows.Count = 1
        ToolStripSeparator2.Visible = dgvAddressList.SelectedRows.Count > 0
        ToolStripSeparator3.Visible = dgvAddressList.SelectedRows.Count > 0
    End Sub

    ''' <summary>
    ''' Menu clicks call the same methods as the options, so the admin and selection checks inside
    ''' those methods still apply.
    ''' </summary>
    Private Sub tsmAddressesEdit_Click(sender As Object, e As EventArgs) Handles tsmAddressesEdit.Click
        EditAddress()
    End Sub

    Private Sub tsmAddressesRemove_Click(sender As Object, e As EventArgs) Handles tsmAddressesRemove.Click
        RemoveAddress()
    End Sub

    Private Sub tsmAddressesAdd_Click(sender As Object, e As EventArgs) Handles tsmAddressesAdd.Click
        AddAddress()
    End Sub

    Private Sub tsmAddressesCopyId_Click(sender As Object, e As EventArgs) Handles tsmAddressesCopyId.Click
        CopyIdToClipboard()
    End Sub

    'THEN ADDRESS-GROUP MENU OPTIONS

    Private Sub cmsAddressGroups_Opening(sender As Object, e As CancelEventArgs) Handles cmsAddressGroups.Opening
        ' Same visibility and enablement rules as the address menu, applied to the group items.
        tsmAddressGroupsAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmAddressGroupsEdit.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvAddressList.SelectedRows.Count = 1
        tsmAddressGroupsEdit.Visible = dgvAddressList.SelectedRows.Count <> 0
        tsmAddressGroupsCopyId.Visible = dgvAddressList.SelectedRows.Count > 0
        tsmAddressGroupsCopyId.Enabled = dgvAddressList.SelectedRows.Count = 1
        tsmAddressGroupsRemove.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvAddressList.SelectedRows.Count > 0
        ToolStripSeparator1.Visible = dgvAddressList.SelectedRows.Count > 0
        ToolStripSeparator4.Visible = dgvAddressList.SelectedRows.Count > 0
    End Sub

    Private Sub tsmAddressGroupsEdit_Click(sender As Object, e As EventArgs) Handles tsmAddressGroupsEdit.Click
        EditAddressGroup()
    End Sub

    Private Sub tsmAddressGroupsRemove_Click(sender As Object, e As EventArgs) Handles tsmAddressGroupsRemove.Click
        RemoveAddressGroup()
    End Sub

    Private Sub tsmAddressGroupsAdd_Click(sender As Object, e As EventArgs) Handles tsmAddressGroupsAdd.Click
        AddAddressGroup()
    End Sub

    Private Sub tsmAddressGroupsCopyId_Click(sender As Object, e As EventArgs) Handles tsmAddressGroupsCopyId.Click
        CopyIdToClipboard()
    End Sub

    'HANDLE ROW-CONTEXT MENU

    Private Sub dgvIpList_ContextMenuRequested(sender As Object, e As MouseEventArgs) Handles dgvAddressList.ContextMenuRequest
        ' The menu shown depends on the category and appears at the mouse position relative to the
        ' grid.
        If _listCategory = ListCategory.Addresses Then
            cmsAddresses.Show(dgvAddressList, New Point(e.X, e.Y))
        Else
            cmsAddressGroups.Show(dgvAddressList, New Point(e.X, e.Y))
        End If
    End Sub

#End Region

#Region "Grid Event handling"

    ''' <summary>
    ''' Opening an entry edits it in admin mode and otherwise shows the read-only details dialog.
    ''' </summary>
    Private Sub dgvAddressList_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvAddressList.ItemSelectionRequest
        Select Case _listCategory
            Case ListCategory.Addresses
                If ApplicationSettings.IsAdminModeEnabled Then
                    EditAddress()
                Else
                    ShowAddressDetails()
                End If
            Case ListCategory.AddressGroups
                If ApplicationSettings.IsAdminModeEnabled Then
                    EditAddressGroup()
                Else
                    ShowAddressGroupDetails()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Admin mode is checked here as well as in the remove methods, so without it a deletion
    ''' request is ignored.
    ''' </summary>
    Private Sub dgvAddressList_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvAddressList.ItemDeletionRequest

        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub

        Select Case _listCategory
            Case ListCategory.Addresses
                RemoveAddress()
            Case ListCategory.AddressGroups
                RemoveAddressGroup()
        End Select
    End Sub


    ''' <summary>
    ''' Attached and detached through AddGridSelectionHandler and RemoveGridSelectionHandler rather
    ''' than a Handles clause. It raises ItemChanged with no sender whenever the selection changes.
    ''' </summary>
    Private Sub dgvAddressList_SelectionChanged(sender As Object, e As EventArgs)
        RaiseEvent ItemChanged(Nothing)
    End Sub

    ''' <summary>
    ''' Runs when the search box reports an executed filter. Rows are filtered in place without
    ''' reloading data.
    ''' </summary>
    Private Sub sbxFilter_Filter(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

    ''' <summary>
    ''' Builds the controls first, because SetupUI sorts dgvAddressList. The content is marked
    ''' read-only when admin mode is off, and options and shortcuts are registered for the category
    ''' chosen at construction.
    ''' </summary>
    Private Sub IpList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeComponent()

        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled

        RegisterOptions()
        RegisterShortcuts()

        SetupUI()
    End Sub

#End Region

End Class
