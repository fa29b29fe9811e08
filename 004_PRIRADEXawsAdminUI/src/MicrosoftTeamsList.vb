' Shows one content page that lists either Microsoft Teams channels or Teams groups in a single
' grid, chosen once by the ListCategory given to the constructor. On Load it creates the controls
' and registers the options and shortcuts for that category. On Showing it loads the matching
' collection on a background task, then updates the grid on the UI thread by matching row IDs to
' collection keys. Add, edit and remove go through modal dialogs: each updates the in-memory
' collection, calls Store, and then patches the affected grid rows. Every grid selection change
' raises ItemChanged, and the host uses it to ask CheckItem for fresh option states.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data

Partial Friend Class MicrosoftTeamsList
    Inherits UI.ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' Set once in the constructor. It decides which collection, options, shortcuts, context menu
    ''' and saved column settings this page uses for its whole life.
    ''' </summary>
    Private ReadOnly _listCategory As ListCategory
    ''' <summary>
    ''' Filled only on a channel page, by LoadTeamsChannels on the background task. It stays Nothing
    ''' on a group page, so channel-only methods must never run there.
    ''' </summary>
    Private _microsoftTeamsChannels As Core.MicrosoftTeamsChannels
    ''' <summary>
    ''' Filled only on a group page, by LoadTeamsGroups. It stays Nothing on a channel page.
    ''' </summary>
    Private _microsoftTeamsGroups As Core.MicrosoftTeamsGroups
    ''' <summary>
    ''' Row IDs selected before a grid update. RememberGridSelection fills it and
    ''' RestoreRowSelection reapplies and empties it, so selection survives rows being added,
    ''' removed or rewritten.
    ''' </summary>
    Private ReadOnly _itemsToSelect As New List(Of Guid)

    Public Enum ListCategory

        MicrosoftTeamsChannels

        MicrosoftTeamsGroups

    End Enum

#Region "Options"

    ''' <summary>
    ''' These keys are the IDs registered with OptionsManager and matched in CheckItem. Help has no
    ''' case of its own there, so CheckItem disables it like any other unlisted ID.
    ''' </summary>
    Private Enum OptionKeys

        TeamsChannelCreate

        TeamsChannelEdit

        TeamsChannelDelete

        TeamsChannelCopyId

        TeamsGroupCreate

        TeamsGroupEdit

        TeamsGroupDelete

        TeamsGroupCopyId

        Help

    End Enum

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Raised with Nothing as sender on every grid selection change and once more after each
    ''' selection restore.
    ''' </summary>
    Public Event ItemChanged(sender As Object) Implements IChangeableOptions.ItemChanged

#End Region

