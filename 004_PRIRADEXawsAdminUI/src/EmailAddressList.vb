''' <summary>
''' Shows either email addresses or address groups in one grid, depending on the category fixed at
''' construction, and lets the user add, edit, remove, inspect and copy the ids of those entries.
''' Each Showing or Refreshing starts a background load. The result is marshalled back to the UI
''' thread, where InitializeGrid merges the loaded collection into the grid and the previous
''' selection is remembered and then restored. Registered options, shortcuts, context menus and grid
''' requests all lead to the same Add, Edit and Remove methods. These change the held collection in
''' memory, call Store on it, and patch only the affected rows. CheckItem and the menu Opening
''' handlers enable actions from admin mode and the selected-row count, and the column layout is
''' written to user settings on refresh and close and reapplied after each load.
''' </summary>
Friend Class EmailAddressList
    Implements IChangeableOptions


#Region "Enums"

    ''' <summary>
    ''' Picks which of the two collections an instance loads, shows and edits; every
    ''' category-dependent branch below switches on it.
    ''' </summary>
    Public Enum ListCategory
        Addresses
        AddressGroups
    End Enum

    ''' <summary>
    ''' IDs handed to RegisterOption and matched against option.ID in CheckItem, so each key must
    ''' stay unique across both categories.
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
    ''' Set once in the constructor and never changed, so an instance never switches between
    ''' addresses and groups.
    ''' </summary>
    Private ReadOnly _listCategory As ListCategory

    ''' <summary>
    ''' Only the field matching _listCategory is ever loaded; the other stays Nothing, which is why
    ''' every access to these fields sits behind a category check.
    ''' </summary>
    Private _emailAddresses As Core.EmailAddresses
    Private _emailAddressGroups As Core.EmailAddressGroups

    ''' <summary>
    ''' Ids carried from RememberGridSelection to RestoreRowSelection across a reload; a non-empty
    ''' list means a restore is still pending and blocks a new capture.
    ''' </summary>
    Private ReadOnly _addressesToSelect As List(Of Guid) = New List(Of Guid)

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised with a Nothing sender on each grid selection change while the handler is attached,
    ''' and once more at the end of every RestoreRowSelection.
    ''' </summary>
    Public Event ItemChanged(sender As Object) Implements IChangeableOptions.ItemChanged

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The instance fields cannot be used before the base constructor runs, so title and icon come
    ''' from Shared helpers that take the category as an argument.
    ''' </summary>
    Public Sub New(listCategory As ListCategory)
        MyBase.New(GetCategoryTitle(listCategory), GetCategoryIcon(listCategory))

        _listCategory = listCategory
    End Sub

#End Region

#Region "Methods"

    Private Sub SetupUI()
        Me.dgvAddressList.Sort(Me.clmName, System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' Create options get the admin flag as it is at registration, and CheckItem later re-evaluates
    ''' it. Both copy options share CopyIdToClipboard because the id column is the same in either
    ''' category.
    ''' </summary>
    Private Sub RegisterOptions()
        Select Case _listCategory
            Case ListCategory.Addresses
                Me.OptionsManager.RegisterOption(OptionKeys.AddressCreate, New ContentOption(My.Resources.EmailList_Option_AddressCreate, My.Resources.EmailAdd, True, AddressOf Me.AddAddress, Nothing, Core.ApplicationSettings.IsAdminModeEnabled))
                Me.OptionsManager.RegisterOption(OptionKeys.AddressEdit, New ItemOption(My.Resources.EmailList_Option_AddressEdit, My.Resources.EmailEdit, AddressOf Me.EditAddress, Me))
                Me.OptionsManager.RegisterOption(OptionKeys.AddressDelete, New ItemOption(My.Resources.EmailList_Option_AddressDelete, My.Resources.EmailDelete, AddressOf Me.RemoveAddress, Me))
                Me.OptionsManager.RegisterOption(OptionKeys.AddressCopyId, New ItemOption(My.Resources.EmailList_Option_AddressCopyId, My.Resources.Copy, AddressOf Me.CopyIdToClipboard, Me))
            Case ListCategory.AddressGroups
                Me.OptionsManager.RegisterOption(OptionKeys.AddressGroupCreate, New ContentOption(My.Resources.EmailList_Option_AddressGroupCreate, My.Resources.EmailPackageAdd, True, AddressOf Me.AddAddressGroup, Nothing, Core.ApplicationSettings.IsAdminModeEnabled))
                Me.OptionsManager.RegisterOption(OptionKeys.AddressGroupEdit, New ItemOption(My.Resources.EmailList_Option_AddressGroupEdit, My.Resources.EmailPackageEdit, AddressOf Me.EditAddressGroup, Me))
                Me.OptionsManager.RegisterOption(OptionKeys.AddressGroupDelete, New ItemOption(My.Resources.EmailList_Option_AddressGroupDelete, My.Resources.EmailPackageDelete, AddressOf Me.RemoveAddressGroup, Me))
                Me.OptionsManager.RegisterOption(OptionKeys.AddressGroupCopyId, New ItemOption(My.Resources.EmailList_Option_AddressGroupCopyId, My.Resources.Copy, AddressOf Me.CopyIdToClipboard, Me))
        End Select

        ' The tutorial option is only registered when the ShowTutorial setting is on; otherwise
        ' OptionKeys.Help never reaches the options manager.
        If My.Settings.ShowTutorial Then
            Me.OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Me.Help))
        End If
    End Sub

    ''' <summary>
    ''' The New shortcut calls the Add method directly, without going through CheckItem, which is
    ''' why AddAddress and AddAddressGroup test admin mode themselves.
    ''' </summary>
    Private Sub RegisterShortcuts()
        Select Case _listCategory
            Case ListCategory.Addresses
                Me.ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddAddress))
            Case ListCategory.AddressGroups
                Me.ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddAddressGroup))
        End Select

        ' The lambda reads sbxFilter only when the shortcut fires, so it does not matter that the
        ' shortcut is registered right after InitializeComponent.
        Dim searchAction = Sub()
                               Me.sbxFilter.Focus()
                           End Sub
        Me.ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, searchAction))
    End Sub

    ''' <summary>
    ''' Create needs admin mode; Edit needs admin mode and exactly one selected row; Delete needs
    ''' admin mode and at least one; Copy Id needs exactly one selected row whatever the mode. Any
    ''' ID not listed, Help included, falls to Case Else and is disabled.
    ''' </summary>
    Private Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        Select Case [option].ID
            Case OptionKeys.AddressCreate, OptionKeys.AddressGroupCreate
                [option].Enabled = Core.ApplicationSettings.IsAdminModeEnabled
            Case OptionKeys.AddressEdit
                If Me.dgvAddressList.SelectedRows.Count = 1 Then
                    [option].Enabled = Core.ApplicationSettings.IsAdminModeEnabled
                Else
                    [option].Enabled = False
                End If
            Case OptionKeys.AddressDelete
                If Me.dgvAddressList.SelectedRows.Count > 0 Then
                    [option].Enabled = Core.ApplicationSettings.IsAdminModeEnabled
                Else
                    [option].Enabled = False
                End If
            Case OptionKeys.AddressGroupEdit
                If Me.dgvAddressList.SelectedRows.Count = 1 Then
                    [option].Enabled = Core.ApplicationSettings.IsAdminModeEnabled
                Else
                    [option].Enabled = False
                End If
            Case OptionKeys.AddressGroupDelete
                If Me.dgvAddressList.SelectedRows.Count > 0 Then
                    [option].Enabled = Core.ApplicationSettings.IsAdminModeEnabled
                Else
                    [option].Enabled = False
                End If
            Case OptionKeys.AddressGroupCopyId, OptionKeys.AddressCopyId
                If Me.dgvAddressList.SelectedRows.Count = 1 Then
                    [option].Enabled = True
                Else
                    [option].Enabled = False
                End If
            Case Else
                [option].Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Refreshing also reaches the load through this handler after saving the column layout.
    ''' </summary>
    Private Sub ContentShowing() Handles Me.Showing
        LoadDataAsync()
    End Sub

    Private Sub LoadDataAsync()
        ' LoadingMessage acts as the in-progress guard. While it is non-Nothing, further calls
        ' return at once, so a refresh during a running load starts no second task.
        If Me.LoadingMessage Is Nothing Then
            Me.LoadingMessage = My.Resources.Common_Message_Loading

            Task.Run(
                  Sub()
                      Try
                          Threading.Thread.Sleep(100)
                          ' The health check runs before any collection is read. If it throws,
                          ' control jumps to the catch, the collection field keeps its previous
                          ' value and the error path is reported instead.
                          Core.Data.DataSource.Current.CheckHealth()

                          ' Load collections
                          Select Case _listCategory
                              Case ListCategory.Addresses
                                  LoadAddresses()
                              Case ListCategory.AddressGroups
                                  LoadAddressGroups()
                          End Select

                          ' Event/Method have to be executed on main thread.
                          If Me.IsHandleCreated Then
                              ' The argument is wrapped in a one-element array so the single
                              ' Exception parameter receives Nothing; passing Nothing alone would
                              ' make the argument array itself Nothing.
                              Me.BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), New Object() {Nothing})
                          Else
                              ' Without a window handle nothing can be marshalled, so only the
                              ' guard is cleared, allowing a later Showing to start a fresh load.
                              Me.LoadingMessage = Nothing
                          End If
                      Catch ex As Exception
                          ' Event/Method have to be executed on main thread.
                          If Me.IsHandleCreated Then
                              Me.BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), ex)
                          Else
                              Me.LoadingMessage = Nothing
                          End If
                      End Try
                  End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through BeginInvoke. The guard is cleared first so the error path also
    ''' leaves loading switched off.
    ''' </summary>
    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)
        ' Set back
        Me.LoadingMessage = Nothing

        ' Check error
        If ex IsNot Nothing Then
            Core.Logger.Instance.Log(ex, "B997")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
            Return
        End If

        InitializeGrid()
    End Sub

    ''' <summary>
    ''' May be called from any thread; the Invoke re-enters this method on the UI thread and the
    ''' off-thread call then returns.
    ''' </summary>
    Private Sub RememberGridSelection()
        If Me.InvokeRequired Then
            Invoke(New Action(AddressOf RememberGridSelection))
            Return
        End If

        ' If ids from an earlier capture were never restored, they are kept instead of being
        ' overwritten by the current, possibly reload-altered selection.
        If _addressesToSelect.Any() Then
            Exit Sub
        End If

        For Each activeRow As DataGridViewRow In Me.dgvAddressList.SelectedRows
            ' The cell value is assigned to a Guid variable directly; this works because the id
            ' column is filled with address.ID or addressGroup.ID by the row editors.
            Dim id As Guid = activeRow.Cells(clmID.Name).Value
            _addressesToSelect.Add(id)
        Next
    End Sub

    ''' <summary>
    ''' Clears the selection first, then reselects only the ids that still have a row. If A and C
    ''' were selected and C was deleted elsewhere, only A comes back.
    ''' </summary>
    Private Sub RestoreRowSelection()
        If Me.InvokeRequired Then
            Invoke(New Action(AddressOf RestoreRowSelection))
            Return
        End If

        Try
            Me.dgvAddressList.ClearSelection()

            If Not _addressesToSelect.Any() Then
                Exit Sub
            End If

            For Each id As Guid In _addressesToSelect
                Dim rowToSelect = Me.dgvAddressList.TryGetRow(id)
                If rowToSelect IsNot Nothing Then
                    rowToSelect.Selected = True
                End If
            Next
            ' The list is emptied only after a complete pass; if the loop throws, the ids stay and
            ' the early exit in RememberGridSelection keeps them for the next attempt.
            _addressesToSelect.Clear()
        Finally
            ' The handler is called directly in the Finally so ItemChanged fires once for the
            ' final selection, including the early exit when nothing was remembered.
            dgvAddressList_SelectionChanged(dgvAddressList, EventArgs.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' The layout is saved before reloading because InitializeGrid reapplies the stored settings;
    ''' without this, a refresh would revert columns the user just moved.
    ''' </summary>
    Private Sub ContentRefreshing() Handles Me.Refreshing
        'Save Current Colum Settigns
        SaveGridColumnSettings()

        ' Reload
        ContentShowing()
    End Sub
    Private Sub ContentClosing() Handles Me.Closing
        'Save Current Colum Settigns
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Replaces the whole collection reference; edits made to the previous instance that were not
    ''' stored are no longer shown after this.
    ''' </summary>
    Private Sub LoadAddresses()
        _emailAddresses = Core.EmailAddresses.List
    End Sub
    Private Sub LoadAddressGroups()
        _emailAddressGroups = Core.EmailAddressGroups.List
    End Sub

    ''' <summary>
    ''' Needs exactly one selected row. The Guid is written in its default format, 32 hex digits in
    ''' 8-4-4-4-12 groups separated by hyphens.
    ''' </summary>
    Private Sub CopyIdToClipboard()
        If Me.dgvAddressList.SelectedRows.Count <> 1 Then Exit Sub

        Dim entityId As Guid = Me.dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value
        Clipboard.SetText(entityId.ToString())
    End Sub

    ''' <summary>
    ''' Merges by id instead of rebuilding. With rows {A,B,C} and loaded {B,C,D}, A is removed and D
    ''' is added. Existing address rows and existing group rows are rewritten from the reloaded
    ''' object.
    ''' </summary>
    Private Sub InitializeGrid()
        'Start Grid Modification
        BeginGridUpdate()

        ' Keep row selection
        RememberGridSelection()

        ' Selection events are detached by BeginGridUpdate above, so adding and removing many rows
        ' does not raise ItemChanged once per row.
        Select Case _listCategory
            Case ListCategory.Addresses
                ' Remove missing rows
                For Each id As Guid In Me.dgvAddressList.RowIdentifier.Except(_emailAddresses.Keys).ToList
                    ' ToList takes a snapshot of the ids first, because RemoveRow changes
                    ' RowIdentifier while the loop runs.
                    Me.dgvAddressList.RemoveRow(id)
                Next
                ' Replace rows
                For Each address As Core.EmailAddress In _emailAddresses.Values
                    If Not Me.dgvAddressList.ContainsRowIdentifier(address.ID) Then
                        Me.dgvAddressList.AddRow(address.ID, CreateAddressRow(address))
                    Else
                        ' Updating the existing row object in place keeps its selection and
                        ' position, unlike removing it and adding it again.
                        EditAddressRow(dgvAddressList.GetRow(address.ID), address)
                    End If
                Next

                'Finish Grid Modification
                EndGridUpdate()

                ' Restore previous column settings
                dgvAddressList.RestoreColumnSettings(My.Settings.EmailAddressColumnSettings.OrderBy(Function(c) c.Order))
                ' When no saved column setting names clmType, as with empty settings, the type
                ' icon column is moved to the first display position.
                If Not My.Settings.EmailAddressColumnSettings.Any(Function(column) column.Name = NameOf(clmType)) Then
                    clmType.DisplayIndex = 0
                End If

            ' Same merge as for addresses, but against the group collection and the group column
            ' settings.
            Case ListCategory.AddressGroups
                ' Remove missing rows
                For Each id As Guid In Me.dgvAddressList.RowIdentifier.Except(_emailAddressGroups.Keys).ToList
                    Me.dgvAddressList.RemoveRow(id)
                Next
                ' Replace rows
                For Each addressGroup As Core.EmailAddressGroup In _emailAddressGroups.Values
                    If Not Me.dgvAddressList.ContainsRowIdentifier(addressGroup.ID) Then
                        Me.dgvAddressList.AddRow(addressGroup.ID, CreateAddressGroupRow(addressGroup))
                    Else
                        EditAddressGroupRow(dgvAddressList.GetRow(addressGroup.ID), addressGroup)
                    End If
                Next

                'Finish Grid Modification
                EndGridUpdate()

                ' Restore previous column settings
                dgvAddressList.RestoreColumnSettings(My.Settings.EmailAddressGroupColumnSettings.OrderBy(Function(c) c.Order))
                ' Same default as above: the type column goes first unless the group settings
                ' already place it.
                If Not My.Settings.EmailAddressGroupColumnSettings.Any(Function(column) column.Name = NameOf(clmType)) Then
                    clmType.DisplayIndex = 0
                End If

        End Select

        ' Recover row selection
        RestoreRowSelection()
    End Sub

    ''' <summary>
    ''' CreateCells gives the detached row one cell per grid column, so the index-based writes in
    ''' EditAddressRow find their cells before the row is added.
    ''' </summary>
    Private Function CreateAddressRow(address As Core.EmailAddress) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(Me.dgvAddressList)
        EditAddressRow(row, address)
        Return row
    End Function
    ''' <summary>
    ''' Begin and End must come in pairs. An AddHandler without a preceding RemoveHandler attaches
    ''' the handler a second time, and ItemChanged then fires twice per selection change.
    ''' </summary>
    Private Sub BeginGridUpdate()
        RemoveGridSelectionHandler()
    End Sub
    Private Sub EndGridUpdate()
        AddGridSelectionHandler()
    End Sub
    Private Sub RemoveGridSelectionHandler()
        RemoveHandler Me.dgvAddressList.SelectionChanged, AddressOf Me.dgvAddressList_SelectionChanged
    End Sub
    Private Sub AddGridSelectionHandler()
        AddHandler Me.dgvAddressList.SelectionChanged, AddressOf Me.dgvAddressList_SelectionChanged
    End Sub

    ''' <summary>
    ''' Any value other than Addresses gets the group icon.
    ''' </summary>
    Private Shared Function GetCategoryIcon(listCategory As ListCategory) As Image
        Select Case listCategory
            Case ListCategory.Addresses
                Return My.Resources.EmailList
            Case Else
                Return My.Resources.EmailGroupList
        End Select
    End Function
    Private Shared Function GetCategoryTitle(listcategory As ListCategory) As String
        Select Case listcategory
            Case ListCategory.Addresses
                Return My.Resources.EmailList_FormTitle_Addresses
            Case ListCategory.AddressGroups
                Return My.Resources.EmailList_FormTitle_AddressGroups
            Case Else
                Return "Empty"
        End Select
    End Function

    ''' <summary>
    ''' Fills every column by column index and returns the same row so it can be used inline.
    ''' clmTypeValue stores the numeric SortIndex next to the icon placed in clmType.
    ''' </summary>
    Private Function EditAddressRow(row As DataGridViewRow, address As Core.EmailAddress) As DataGridViewRow
        Dim content = address.GetTypeImage()
        row.Cells(clmType.Index).Value = content.Icon
        row.Cells(clmType.Index).ToolTipText = content.ToolTip
        row.Cells(clmTypeValue.Index).Value = content.SortIndex

        row.Cells(clmID.Index).Value = address.ID
        row.Cells(clmName.Index).Value = address.Name
        row.Cells(clmContent.Index).Value = address.GetAddressString
        row.Cells(clmLanguage.Index).Value = address.GetLanguageString
        row.Cells(clmTimezone.Index).Value = address.GetTimezoneString
        ' Replacing Environment.NewLine keeps the cell on one line, so "first" + NewLine +
        ' "second" is shown as "first second".
        row.Cells(clmDescription.Index).Value = address.Description.Replace(Environment.NewLine, " ")

        ' Visibility follows the current filter text, so rows added or updated while a filter is
        ' active obey it without a separate FilterGrid call.
        row.Visible = address.MatchesSearch(Me.sbxFilter.Text)

        Return row
    End Function

    Private Function CreateAddressGroupRow(addressGroup As Core.EmailAddressGroup) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(Me.dgvAddressList)
        EditAddressGroupRow(row, addressGroup)
        Return row
    End Function
    ''' <summary>
    ''' Same layout as EditAddressRow except that the content column shows the group's
    ''' GetContentNames result instead of an address string.
    ''' </summary>
    Private Function EditAddressGroupRow(row As DataGridViewRow, addressGroup As Core.EmailAddressGroup) As DataGridViewRow
        Dim content = addressGroup.GetTypeImage()
        row.Cells(clmType.Index).Value = content.Icon
        row.Cells(clmType.Index).ToolTipText = content.ToolTip
        row.Cells(clmTypeValue.Index).Value = content.SortIndex

        row.Cells(clmID.Index).Value = addressGroup.ID
        row.Cells(clmName.Index).Value = addressGroup.Name
        row.Cells(clmContent.Index).Value = addressGroup.GetContentNames()
        row.Cells(clmLanguage.Index).Value = addressGroup.GetLanguageString
        row.Cells(clmTimezone.Index).Value = addressGroup.GetTimezoneString
        row.Cells(clmDescription.Index).Value = addressGroup.Description.Replace(Environment.NewLine, " ")

        row.Visible = addressGroup.MatchesSearch(Me.sbxFilter.Text)

        Return row
    End Function

    ''' <summary>
    ''' The add is applied in place rather than through a reload. The new entry is stored, the
    ''' selection is cleared so that only the new row ends up selected, and the grid sort is
    ''' reapplied so the row lands in its sorted position. The selection handler stays attached
    ''' here, so these steps raise ItemChanged.
    ''' </summary>
    Private Sub AddAddress()
        If Not Core.ApplicationSettings.IsAdminModeEnabled Then Exit Sub

        Dim dialog As New frmEmailAddress
        If dialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            ' Save
            _emailAddresses.Add(dialog.Address)
            _emailAddresses.Store()

            ' Add to view
            Me.dgvAddressList.ClearSelection()
            Dim newRow = CreateAddressRow(dialog.Address)
            Me.dgvAddressList.AddRow(dialog.Address.ID, newRow)
            newRow.Selected = True

            Me.dgvAddressList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as AddAddress, applied to the group collection and group rows.
    ''' </summary>
    Private Sub AddAddressGroup()
        If Not Core.ApplicationSettings.IsAdminModeEnabled Then Exit Sub

        Dim dialog As New frmEmailAddressGroup
        If dialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            ' Save
            _emailAddressGroups.Add(dialog.AddressGroup)
            _emailAddressGroups.Store()

            ' Add to view
            Me.dgvAddressList.ClearSelection()
            Dim newRow = CreateAddressGroupRow(dialog.AddressGroup)
            Me.dgvAddressList.AddRow(dialog.AddressGroup.ID, newRow)
            newRow.Selected = True

            Me.dgvAddressList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Needs admin mode and exactly one selected row. On OK the collection entry is replaced by the
    ''' dialog's result and stored, then the selected row is rewritten from that entry. Cancel
    ''' leaves both the collection and the row untouched.
    ''' </summary>
    Private Sub EditAddress()
        If Not Core.ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If Me.dgvAddressList.SelectedRows.Count <> 1 Then Exit Sub

        ' Prepare
        Dim entityId As Guid = Me.dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value
        ' Lookup by the grid's id; InitializeGrid keeps grid ids and collection keys in step, so a
        ' row's id has a matching entry.
        Dim entity = _emailAddresses(entityId)
        Dim dialog As New frmEmailAddress(entity)
        If dialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            _emailAddresses(entityId) = dialog.Address
            _emailAddresses.Store()

            ' Update row
            EditAddressRow(Me.dgvAddressList.SelectedRows(0), _emailAddresses(entityId))

            Me.dgvAddressList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Unlike EditAddress, any non-empty selection passes here, and the first entry of SelectedRows
    ''' is the one edited.
    ''' </summary>
    Private Sub EditAddressGroup()
        If Not Core.ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If Me.dgvAddressList.SelectedRows.Count = 0 Then Exit Sub

        ' Prepare
        Dim entityId As Guid = Me.dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value
        Dim entity = _emailAddressGroups(entityId)
        Dim dialog As New frmEmailAddressGroup(entity)
        If dialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            _emailAddressGroups(entityId) = dialog.AddressGroup
            _emailAddressGroups.Store()

            ' Update row
            EditAddressGroupRow(Me.dgvAddressList.SelectedRows(0), _emailAddressGroups(entityId))

            Me.dgvAddressList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Read-only path reached from ItemSelectionRequest when admin mode is off; nothing is stored
    ''' afterwards.
    ''' </summary>
    Private Sub ShowAddressDetails()
        If Me.dgvAddressList.SelectedRows.Count <> 1 Then Exit Sub

        ' Prepare
        Dim entityId As Guid = Me.dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value
        Dim entity = _emailAddresses(entityId)
        Dim dialog As New frmEmailAddressDetails() With {
            .EmailAddress = entity
        }
        dialog.ShowDialog(Me.ParentForm)
    End Sub

    ''' <summary>
    ''' Group counterpart of ShowAddressDetails, also requiring exactly one selected row.
    ''' </summary>
    Private Sub ShowAddressGroupDetails()
        If Me.dgvAddressList.SelectedRows.Count <> 1 Then Exit Sub

        ' Prepare
        Dim entityId As Guid = Me.dgvAddressList.SelectedRows(0).Cells(clmID.Name).Value
        Dim entity = _emailAddressGroups(entityId)
        Dim dialog As New frmEmailAddressGroupDetails() With {
            .EmailAddressGroup = entity
        }
        dialog.ShowDialog(Me.ParentForm)
    End Sub

    ''' <summary>
    ''' One confirmation covers the whole selection and shows the count plus the first row's content
    ''' text; any result other than Cancel continues. Each entry is then checked for references on
    ''' its own, and Store runs once after the loop. With three rows selected and one reference
    ''' dialog not confirmed with OK, two entries are removed and persisted.
    ''' </summary>
    Private Sub RemoveAddress()
        If Not Core.ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If Me.dgvAddressList.SelectedRows.Count = 0 Then Exit Sub

        ' Check permissions and remark templates for removal -> Rems would be removed as well
        Dim removeConfirmation As New frmEntryConfirmation(Me.dgvAddressList.SelectedRows.Count, Me.dgvAddressList.SelectedRows(0).Cells(clmContent.Name).Value.ToString, Nothing)
        If removeConfirmation.ShowDialog() <> DialogResult.Cancel Then
            ' Remove
            For Each row As DataGridViewRow In Me.dgvAddressList.SelectedRows
                Dim entity = _emailAddresses(row.Cells(clmID.Name).Value)

                ' Check is in groups
                Dim emailGroupReferences = entity.GetReferencingEmailAddressGroups()

                ' Chech hat is referenced in Rem what is referenced in RemTpl
                Dim remarksReferences = entity.GetReferencingRemarks(emailGroupReferences)
                Dim archivedRemarksReferences = entity.GetReferencingArchivedRemarks(emailGroupReferences)
                Dim removedRemarksReferences = entity.GetReferencingRemovedRemarks(emailGroupReferences)
                Dim remarkTemplateReferences = entity.GetReferencingRemarkTemplates(emailGroupReferences)

                ' Only when at least one of the five reference lists is non-empty does the user
                ' have to settle them in the editor; anything but OK skips this entry and leaves
                ' it in place.
                If remarksReferences.Count > 0 OrElse archivedRemarksReferences.Count > 0 OrElse removedRemarksReferences.Count > 0 OrElse emailGroupReferences.Count > 0 OrElse remarkTemplateReferences.Count > 0 Then
                    Dim editor As New frmPoolEntryReferenceEditor(entity, remarksReferences, archivedRemarksReferences, removedRemarksReferences, remarkTemplateReferences, emailGroupReferences)
                    If editor.ShowDialog(Me) <> DialogResult.OK Then Continue For
                End If

                ' Collection entry and grid row are removed together so that later id lookups in
                ' FilterGrid and Edit always find a matching entry.
                _emailAddresses.Remove(entity.ID)
                Me.dgvAddressList.RemoveRow(entity.ID)
            Next
            _emailAddresses.Store()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as RemoveAddress, but the confirmation shows the first row's name, and no group
    ''' references are looked up, so Nothing is passed for them to the editor.
    ''' </summary>
    Private Sub RemoveAddressGroup()
        If Not Core.ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If Me.dgvAddressList.SelectedRows.Count = 0 Then Exit Sub

        ' Check permissions and remark templates for removal -> Rems would be removed as well
        Dim removeConfirmation As New frmEntryConfirmation(Me.dgvAddressList.SelectedRows.Count, Me.dgvAddressList.SelectedRows(0).Cells(clmName.Name).Value.ToString, Nothing)
        If removeConfirmation.ShowDialog() <> DialogResult.Cancel Then
            ' Remove
            For Each row As DataGridViewRow In Me.dgvAddressList.SelectedRows
                Dim entity = _emailAddressGroups(row.Cells(clmID.Name).Value)

                ' Check is in remark-templates for removal -> Rems would be removed as well
                Dim remarkReferences = entity.GetReferencingRemarks()
                Dim archivedRemarksReferences = entity.GetReferencingArchivedRemarks()
                Dim removedRemarksReferences = entity.GetReferencingRemovedRemarks()
                Dim remarkTemplateReferences = entity.GetReferencingRemarkTemplates()

                ' A group is only held for the reference editor when remarks, archived or removed
                ' remarks, or templates refer to it.
                If remarkReferences.Count > 0 OrElse archivedRemarksReferences.Count > 0 OrElse removedRemarksReferences.Count > 0 OrElse remarkTemplateReferences.Count > 0 Then
                    ' Show remove items
                    Dim editor As New frmPoolEntryReferenceEditor(entity, remarkReferences, archivedRemarksReferences, removedRemarksReferences, remarkTemplateReferences, Nothing)
                    If editor.ShowDialog(Me) <> DialogResult.OK Then Continue For
                End If

                _emailAddressGroups.Remove(entity.ID)
                Me.dgvAddressList.RemoveRow(entity.ID)
            Next
            _emailAddressGroups.Store()
        End If
    End Sub

    ''' <summary>
    ''' Copies the grid's current column layout into the settings list for the active category, then
    ''' saves all settings. A failed save is only logged, so refresh and close still go ahead.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        If _listCategory = ListCategory.Addresses Then
            dgvAddressList.TransferColumnSettings(My.Settings.EmailAddressColumnSettings)
        ElseIf _listCategory = ListCategory.AddressGroups Then
            dgvAddressList.TransferColumnSettings(My.Settings.EmailAddressGroupColumnSettings)
        End If

        Try
            My.Settings.Save()
        Catch ex As Exception
            Core.Logger.Instance.Log(ex, "908C")
        End Try
    End Sub

    ''' <summary>
    ''' Each row's entity is looked up by id in the loaded collection and its visibility is set from
    ''' MatchesSearch with the current filter text.
    ''' </summary>
    Private Sub FilterGrid()
        Dim searchText As String = Me.sbxFilter.Text

        If _listCategory = ListCategory.Addresses Then
            For Each row As DataGridViewRow In Me.dgvAddressList.Rows
                Dim entity = _emailAddresses(CType(row.Cells(clmID.Index).Value, Guid))
                row.Visible = entity.MatchesSearch(searchText)
                row.DeselectWhenInvisible()
            Next
        ElseIf _listCategory = ListCategory.AddressGroups Then
            For Each row As DataGridViewRow In Me.dgvAddressList.Rows
                Dim entity = _emailAddressGroups(CType(row.Cells(clmID.Index).Value, Guid))
                row.Visible = entity.MatchesSearch(searchText)
                row.DeselectWhenInvisible()
            Next
        End If
    End Sub

#End Region

#Region "EventCallbacks"

    ''' <summary>
    ''' Edit stays visible for any selection but is enabled only in admin mode with exactly one row;
    ''' Remove is hidden unless admin mode is on and something is selected; Copy Id is visible with
    ''' any selection but enabled only for one row; the separators appear only when rows are
    ''' selected.
    ''' </summary>
    Private Sub cmsAddresses_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles cmsAddresses.Opening
        Me.tsmAddressesAdd.Enabled = Core.ApplicationSettings.IsAdminModeEnabled
        Me.tsmAddressesEdit.Enabled = Core.ApplicationSettings.IsAdminModeEnabled AndAlso Me.dgvAddressList.SelectedRows.Count = 1
        Me.tsmAddressesEdit.Visible = Me.dgvAddressList.SelectedRows.Count <> 0
        Me.tsmAddressesRemove.Visible = Core.ApplicationSettings.IsAdminModeEnabled AndAlso Me.dgvAddressList.SelectedRows.Count > 0
        Me.tsmAddressesCopyId.Visible = Me.dgvAddressList.SelectedRows.Count > 0
        Me.tsmAddressesCopyId.Enabled = Me.dgvAddressList.SelectedRows.Count = 1

        Me.ToolStripSeparator2.Visible = Me.dgvAddressList.SelectedRows.Count > 0
        Me.ToolStripSeparator4.Visible = Me.dgvAddressList.SelectedRows.Count > 0
    End Sub

    Private Sub tsmAddressesEdit_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddressesEdit.Click
        EditAddress()
    End Sub

    Private Sub tsmAddressesRemove_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddressesRemove.Click
        RemoveAddress()
    End Sub

    Private Sub tsmAddressesAdd_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddressesAdd.Click
        AddAddress()
    End Sub

    Private Sub tsmAddressesCopyId_Click(sender As Object, e As EventArgs) Handles tsmAddressesCopyId.Click
        CopyIdToClipboard()
    End Sub

    ''' <summary>
    ''' Same visibility and enable rules as cmsAddresses_Opening, applied to the group menu items.
    ''' </summary>
    Private Sub cmsAddressGroups_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsAddressGroups.Opening
        Me.tsmAddressGroupsAdd.Enabled = Core.ApplicationSettings.IsAdminModeEnabled
        Me.tsmAddressGroupsEdit.Enabled = Core.ApplicationSettings.IsAdminModeEnabled AndAlso Me.dgvAddressList.SelectedRows.Count = 1
        Me.tsmAddressGroupsEdit.Visible = Me.dgvAddressList.SelectedRows.Count <> 0
        Me.tsmAddressGroupsCopyId.Visible = Me.dgvAddressList.SelectedRows.Count > 0
        Me.tsmAddressGroupsCopyId.Enabled = Me.dgvAddressList.SelectedRows.Count = 1
        Me.tsmAddressGroupsRemove.Visible = Core.ApplicationSettings.IsAdminModeEnabled AndAlso Me.dgvAddressList.SelectedRows.Count > 0
        Me.ToolStripSeparator1.Visible = Me.dgvAddressList.SelectedRows.Count > 0
        Me.ToolStripSeparator3.Visible = Me.dgvAddressList.SelectedRows.Count > 0
    End Sub

    Private Sub tsmAddressGroupsEdit_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddressGroupsEdit.Click
        EditAddressGroup()
    End Sub

    Private Sub tsmAddressGroupsRemove_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddressGroupsRemove.Click
        RemoveAddressGroup()
    End Sub
    Private Sub tsmAddressGroupsAdd_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddressGroupsAdd.Click
        AddAddressGroup()
    End Sub

    Private Sub tsmAddressGroupsCopyId_Click(sender As Object, e As EventArgs) Handles tsmAddressGroupsCopyId.Click
        CopyIdToClipboard()
    End Sub

    ''' <summary>
    ''' Opens the category's context menu at the mouse position, given in grid coordinates.
    ''' </summary>
    Private Sub dgvEmailList_ContextMenuRequested(sender As Object, e As MouseEventArgs) Handles dgvAddressList.ContextMenuRequest
        If Me._listCategory = ListCategory.Addresses Then
            Me.cmsAddresses.Show(Me.dgvAddressList, New Drawing.Point(e.X, e.Y))
        Else
            Me.cmsAddressGroups.Show(Me.dgvAddressList, New Drawing.Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' In admin mode the request opens the editor; otherwise it opens the read-only details dialog
    ''' for the entry.
    ''' </summary>
    Private Sub dgvAddressList_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvAddressList.ItemSelectionRequest
        Select Case _listCategory
            Case ListCategory.Addresses
                If Core.ApplicationSettings.IsAdminModeEnabled Then
                    EditAddress()
                Else
                    ShowAddressDetails()
                End If
            Case ListCategory.AddressGroups
                If Core.ApplicationSettings.IsAdminModeEnabled Then
                    EditAddressGroup()
                Else
                    ShowAddressGroupDetails()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Ignored outside admin mode; the Remove methods also check admin mode again themselves.
    ''' </summary>
    Private Sub dgvAddressList_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvAddressList.ItemDeletionRequest
        ' Remove
        If Core.ApplicationSettings.IsAdminModeEnabled Then
            Select Case _listCategory
                Case ListCategory.Addresses
                    RemoveAddress()
                Case ListCategory.AddressGroups
                    RemoveAddressGroup()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Wired with AddHandler and RemoveHandler instead of Handles so InitializeGrid can switch it
    ''' off during bulk row changes.
    ''' </summary>
    Private Sub dgvAddressList_SelectionChanged(sender As Object, e As EventArgs)
        RaiseEvent ItemChanged(Nothing)
    End Sub

    ''' <summary>
    ''' Filtering runs when the search box raises Executed; FilterGrid reads the box text directly
    ''' rather than taking it from the event.
    ''' </summary>
    Private Sub sbxFilter_Filter(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

    ''' <summary>
    ''' Controls are created here rather than in the constructor, so InitializeComponent must come
    ''' first: the options reference this control, and SetupUI sorts the grid by clmName. The
    ''' read-only banner is shown whenever admin mode is off.
    ''' </summary>
    Private Sub EmailAddressList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        Me.ShowReadOnlyInfo = Not Core.ApplicationSettings.IsAdminModeEnabled
        RegisterOptions()
        RegisterShortcuts()
        SetupUI()
    End Sub

#End Region

End Class