#Region "Init & Dispose"

    ''' <summary>
    ''' The title and icon must be passed to MyBase.New before any field is set, which is why the
    ''' two helpers are Shared and take the category as a parameter.
    ''' </summary>
    Public Sub New(listCategory As ListCategory)
        MyBase.New(GetCategoryTitle(listCategory), GetCategoryIcon(listCategory))

        _listCategory = listCategory
    End Sub

    Private Sub SetupUI()
        ' Sets the starting order by name. Later additions and edits call RestoreGridSort so new
        ' or renamed rows are placed by the current sort.
        dgvTeamsList.Sort(clmName, System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' Only the four options of the active category are registered. Create is a ContentOption given
    ''' the current admin flag. Edit, Delete and CopyId are ItemOptions bound to this page, so their
    ''' state comes from CheckItem and follows the selection.
    ''' </summary>
    Private Sub RegisterOptions()
        ' Register options specific to list type
        Select Case _listCategory
            Case ListCategory.MicrosoftTeamsChannels
                OptionsManager.RegisterOption(OptionKeys.TeamsChannelCreate, New ContentOption(My.Resources.MicrosoftTeamsList_Option_TeamsChannelCreate, My.Resources.MicrosoftTeamsAdd, True, AddressOf AddTeamsChannel, Nothing, ApplicationSettings.IsAdminModeEnabled))
                OptionsManager.RegisterOption(OptionKeys.TeamsChannelEdit, New ItemOption(My.Resources.MicrosoftTeamsList_Option_TeamsChannelEdit, My.Resources.MicrosoftTeamsEdit, AddressOf EditTeamsChannel, Me))
                OptionsManager.RegisterOption(OptionKeys.TeamsChannelDelete, New ItemOption(My.Resources.MicrosoftTeamsList_Option_TeamsChannelRemove, My.Resources.MicrosoftTeamsRemove, AddressOf RemoveTeamsChannel, Me))
                OptionsManager.RegisterOption(OptionKeys.TeamsChannelCopyId, New ItemOption(My.Resources.MicrosoftTeamsList_Option_TeamsChannelCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
            Case ListCategory.MicrosoftTeamsGroups
                OptionsManager.RegisterOption(OptionKeys.TeamsGroupCreate, New ContentOption(My.Resources.MicrosoftTeamsList_Option_TeamsGroupCreate, My.Resources.MicrosoftTeamsPackageAdd, True, AddressOf AddTeamsGroup, Nothing, ApplicationSettings.IsAdminModeEnabled))
                OptionsManager.RegisterOption(OptionKeys.TeamsGroupEdit, New ItemOption(My.Resources.MicrosoftTeamsList_Option_TeamsGroupEdit, My.Resources.MicrosoftTeamsPackageEdit, AddressOf EditTeamsGroup, Me))
                OptionsManager.RegisterOption(OptionKeys.TeamsGroupDelete, New ItemOption(My.Resources.MicrosoftTeamsList_Option_TeamsGroupRemove, My.Resources.MicrosoftTeamsPackageRemove, AddressOf RemoveTeamsGroup, Me))
                OptionsManager.RegisterOption(OptionKeys.TeamsGroupCopyId, New ItemOption(My.Resources.MicrosoftTeamsList_Option_TeamsGroupCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
        End Select

        'Register global options
        If My.Settings.ShowTutorial Then
            ' The tutorial option exists only while the ShowTutorial setting is on when the page
            ' loads.
            OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
        End If
    End Sub

    ''' <summary>
    ''' The New shortcut is bound to the add method of the active category, so it opens the channel
    ''' or the group dialog.
    ''' </summary>
    Private Sub RegisterShortcuts()
        ' Register new shortcut
        Select Case _listCategory
            Case ListCategory.MicrosoftTeamsChannels
                ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddTeamsChannel))
            Case ListCategory.MicrosoftTeamsGroups
                ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddTeamsGroup))
        End Select


        ' Register search shortcut
        Dim searchAction = Sub()
                               ' The Search shortcut only moves keyboard focus to the filter box.
                               ' Filtering itself runs when that box raises Executed.
                               sbxFilter.Focus()
                           End Sub
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, searchAction))
    End Sub

    ''' <summary>
    ''' Edit and CopyId need exactly one selected row, and Delete needs at least one. Every option
    ''' except CopyId also needs admin mode. Example: with 3 rows selected in admin mode, Delete is
    ''' enabled, and Edit and CopyId are disabled.
    ''' </summary>
    Public Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        Select Case [option].ID
            Case OptionKeys.TeamsChannelCreate, OptionKeys.TeamsGroupCreate
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled
            Case OptionKeys.TeamsChannelEdit
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count = 1
            Case OptionKeys.TeamsChannelDelete
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count > 0
            Case OptionKeys.TeamsGroupEdit
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count = 1
            Case OptionKeys.TeamsGroupDelete
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count > 0

            Case OptionKeys.TeamsChannelCopyId,
                OptionKeys.TeamsGroupCopyId
                [option].Enabled = (dgvTeamsList.SelectedRows.Count = 1)
            Case Else
                [option].Enabled = False
        End Select
    End Sub

    Private Shared Function GetCategoryTitle(listCategory As ListCategory) As String
        Select Case listCategory
            Case ListCategory.MicrosoftTeamsChannels
                Return My.Resources.MicrosoftTeamsList_FormTitle_Channels
            Case ListCategory.MicrosoftTeamsGroups
                Return My.Resources.MicrosoftTeamsList_FormTitle_Groups

            Case Else
                ' Reached only for a value outside the enum, because both defined categories
                ' return a resource title.
                Return "Empty"
        End Select
    End Function

    ''' <summary>
    ''' Every non-channel value gets the package list icon, including the groups category.
    ''' </summary>
    Private Shared Function GetCategoryIcon(listCategory As ListCategory) As Image
        Select Case listCategory

            Case ListCategory.MicrosoftTeamsChannels
                Return My.Resources.MicrosoftTeamsList
            Case Else
                Return My.Resources.MicrosoftTeamsPackageList
        End Select
    End Function

    ''' <summary>
    ''' Each row's ID is looked up in the loaded collection, and the item itself decides whether it
    ''' matches the filter text. This works because InitializeGrid removes any row whose ID is no
    ''' longer a key in the collection.
    ''' </summary>
    Private Sub FilterGrid()
        Dim filter = sbxFilter.Text

        If _listCategory = ListCategory.MicrosoftTeamsChannels Then
            For Each row As DataGridViewRow In dgvTeamsList.Rows

                row.Visible = _microsoftTeamsChannels(DirectCast(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(filter)

                ' Applied to every row, since Edit, Remove and CopyId all act on SelectedRows and
                ' should not pick up rows the filter has hidden.
                row.DeselectWhenInvisible()
            Next
        ElseIf _listCategory = ListCategory.MicrosoftTeamsGroups Then
            For Each row As DataGridViewRow In dgvTeamsList.Rows

                row.Visible = _microsoftTeamsGroups(DirectCast(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(filter)

                row.DeselectWhenInvisible()
            Next
        End If
    End Sub

#End Region

#Region "Init grid"

    Private Sub LoadTeamsChannels()
        ' Runs on the background task started by LoadDataAsync. It only swaps the collection
        ' reference; the grid is synced later by InitializeGrid on the UI thread.
        _microsoftTeamsChannels = Core.MicrosoftTeamsChannels.List
    End Sub

    Private Sub LoadTeamsGroups()
        _microsoftTeamsGroups = Core.MicrosoftTeamsGroups.List
    End Sub

#End Region

#Region "Toolstrip"

    ''' <summary>
    ''' The admin check is repeated here because this method is also reached from the New shortcut
    ''' and the context menu, not only from the option that CheckItem disables.
    ''' </summary>
    Private Sub AddTeamsChannel()
        If ApplicationSettings.IsAdminModeEnabled Then

            Dim microsoftTeamsChannelForm As New frmMicrosoftTeamsChannel

            If microsoftTeamsChannelForm.ShowDialog(ParentForm) = DialogResult.OK Then

                ' Add new entry
                _microsoftTeamsChannels.Add(microsoftTeamsChannelForm.TeamsChannel)
                ' The collection is stored before the row is added, so the grid shows the entry
                ' only after it has been saved.
                _microsoftTeamsChannels.Store()

                ' Add row for new entry
                dgvTeamsList.ClearSelection()
                ' The selection is cleared first so that afterwards only the new row is selected,
                ' and ItemChanged reflects that single row.
                Dim row = CreateTeamsChannelRow(microsoftTeamsChannelForm.TeamsChannel)
                ' Rows are keyed by the entry ID, which lets GetRow, TryGetRow, RemoveRow and
                ' ContainsRowIdentifier find this row later.
                dgvTeamsList.AddRow(microsoftTeamsChannelForm.TeamsChannel.ID, row)

                ' Select row
                row.Selected = True

                ' Restore sort
                dgvTeamsList.RestoreGridSort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as AddTeamsChannel, applied to the group collection and the group dialog.
    ''' </summary>
    Private Sub AddTeamsGroup()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim microsoftTeamsGroupForm As New frmMicrosoftTeamsGroup

            If microsoftTeamsGroupForm.ShowDialog(ParentForm) = DialogResult.OK Then

                ' Add new entry
                _microsoftTeamsGroups.Add(microsoftTeamsGroupForm.TeamsGroup)
                _microsoftTeamsGroups.Store()

                ' Add row for new entry
                dgvTeamsList.ClearSelection()
                Dim row = CreateTeamsGroupRow(microsoftTeamsGroupForm.TeamsGroup)
                dgvTeamsList.AddRow(microsoftTeamsGroupForm.TeamsGroup.ID, row)

                ' Select row
                row.Selected = True

                ' Restore sort
                dgvTeamsList.RestoreGridSort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The selected row's ID picks the stored channel to pass to the dialog. On OK the dialog's
    ''' result replaces the entry under the same key, the collection is stored, and the same grid
    ''' row is rewritten.
    ''' </summary>
    Private Sub EditTeamsChannel()
        If ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count = 1 Then

            Dim teamsChannelId = DirectCast(dgvTeamsList.SelectedRows(0).Cells(clmID.Name).Value, Guid)

            Dim microsoftTeamsChannelForm As New frmMicrosoftTeamsChannel(_microsoftTeamsChannels(teamsChannelId))

            If microsoftTeamsChannelForm.ShowDialog(ParentForm) = DialogResult.OK Then

                ' Edit entry
                _microsoftTeamsChannels(teamsChannelId) = microsoftTeamsChannelForm.TeamsChannel

                _microsoftTeamsChannels.Store()

                ' The row is rewritten from the collection value that was just stored, not from
                ' the dialog, so the grid shows exactly what was saved.
                EditTeamsChannelRow(dgvTeamsList.SelectedRows(0), _microsoftTeamsChannels(teamsChannelId))

                ' Restore sort
                dgvTeamsList.RestoreGridSort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors EditTeamsChannel for groups, with the same single-selection and admin preconditions.
    ''' </summary>
    Private Sub EditTeamsGroup()
        If ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count = 1 Then

            Dim teamsGroupId = DirectCast(dgvTeamsList.SelectedRows(0).Cells(clmID.Name).Value, Guid)

            Dim microsoftTeamsGroupForm As New frmMicrosoftTeamsGroup(_microsoftTeamsGroups(teamsGroupId))

            If microsoftTeamsGroupForm.ShowDialog(ParentForm) = DialogResult.OK Then

                ' Edit entry
                _microsoftTeamsGroups(teamsGroupId) = microsoftTeamsGroupForm.TeamsGroup

                _microsoftTeamsGroups.Store()

                EditTeamsGroupRow(dgvTeamsList.SelectedRows(0), _microsoftTeamsGroups(teamsGroupId))

                ' Restore sort
                dgvTeamsList.RestoreGridSort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' One confirmation covers all selected rows. Each channel is then checked separately, and
    ''' channels with references must also pass the reference editor. Store runs once after the
    ''' loop, whether or not every channel was removed.
    ''' </summary>
    Private Sub RemoveTeamsChannel()
        If ApplicationSettings.IsAdminModeEnabled = False Then Return
        If dgvTeamsList.SelectedRows.Count <= 0 Then Return

        ' Create name for confirmation dialog (Use name if available, otherwise use path)
        Dim firstSelectedRow = dgvTeamsList.SelectedRows(0)
        Dim rowName As String = firstSelectedRow.Cells(clmName.Name).Value.ToString
        ' The confirmation shows the selected row count and the first row's name, falling back to
        ' its content column when the name is empty.
        If String.IsNullOrEmpty(rowName) Then rowName = firstSelectedRow.Cells(clmContent.Name).Value.ToString

        Dim removeConfirmation = New frmEntryConfirmation(dgvTeamsList.SelectedRows.Count, rowName)

        ' Any dialog result other than Cancel goes ahead with removal.
        If removeConfirmation.ShowDialog <> DialogResult.Cancel Then

            For Each row As DataGridViewRow In dgvTeamsList.SelectedRows
                Dim teamsChannel = _microsoftTeamsChannels(DirectCast(row.Cells(clmID.Name).Value, Guid))

                ' Referencing groups are fetched first because each later lookup takes them as an
                ' argument.
                Dim referencingTeamsGroups = teamsChannel.GetReferencingMicrosoftTeamsGroups()

                Dim referencingRemarks = teamsChannel.GetReferencingRemarks(referencingTeamsGroups)
                Dim referencingRemovedRemarks = teamsChannel.GetReferencingRemovedRemarks(referencingTeamsGroups)
                Dim referencingArchivedRemarks = teamsChannel.GetReferencingArchivedRemarks(referencingTeamsGroups)
                Dim referencingRemarkTemplates = teamsChannel.GetReferencingRemarkTemplates(referencingTeamsGroups)
                ' A preview channel is enough on its own to require the reference editor, even
                ' with no references.
                Dim isPreviewChannel = teamsChannel.IsPreviewChannel()

                If (
                    referencingRemarks.Count > 0 OrElse
                    referencingRemovedRemarks.Count > 0 OrElse
                    referencingArchivedRemarks.Count > 0 OrElse
                    referencingTeamsGroups.Count > 0 OrElse
                    referencingRemarkTemplates.Count > 0 OrElse
                    isPreviewChannel) Then

                    ' References are grouped by kind for the editor. Nothing fills the fifth slot,
                    ' and the referencing groups go in the last slot.
                    Dim referenceEditor = New frmPoolEntryReferenceEditor(teamsChannel, referencingRemarks, referencingArchivedRemarks, referencingRemovedRemarks, Nothing, referencingRemarkTemplates, referencingTeamsGroups)
                    ' A channel is removed only when the editor returns OK. Otherwise the entry
                    ' and its row stay, and the loop moves on to the next row.
                    If referenceEditor.ShowDialog(Me) = DialogResult.OK Then
                        _microsoftTeamsChannels.Remove(teamsChannel.ID)
                        dgvTeamsList.RemoveRow(teamsChannel.ID)
                    End If
                Else
                    _microsoftTeamsChannels.Remove(teamsChannel.ID)
                    dgvTeamsList.RemoveRow(teamsChannel.ID)
                End If
            Next

            _microsoftTeamsChannels.Store()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as RemoveTeamsChannel, but groups are checked only for remark and template
    ''' references. There is no preview check and no group list for the editor.
    ''' </summary>
    Private Sub RemoveTeamsGroup()
        If ApplicationSettings.IsAdminModeEnabled = False Then Return
        If dgvTeamsList.SelectedRows.Count <= 0 Then Return

        ' Create name for confirmation dialog (Use name if available, otherwise use path)
        Dim firstSelectedRow = dgvTeamsList.SelectedRows(0)
        Dim rowName As String = firstSelectedRow.Cells(clmName.Name).Value.ToString
        If String.IsNullOrEmpty(rowName) Then rowName = firstSelectedRow.Cells(clmContent.Name).Value.ToString

        Dim removeConfirmation = New frmEntryConfirmation(dgvTeamsList.SelectedRows.Count, rowName)

        If removeConfirmation.ShowDialog <> DialogResult.Cancel Then

            For Each row As DataGridViewRow In dgvTeamsList.SelectedRows
                Dim teamsGroup = _microsoftTeamsGroups(DirectCast(row.Cells(clmID.Name).Value, Guid))

                Dim referencingRemarks = teamsGroup.GetReferencingRemarks()
                Dim referencingRemovedRemarks = teamsGroup.GetReferencingRemovedRemarks()
                Dim referencingArchivedRemarks = teamsGroup.GetReferencingArchivedRemarks()
                Dim referencingRemarkTemplates = teamsGroup.GetReferencingRemarkTemplates()

                If (
                    referencingRemarks.Count > 0 OrElse
                    referencingRemovedRemarks.Count > 0 OrElse
                    referencingArchivedRemarks.Count > 0 OrElse
                    referencingRemarkTemplates.Count > 0) Then

                    Dim referenceEditor = New frmPoolEntryReferenceEditor(teamsGroup, referencingRemarks, referencingArchivedRemarks, referencingRemovedRemarks, Nothing, referencingRemarkTemplates, Nothing)
                    If referenceEditor.ShowDialog(Me) = DialogResult.OK Then
                        _microsoftTeamsGroups.Remove(teamsGroup.ID)

                        dgvTeamsList.RemoveRow(teamsGroup.ID)
                    End If
                Else
                    _microsoftTeamsGroups.Remove(teamsGroup.ID)

                    dgvTeamsList.RemoveRow(teamsGroup.ID)
                End If
            Next

            _microsoftTeamsGroups.Store()
        End If
    End Sub

    ''' <summary>
    ''' Opens the read-only details view. ItemSelectionRequest uses it when admin mode is off.
    ''' </summary>
    Private Sub ShowTeamsChannelDetails()
        If dgvTeamsList.SelectedRows.Count <> 1 Then Return

        Dim teamsChannelId = DirectCast(dgvTeamsList.SelectedRows(0).Cells(clmID.Name).Value, Guid)

        Dim microsoftTeamsChannelForm As New frmMicrosoftTeamsChannelDetails(_microsoftTeamsChannels(teamsChannelId))

        microsoftTeamsChannelForm.ShowDialog(ParentForm)
    End Sub

    Private Sub ShowTeamsGroupDetails()
        If dgvTeamsList.SelectedRows.Count <> 1 Then Return

        Dim teamsGroupId = DirectCast(dgvTeamsList.SelectedRows(0).Cells(clmID.Name).Value, Guid)

        Dim microsoftTeamsGroupForm As New frmMicrosoftTeamsGroupDetails(_microsoftTeamsGroups(teamsGroupId))

        microsoftTeamsGroupForm.ShowDialog(ParentForm)
    End Sub

    ''' <summary>
    ''' Copies the ID in the default Guid string format. It does nothing unless exactly one row is
    ''' selected.
    ''' </summary>
    Private Sub CopyIdToClipboard()
        If (dgvTeamsList.SelectedRows.Count <> 1) Then Return
        Dim id = dgvTeamsList.SelectedRows(0).Cells(clmID.Name).Value
        Clipboard.SetText(DirectCast(id, Guid).ToString)
    End Sub

#End Region

#Region "Grid handling"

    ''' <summary>
    ''' Syncs the existing grid with the collection instead of rebuilding it. Example: rows A and B
    ''' with collection keys B and C: A is removed, B is rewritten, C is added. The selection
    ''' handler stays detached during these row changes so ItemChanged is not raised once per row.
    ''' </summary>
    Private Sub InitializeGrid()
        BeginGridUpdate()

        ' Remember current selection
        RememberGridSelection()

        Select Case _listCategory
            Case ListCategory.MicrosoftTeamsChannels

                ' Remove all deleted entries
                For Each key In dgvTeamsList.RowIdentifier.Except(_microsoftTeamsChannels.Keys).ToList
                    dgvTeamsList.RemoveRow(key)
                Next

                ' Add or update all other entries
                For Each microsoftTeamsChannel In _microsoftTeamsChannels.Values
                    If Not dgvTeamsList.ContainsRowIdentifier(microsoftTeamsChannel.ID) Then
                        dgvTeamsList.AddRow(microsoftTeamsChannel.ID, CreateTeamsChannelRow(microsoftTeamsChannel))
                    Else
                        EditTeamsChannelRow(dgvTeamsList.GetRow(microsoftTeamsChannel.ID), microsoftTeamsChannel)
                    End If
                Next

                ' The handler is reattached before the column layout and selection restore.
                ' RestoreRowSelection then sends one notification for the final state.
                EndGridUpdate()

                'Apply column order and ensure that type column is always first
                dgvTeamsList.RestoreColumnSettings(My.Settings.MicrosoftTeamsChannelColumnSettings.OrderBy(Function(c) c.Order))
                ' If the saved settings have no entry for the type column, it is moved to the
                ' first display position.
                If My.Settings.MicrosoftTeamsChannelColumnSettings.Any(Function(column) column.Name = NameOf(clmType)) = False Then clmType.DisplayIndex = 0
            Case ListCategory.MicrosoftTeamsGroups

                ' Remove all deleted entries
                For Each key In dgvTeamsList.RowIdentifier.Except(_microsoftTeamsGroups.Keys).ToList
                    dgvTeamsList.RemoveRow(key)
                Next

                For Each microsoftTeamsGroup In _microsoftTeamsGroups.Values
                    If Not dgvTeamsList.ContainsRowIdentifier(microsoftTeamsGroup.ID) Then
                        dgvTeamsList.AddRow(microsoftTeamsGroup.ID, CreateTeamsGroupRow(microsoftTeamsGroup))
                    Else
                        EditTeamsGroupRow(dgvTeamsList.GetRow(microsoftTeamsGroup.ID), microsoftTeamsGroup)
                    End If
                Next

                EndGridUpdate()

                'Apply column order and ensure that type column is always first
                dgvTeamsList.RestoreColumnSettings(My.Settings.MicrosoftTeamsGroupColumnSettings.OrderBy(Function(c) c.Order))
                ' Same column handling as for channels, using the settings stored for the group
                ' list.
                If My.Settings.MicrosoftTeamsGroupColumnSettings.Any(Function(column) column.Name = NameOf(clmType)) = False Then clmType.DisplayIndex = 0
        End Select

        ' Restore saved selection
        RestoreRowSelection()
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread. It leaves a pending list untouched, so IDs remembered earlier are
    ''' kept until RestoreRowSelection consumes them.
    ''' </summary>
    Private Sub RememberGridSelection()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf RememberGridSelection))
            Return
        End If

        If _itemsToSelect.Any Then Return

        For Each row As DataGridViewRow In dgvTeamsList.SelectedRows
            Dim id = DirectCast(row.Cells(clmID.Name).Value, Guid)
            _itemsToSelect.Add(id)
        Next
    End Sub

    ''' <summary>
    ''' Reselects remembered IDs that still have a row; IDs removed in the meantime return no row
    ''' and are skipped. The list is then emptied for the next update.
    ''' </summary>
    Private Sub RestoreRowSelection()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf RestoreRowSelection))
            Return
        End If

        Try
            dgvTeamsList.ClearSelection()
            If _itemsToSelect.Any Then

                For Each itemKey In _itemsToSelect

                    Dim row = dgvTeamsList.TryGetRow(itemKey)

                    If row IsNot Nothing Then row.Selected = True
                Next

                _itemsToSelect.Clear()
            End If

        Finally
            ' Notify that selection changed
            dgvTeamsList_SelectionChanged(dgvTeamsList, EventArgs.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' BeginGridUpdate and EndGridUpdate must be called in pairs. An extra AddHandler attaches the
    ''' handler again, so each selection change would raise ItemChanged more than once.
    ''' </summary>
    Private Sub BeginGridUpdate()
        RemoveGridSelectionHandler()
    End Sub

    Private Sub EndGridUpdate()
        AddGridSelectionHandler()
    End Sub

    Private Sub RemoveGridSelectionHandler()
        RemoveHandler dgvTeamsList.SelectionChanged, AddressOf dgvTeamsList_SelectionChanged
    End Sub

    Private Sub AddGridSelectionHandler()
        AddHandler dgvTeamsList.SelectionChanged, AddressOf dgvTeamsList_SelectionChanged
    End Sub

    ''' <summary>
    ''' CreateCells builds one cell per grid column, so the index-based assignments in
    ''' EditTeamsChannelRow have a cell to write to.
    ''' </summary>
    Private Function CreateTeamsChannelRow(teamsChannel As Core.MicrosoftTeamsChannel) As DataGridViewRow
        Dim row As New DataGridViewRow()
        row.CreateCells(dgvTeamsList)

        EditTeamsChannelRow(row, teamsChannel)
        Return row
    End Function

    ''' <summary>
    ''' Serves both new and existing rows. The type column shows the icon and tooltip, and the
    ''' hidden type value column receives the numeric SortIndex.
    ''' </summary>
    Private Function EditTeamsChannelRow(row As DataGridViewRow, teamsChannel As Core.MicrosoftTeamsChannel) As DataGridViewRow
        Dim iconContainer = teamsChannel.GetTypeImage()

        row.Cells(clmType.Index).Value = iconContainer.Icon
        row.Cells(clmType.Index).ToolTipText = iconContainer.ToolTip
        row.Cells(clmTypeValue.Index).Value = iconContainer.SortIndex

        row.Cells(clmID.Index).Value = teamsChannel.ID
        row.Cells(clmName.Index).Value = teamsChannel.Name
        row.Cells(clmContent.Index).Value = teamsChannel.GetContentString()
        row.Cells(clmLanguage.Index).Value = teamsChannel.GetLanguageString()
        row.Cells(clmTimezone.Index).Value = teamsChannel.GetTimezoneString()
        ' Line breaks in the description become spaces so the cell stays on one line.
        row.Cells(clmDescription.Index).Value = teamsChannel.Description.Replace(Environment.NewLine, " ")

        ' Hide row if filter doesn't match
        row.Visible = teamsChannel.MatchesSearch(sbxFilter.Text)

        Return row
    End Function

    Private Function CreateTeamsGroupRow(teamsGroup As Core.MicrosoftTeamsGroup) As DataGridViewRow
        Dim row As New DataGridViewRow()
        row.CreateCells(dgvTeamsList)

        EditTeamsGroupRow(row, teamsGroup)
        Return row
    End Function

    ''' <summary>
    ''' Same cell layout as channel rows, so both categories share one set of columns.
    ''' </summary>
    Private Function EditTeamsGroupRow(row As DataGridViewRow, teamsGroup As Core.MicrosoftTeamsGroup) As DataGridViewRow
        Dim iconContainer = teamsGroup.GetTypeImage()

        row.Cells(clmType.Index).Value = iconContainer.Icon
        row.Cells(clmType.Index).ToolTipText = iconContainer.ToolTip
        row.Cells(clmTypeValue.Index).Value = iconContainer.SortIndex

        row.Cells(clmID.Index).Value = teamsGroup.ID
        row.Cells(clmName.Index).Value = teamsGroup.Name
        ' The content column uses GetContentNames for groups, where channels use GetContentString.
        row.Cells(clmContent.Index).Value = teamsGroup.GetContentNames()
        row.Cells(clmLanguage.Index).Value = teamsGroup.GetLanguageString()
        row.Cells(clmTimezone.Index).Value = teamsGroup.GetTimezoneString()
        row.Cells(clmDescription.Index).Value = teamsGroup.Description.Replace(Environment.NewLine, " ")

        ' Hide row if filter doesn't match
        row.Visible = teamsGroup.MatchesSearch(sbxFilter.Text)

        Return row
    End Function

#End Region

#Region "ContentBase Event Handlers"

    Private Sub ContentShowing() Handles MyBase.Showing
        ' Refreshing also goes through here, so both showing and refreshing reload data through
        ' LoadDataAsync.
        LoadDataAsync()
    End Sub

    ''' <summary>
    ''' LoadingMessage works as a busy flag: while it is set, further calls return at once and no
    ''' second load starts. The task checks data source health, loads only the active category's
    ''' collection, and posts the result or the exception back to the UI thread.
    ''' </summary>
    Private Sub LoadDataAsync()
        If LoadingMessage IsNot Nothing Then Return
        LoadingMessage = My.Resources.Common_Message_Loading
        Task.Run(Sub()
                     Try
                         Threading.Thread.Sleep(100)
                         DataSource.Current.CheckHealth()

                         Select Case _listCategory
                             Case ListCategory.MicrosoftTeamsChannels
                                 LoadTeamsChannels()
                             Case ListCategory.MicrosoftTeamsGroups
                                 LoadTeamsGroups()
                         End Select

                         If Me.IsHandleCreated Then
                             ' The array holds one Nothing element, so the Action(Of Exception)
                             ' receives one Nothing argument rather than an empty argument list.
                             Me.BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), New Object() {Nothing})
                         Else
                             ' With no window handle there is nothing to post to, so only the busy
                             ' flag is cleared and the grid stays untouched.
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
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The busy flag is cleared first, so a later refresh can start even
    ''' after an error. On error the existing grid is left as it is.
    ''' </summary>
    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)

        LoadingMessage = Nothing

        If ex IsNot Nothing Then
            Core.Logger.Instance.Log(ex, "C873")

            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
        Else
            InitializeGrid()
        End If
    End Sub

    Private Sub ContentRefreshing() Handles MyBase.Refreshing
        ' The current column layout is saved first, so that RestoreColumnSettings in
        ' InitializeGrid reapplies it rather than an older saved layout.
        SaveGridColumnSettings()
        ContentShowing()
    End Sub

    Private Sub ContentClosing() Handles MyBase.Closing
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Copies the grid's column layout into the settings list of the active category. A failed save
    ''' is only logged, so closing and refreshing still continue.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        Select Case _listCategory
            Case ListCategory.MicrosoftTeamsChannels
                dgvTeamsList.TransferColumnSettings(My.Settings.MicrosoftTeamsChannelColumnSettings)
            Case ListCategory.MicrosoftTeamsGroups
                dgvTeamsList.TransferColumnSettings(My.Settings.MicrosoftTeamsGroupColumnSettings)
        End Select

        Try
            My.Settings.Save()
        Catch ex As Exception
            Core.Logger.Instance.Log(ex, "FEFE")
        End Try
    End Sub

#End Region

#Region "Control event handlers"

#Region "Context menu"

    ''' <summary>
    ''' Edit is shown whenever rows are selected but enabled only for one row in admin mode. Remove
    ''' is hidden outside admin mode. CopyId is shown for any selection but enabled only for one
    ''' row.
    ''' </summary>
    Private Sub cmsTeamsChannels_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsTeamsChannels.Opening
        tsmTeamsChannelAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmTeamsChannelEdit.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count = 1
        tsmTeamsChannelEdit.Visible = Not dgvTeamsList.SelectedRows.Count = 0
        tsmTeamsChannelRemove.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count > 0
        tsmTeamsChannelCopyId.Visible = dgvTeamsList.SelectedRows.Count > 0
        tsmTeamsChannelCopyId.Enabled = (dgvTeamsList.SelectedRows.Count = 1)
        ToolStripSeparator1.Visible = dgvTeamsList.SelectedRows.Count > 0
        ToolStripSeparator2.Visible = dgvTeamsList.SelectedRows.Count > 0
    End Sub

    Private Sub tsmTeamsChannelEdit_Click(sender As Object, e As EventArgs) Handles tsmTeamsChannelEdit.Click
        EditTeamsChannel()
    End Sub

    Private Sub tsmTeamsChannelRemove_Click(sender As Object, e As EventArgs) Handles tsmTeamsChannelRemove.Click
        RemoveTeamsChannel()
    End Sub

    Private Sub tsmTeamsChannelAdd_Click(sender As Object, e As EventArgs) Handles tsmTeamsChannelAdd.Click
        AddTeamsChannel()
    End Sub

    Private Sub tsmTeamsChannelCopyId_Click(sender As Object, e As EventArgs) Handles tsmTeamsChannelCopyId.Click
        CopyIdToClipboard()
    End Sub

    ''' <summary>
    ''' Same visibility and enabled rules as the channel menu, applied to the group menu items.
    ''' </summary>
    Private Sub cmsTeamsGroups_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsTeamsGroups.Opening
        tsmTeamsGroupAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmTeamsGroupEdit.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count = 1
        tsmTeamsGroupEdit.Visible = Not dgvTeamsList.SelectedRows.Count = 0
        tsmTeamsGroupRemove.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvTeamsList.SelectedRows.Count > 0
        tsmTeamsGroupCopyId.Visible = dgvTeamsList.SelectedRows.Count > 0
        tsmTeamsGroupCopyId.Enabled = dgvTeamsList.SelectedRows.Count = 1
        ToolStripSeparator3.Visible = dgvTeamsList.SelectedRows.Count > 0
        ToolStripSeparator4.Visible = dgvTeamsList.SelectedRows.Count > 0
    End Sub

    Private Sub tsmTeamsGroupEdit_Click(sender As Object, e As EventArgs) Handles tsmTeamsGroupEdit.Click
        EditTeamsGroup()
    End Sub

    Private Sub tsmTeamsGroupRemove_Click(sender As Object, e As EventArgs) Handles tsmTeamsGroupRemove.Click
        RemoveTeamsGroup()
    End Sub

    Private Sub tsmTeamsGroupAdd_Click(sender As Object, e As EventArgs) Handles tsmTeamsGroupAdd.Click
        AddTeamsGroup()
    End Sub

    Private Sub tsmTeamsGroupCopyId_Click(sender As Object, e As EventArgs) Handles tsmTeamsGroupCopyId.Click
        CopyIdToClipboard()
    End Sub

#End Region

    ''' <summary>
    ''' The menu matching the page category is shown at the request point, given relative to the
    ''' grid.
    ''' </summary>
    Private Sub dgvTeamsList_ContextMenuRequested(sender As Object, e As MouseEventArgs) Handles dgvTeamsList.ContextMenuRequest
        If _listCategory = ListCategory.MicrosoftTeamsChannels Then
            cmsTeamsChannels.Show(dgvTeamsList, New Point(e.X, e.Y))
        Else
            cmsTeamsGroups.Show(dgvTeamsList, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Admins get the edit dialog, while other users get the read-only details view for the same
    ''' row.
    ''' </summary>
    Private Sub dgvTeamsList_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvTeamsList.ItemSelectionRequest
        Select Case _listCategory
            Case ListCategory.MicrosoftTeamsChannels
                If ApplicationSettings.IsAdminModeEnabled Then
                    EditTeamsChannel()
                Else
                    ShowTeamsChannelDetails()
                End If
            Case ListCategory.MicrosoftTeamsGroups
                If ApplicationSettings.IsAdminModeEnabled Then
                    EditTeamsGroup()
                Else
                    ShowTeamsGroupDetails()
                End If
        End Select
    End Sub

    Private Sub dgvTeamsList_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvTeamsList.ItemDeletionRequest
        ' Returns early outside admin mode, before either remove method is called.
        If ApplicationSettings.IsAdminModeEnabled = False Then Return
        Select Case _listCategory
            Case ListCategory.MicrosoftTeamsChannels
                RemoveTeamsChannel()
            Case ListCategory.MicrosoftTeamsGroups
                RemoveTeamsGroup()
        End Select
    End Sub

    ''' <summary>
    ''' Not wired with Handles. It is attached and detached through AddGridSelectionHandler and
    ''' RemoveGridSelectionHandler, so grid updates can suppress it.
    ''' </summary>
    Private Sub dgvTeamsList_SelectionChanged(sender As Object, e As EventArgs)
        ' Notify that selection changed
        RaiseEvent ItemChanged(Nothing)
    End Sub

    Private Sub sbxFilter_Executed(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

#End Region

#Region "Form event handlers"

    ''' <summary>
    ''' The controls are created here rather than in the constructor, so no control may be used
    ''' before Load. Options, shortcuts and the initial sort are set up after that.
    ''' </summary>
    Private Sub MicrosoftTeamsList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeComponent()

        ' Set UI as read only info if user is not admin
        MyBase.ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled

        RegisterOptions()

        RegisterShortcuts()

        SetupUI()
    End Sub

#End Region

End Class
