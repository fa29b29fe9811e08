' Shows the default and mobile remark groups from two ID-keyed collections in one grid, and offers
' create, edit, delete, publish, client-restart and ID-copy actions on the selected rows. Data
' comes in through LoadDataAsync, which runs on a worker thread and calls grid helpers that each
' marshal themselves to the UI thread. Those helpers add or update one row per group, keyed by the
' group ID, and drop rows whose IDs are in neither collection. Each row keeps its group object in
' Tag and a hidden type value, and the action methods read these to choose the default or the
' mobile path. The selection is remembered before the grid is repopulated and restored afterwards,
' and every selection change raises ItemChanged, the event of the IChangeableOptions interface
' that also supplies CheckItem.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.Utils.UI.Forms

Friend Class RemarkGroupList
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Constructor"
    ''' <summary>
    ''' Receives the two collections that the grid mirrors, and passes the form title and icon
    ''' resources to the base class. The grid is not filled here; that happens in LoadDataAsync each
    ''' time the content is shown.
    ''' </summary>
    Public Sub New(ByVal remarkGroups As RemarkGroups, ByVal mobileRemarkGroups As MobileRemarkGroups)
        MyBase.New(My.Resources.RemarkGroupList_FormTitle, My.Resources.RemarkGroupsBig)

        _remarkGroups = remarkGroups
        _mobileRemarkGroups = mobileRemarkGroups
    End Sub
#End Region

#Region "Fields"
    ''' <summary>
    ''' The underlying remark group collection.
    ''' </summary>
    Private ReadOnly _remarkGroups As RemarkGroups

    ''' <summary>
    ''' The mobile counterpart of _remarkGroups. It is read by ID for mobile rows, and its keys
    ''' count as valid row IDs in RemoveUnnecessaryGridRows.
    ''' </summary>
    Private ReadOnly _mobileRemarkGroups As MobileRemarkGroups

    ''' <summary>
    ''' The remark groups that should be selected when the list is repopulated.
    ''' </summary>
    Private ReadOnly _remarkGroupsToSelect As New List(Of Guid)
#End Region

#Region "Options"
    ''' <summary>
    ''' Used as the IDs of the registered options, and matched against [option].ID in CheckItem to
    ''' decide whether each option is enabled.
    ''' </summary>
    Private Enum OptionKeys
        RemarkGroupCreate
        RemarkGroupEdit
        RemarkGroupDelete
        RemarkGroupRestartClients
        RemarkGroupPublishRemarks
        Help
        CopyRemarkGroupIdToClipboard
    End Enum

    ''' <summary>
    ''' Raised with Nothing on every selection change in the grid, including the change that
    ''' restores the selection after a reload.
    ''' </summary>
    Public Event ItemChanged(item As Object) Implements IChangeableOptions.ItemChanged

    ''' <summary>
    ''' Registers the options this list provides.
    ''' </summary>
    Private Sub RegisterOptions()
        ' The create option gets the admin-mode flag as its initial state, and CheckItem
        ' re-evaluates it. The item options all pass Me, which ties them to this list's CheckItem.
        OptionsManager.RegisterOption(OptionKeys.RemarkGroupCreate, New ContentOption(My.Resources.RemarkGroupList_Option_RemarkGroupCreate, My.Resources.Add, True, AddressOf AddRemarkGroup, Nothing, ApplicationSettings.IsAdminModeEnabled))
        OptionsManager.RegisterOption(OptionKeys.RemarkGroupEdit, New ItemOption(My.Resources.Common_Option_Edit, My.Resources.Edit, AddressOf EditRemarkGroup, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkGroupDelete, New ItemOption(My.Resources.Common_Option_Delete, My.Resources.Delete, AddressOf RemoveRemarkGroups, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkGroupRestartClients, New ItemOption(My.Resources.RemarkGroupList_Option_RestartRemarkGroupClients, My.Resources.LocationRestart, AddressOf RestartRemarkGroupClients, Me))
        ' Publish goes through a lambda so that the call uses the default isRetry value of False.
        ' Only the retry path inside PublishRemarkGroupRemarks passes True.
        OptionsManager.RegisterOption(OptionKeys.RemarkGroupPublishRemarks, New ItemOption(My.Resources.RemarkGroupList_Option_RemarkGroupPublishRemarks, My.Resources.NoteExport, Sub() PublishRemarkGroupRemarks(), Me))
        OptionsManager.RegisterOption(OptionKeys.CopyRemarkGroupIdToClipboard, New ItemOption(My.Resources.RemarkList_Option_CopyRemarkGroupIdToClipboard, My.Resources.Copy, AddressOf CopyRemarkGroupIdToClipboard, Me))

        ' The tutorial option is registered only when the setting is on at load time. Changing the
        ' setting later has no effect until the list is loaded again.
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
    End Sub

    ''' <summary>
    ''' Registers the shortcuts this list provides.
    ''' </summary>
    Private Sub RegisterShortcuts()
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddRemarkGroup))
        ' AddressOf binds to the sbxFilter instance that exists now, so this must run after
        ' InitializeComponent has created the control.
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, AddressOf sbxFilter.Focus))
    End Sub

    ''' <summary>
    ''' Decides whether each option is enabled from admin mode and the current selection. Example:
    ''' with two default-group rows selected in admin mode, Delete and Publish are enabled, while
    ''' Edit, Copy ID and Restart are disabled because they need exactly one row. Any ID not listed,
    ''' including Help if it reaches this method, is disabled.
    ''' </summary>
    Private Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        Select Case [option].ID
            Case OptionKeys.RemarkGroupCreate
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled

            Case OptionKeys.RemarkGroupEdit
                [option].Enabled = dgvRemarkGroupsList.SelectedRows.Count = 1

            Case OptionKeys.CopyRemarkGroupIdToClipboard
                [option].Enabled = dgvRemarkGroupsList.SelectedRows.Count = 1

            Case OptionKeys.RemarkGroupDelete
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRemarkGroupsList.SelectedRows.Count > 0

            Case OptionKeys.RemarkGroupPublishRemarks
                [option].Enabled = dgvRemarkGroupsList.SelectedRows.Count > 0

            Case OptionKeys.RemarkGroupRestartClients
                ' Restart requires one selected row whose hidden type is a default remark group,
                ' so it stays disabled for a mobile group. AndAlso stops before SelectedRows(0) is
                ' read when the count is not 1.
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRemarkGroupsList.SelectedRows.Count = 1 AndAlso IsRemarkGroupRow(dgvRemarkGroupsList.SelectedRows(0))

            Case Else
                [option].Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' First asks which kind of group to create, then hands off to the matching dialog. Each of
    ''' those methods checks admin mode again, because they can also be reached from other entry
    ''' points.
    ''' </summary>
    Private Sub AddRemarkGroup()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim typeSelector As New frmRemarkGroupTypeSelector
            If typeSelector.ShowDialog(ParentForm) = DialogResult.OK Then
                Select Case typeSelector.GroupType
                    ' Written fully qualified because the private RemarkGroupType enum declared in
                    ' this class hides the Core enum of the same name. The Core enum uses the
                    ' members Default and Mobile.
                    Case Global.PRIRADEX.aws.Admin.Core.RemarkGroupType.[Default]
                        AddDefaultRemarkGroup()
                    Case Global.PRIRADEX.aws.Admin.Core.RemarkGroupType.Mobile
                        AddMobileRemarkGroup()
                    Case Else
                        Throw New NotImplementedException
                End Select
            End If
            typeSelector.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' After the dialog is confirmed, the new group is handed to ContentContainer, and a row is
    ''' built from the same object. Clearing the selection first leaves the new row as the only
    ''' selected one, and RestoreGridSort then moves it into its sorted position.
    ''' </summary>
    Private Sub AddDefaultRemarkGroup()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim frm As New frmRemarkGroup
            If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                ContentContainer.AddRemarkGroup(frm.RemarkGroup)
                dgvRemarkGroupsList.ClearSelection()
                Dim row = CreateRemarkGroupRow(frm.RemarkGroup)
                dgvRemarkGroupsList.AddRow(frm.RemarkGroup.ID, row)
                row.Selected = True
                dgvRemarkGroupsList.RestoreGridSort()
            End If
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as AddDefaultRemarkGroup, but uses the mobile dialog and the mobile
    ''' container call.
    ''' </summary>
    Private Sub AddMobileRemarkGroup()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim frm As New frmMobileRemarkGroup
            If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                ContentContainer.AddMobileRemarkGroup(frm.RemarkGroup)
                dgvRemarkGroupsList.ClearSelection()
                Dim row = CreateRemarkGroupRow(frm.RemarkGroup)
                dgvRemarkGroupsList.AddRow(frm.RemarkGroup.ID, row)
                row.Selected = True
                dgvRemarkGroupsList.RestoreGridSort()
            End If
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Reads the ID and the hidden type value of the single selected row, then dispatches to the
    ''' default or mobile editor. The type cell is always written by EditRemarkGroupRow, so the two
    ''' enum cases cover every row this class creates.
    ''' </summary>
    Private Sub EditRemarkGroup()
        If dgvRemarkGroupsList.SelectedRows.Count = 1 Then
            Dim row = dgvRemarkGroupsList.SelectedRows(0)
            Dim selectedId = CType(row.Cells(clmID.Name).Value, Guid)
            Dim groupType = CType(row.Cells(clmRemarkGroupTypeValue.Index).Value, RemarkGroupType)
            Select Case groupType
                Case RemarkGroupType.RemarkGroup
                    EditDefaultRemarkGroup(selectedId)
                Case RemarkGroupType.MobileRemarkGroup
                    EditMobileRemarkGroup(selectedId)
                Case Else
                    Throw New NotImplementedException(groupType.ToString)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The dialog receives the stored group looked up by ID. On OK, the returned group replaces the
    ''' collection entry and the collection is persisted before the container is notified. The row
    ''' is then updated in place, and the grid is re-sorted because the name may have changed.
    ''' </summary>
    Private Sub EditDefaultRemarkGroup(selectedId As Guid)
        Dim frm As New frmRemarkGroup(_remarkGroups(selectedId))
        If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            _remarkGroups(selectedId) = frm.RemarkGroup
            _remarkGroups.Store()
            ContentContainer.EditRemarkGroup(_remarkGroups(selectedId))
            ' Assumes the row that was selected when editing began is still SelectedRows(0) after
            ' the modal dialog closes.
            EditRemarkGroupRow(dgvRemarkGroupsList.SelectedRows(0), frm.RemarkGroup)
            dgvRemarkGroupsList.RestoreGridSort()
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The mobile counterpart of EditDefaultRemarkGroup, with the same order: replace the entry,
    ''' store, notify the container, update the row, re-sort.
    ''' </summary>
    Private Sub EditMobileRemarkGroup(selectedId As Guid)
        Dim frm As New frmMobileRemarkGroup(_mobileRemarkGroups(selectedId))
        If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            _mobileRemarkGroups(selectedId) = frm.RemarkGroup
            _mobileRemarkGroups.Store()
            ContentContainer.EditMobileRemarkGroup(_mobileRemarkGroups(selectedId))
            EditRemarkGroupRow(dgvRemarkGroupsList.SelectedRows(0), frm.RemarkGroup)
            dgvRemarkGroupsList.RestoreGridSort()
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Deletion has three paths. A single mobile group gets its own dialog, which also supplies a
    ''' RemoveLocally flag. A single default group gets a confirmation that shows its name. Several
    ''' rows get a confirmation that shows the count. The actual deletion is done by
    ''' frmRemarkGroupsDeletion. Any exception is logged and shown, and is not rethrown.
    ''' </summary>
    Private Sub RemoveRemarkGroups()
        If ApplicationSettings.IsAdminModeEnabled Then
            Try
                ' Delete a single remark group.
                If dgvRemarkGroupsList.SelectedRows.Count > 0 Then
                    If dgvRemarkGroupsList.SelectedRows.Count = 1 Then

                        ' The type value is read through the class-qualified name so that the
                        ' nested enum is used and not the Core one.
                        If CType(dgvRemarkGroupsList.SelectedRows(0).Cells(clmRemarkGroupTypeValue.Index).Value, RemarkGroupList.RemarkGroupType) = RemarkGroupType.MobileRemarkGroup Then
                            ' The row Tag holds the group object that EditRemarkGroupRow assigned,
                            ' so it can be cast directly without a lookup in the collection.
                            Dim mobileGroup = CType(dgvRemarkGroupsList.SelectedRows(0).Tag, Global.PRIRADEX.aws.Admin.Core.MobileRemarkGroup)
                            Dim removeDialog As New frmRemoveMobileRemarkGroup(mobileGroup.Name)
                            Dim removeDialogResult = removeDialog.ShowDialog()
                            If removeDialogResult = DialogResult.OK Then
                                Dim deletion As New frmRemarkGroupsDeletion(ContentContainer, mobileGroup, removeDialog.RemoveLocally)
                                deletion.ShowDialog()
                                deletion.Dispose()
                            End If
                            removeDialog.Dispose()
                        Else
                            ' Query whether to delete a single entry.
                            Dim messageTextBuilder As New System.Text.StringBuilder
                            messageTextBuilder.Append(My.Resources.RemarkList_DeleteRemarkGroup_MessageBoxDeleteBodyInto).Append(Environment.NewLine).Append(Environment.NewLine)
                            ' The selected row's Name cell is formatted into the resource text.
                            messageTextBuilder.AppendFormat(My.Resources.RemarkList_DeleteRemarkGroup_MessageBoxDeleteBodyOutro, dgvRemarkGroupsList.SelectedRows(0).Cells(clmName.Name).Value.ToString)
                            Dim frm As New frmEntryConfirmation(messageTextBuilder.ToString, Nothing, Nothing, Nothing, Nothing)
                            If frm.ShowDialog = DialogResult.OK Then
                                ' Open delete progress.
                                Dim deletion As New frmRemarkGroupsDeletion(ContentContainer, CType(dgvRemarkGroupsList.SelectedRows(0).Tag, Global.PRIRADEX.aws.Admin.Core.RemarkGroup))
                                deletion.ShowDialog()
                                deletion.Dispose()
                            End If
                            frm.Dispose()
                        End If
                    Else
                        ' Query whether to delete multiple entries.
                        Dim messageTextBuilder As New System.Text.StringBuilder
                        messageTextBuilder.Append(My.Resources.RemarkGroupsList_DeleteRemarkGroups_MessageBoxDeleteBodyPluralInto).Append(Environment.NewLine).Append(Environment.NewLine)
                        ' The count of selected rows is formatted into the plural text. Example:
                        ' with three rows selected, the value passed in is "3".
                        messageTextBuilder.AppendFormat(My.Resources.RemarkGroupsList_DeleteRemarkGroups_MessageBoxDeleteBodyPluralOutro, dgvRemarkGroupsList.SelectedRows.Count.ToString)
                        Dim frm As New frmEntryConfirmation(messageTextBuilder.ToString, Nothing, Nothing, Nothing, Nothing)
                        If frm.ShowDialog = DialogResult.OK Then
                            ' The selection handler collapses any multi-selection that includes a
                            ' mobile group down to one row. A multi-row selection that reaches
                            ' this point therefore holds only default groups, and any other type
                            ' throws.
                            Dim selectedGroups As New List(Of RemarkGroup)
                            For Each gridRow As DataGridViewRow In dgvRemarkGroupsList.SelectedRows
                                Dim id = CType(gridRow.Cells(clmID.Index).Value, Guid)
                                Dim groupType = CType(gridRow.Cells(clmRemarkGroupTypeValue.Index).Value, RemarkGroupType)
                                Select Case groupType
                                    Case RemarkGroupType.RemarkGroup
                                        selectedGroups.Add(_remarkGroups(id))
                                    Case Else
                                        Throw New NotImplementedException(groupType.ToString)
                                End Select
                            Next
                            Dim deletion As New frmRemarkGroupsDeletion(ContentContainer, selectedGroups)
                            deletion.ShowDialog()
                            deletion.Dispose()
                        End If
                        frm.Dispose()
                    End If
                End If
            Catch ex As Exception
                Logger.Instance.Log(ex, "E4F0")
                ErrorDialog.ShowError(Me.ParentForm, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Requires every selected group to have at least one endpoint before the restart dialog opens.
    ''' If even one group has none, only an information box is shown. IDs are looked up in
    ''' _remarkGroups alone, which matches CheckItem allowing restart only for a default-group row.
    ''' </summary>
    Private Sub RestartRemarkGroupClients()
        If dgvRemarkGroupsList.SelectedRows.Count > 0 Then
            Dim selectedGroups As New List(Of RemarkGroup)
            For Each gridRow As DataGridViewRow In dgvRemarkGroupsList.SelectedRows
                Dim id = CType(gridRow.Cells(clmID.Index).Value, Guid)
                selectedGroups.Add(_remarkGroups(id))
            Next

            ' TrueForAll returns True on an empty list, but the outer count check guarantees at
            ' least one group here.
            If selectedGroups.TrueForAll(Function(g) g.Endpoints.Count > 0) Then
                Dim restartDialog As New frmRestartClients(selectedGroups)
                restartDialog.ShowDialog()
            Else
                MessageBox.Show(Me.ParentForm, My.Resources.RemarkGroupList_MessageBoxNoPublishPathBody, My.Resources.RemarkGroupList_MessageBoxNoPublishPathCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the selected rows into default and mobile lists using the hidden type value, runs the
    ''' prerequisite checker, and publishes only when that check returns an empty result. A
    ''' non-empty result is shown instead. When the checker leaves the result as Nothing, nothing
    ''' more happens.
    ''' </summary>
    Private Sub PublishRemarkGroupRemarks(Optional isRetry As Boolean = False)
        If dgvRemarkGroupsList.SelectedRows.Count > 0 Then
            ' First collect all remark groups.
            Dim selectedGroups As New List(Of RemarkGroup)
            Dim selectedMobileGroups As New List(Of MobileRemarkGroup)
            For Each gridRow As DataGridViewRow In dgvRemarkGroupsList.SelectedRows
                Dim groupType = CType(gridRow.Cells(clmRemarkGroupTypeValue.Name).Value, RemarkGroupType)
                Dim id = CType(gridRow.Cells(clmID.Name).Value, Guid)
                Select Case groupType
                    Case RemarkGroupType.RemarkGroup
                        Dim defaultGroup = _remarkGroups(id)
                        selectedGroups.Add(defaultGroup)
                    Case RemarkGroupType.MobileRemarkGroup
                        Dim mobileGroup = _mobileRemarkGroups(id)
                        selectedMobileGroups.Add(mobileGroup)
                    Case Else
                        Throw New NotImplementedException(groupType.ToString)
                End Select
            Next
            ' Then publish them.
            If selectedGroups.Count > 0 OrElse selectedMobileGroups.Count > 0 Then
                Dim prerequisiteChecker As New frmPrerequisiteChecker(selectedGroups, selectedMobileGroups)
                prerequisiteChecker.ShowDialog(ParentForm)
                If prerequisiteChecker.PrerequisiteCheckResult IsNot Nothing Then
                    If prerequisiteChecker.PrerequisiteCheckResult.IsEmpty Then
                        ' Open publish progress.
                        Dim publishDialog As New frmPublish(selectedGroups, selectedMobileGroups) With {.ShowReloadedMessage = isRetry}
                        publishDialog.ShowDialog(ParentForm)
                        ' On Retry, the method is queued again with isRetry True, so the new
                        ' publish dialog shows its reloaded message. BeginInvoke lets the current
                        ' dialog call finish unwinding first, and Return skips the refresh on this
                        ' pass.
                        If publishDialog.DialogResult = DialogResult.Retry Then
                            Me.BeginInvoke(New Action(Of Boolean)(AddressOf PublishRemarkGroupRemarks), True)
                            Return
                        Else
                            ' The list is refreshed only when the container does not already have
                            ' a refresh pending, which avoids reloading twice.
                            If Not ContentContainer.IsRefreshPending Then
                                ' Refresh list after publish.
                                ContentRefreshing()
                            End If
                        End If
                    Else
                        Dim failedPrerequisiteChecks As New frmPrerequisiteCheckResultView(prerequisiteChecker.PrerequisiteCheckResult)
                        failedPrerequisiteChecks.ShowDialog(ParentForm)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the Guid in its default hyphenated text form. Nothing happens unless exactly one row
    ''' is selected.
    ''' </summary>
    Private Sub CopyRemarkGroupIdToClipboard()
        If dgvRemarkGroupsList.SelectedRows.Count = 1 Then
            Dim selectedId = CType(dgvRemarkGroupsList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
            Clipboard.SetText(selectedId.ToString)
        End If
    End Sub
#End Region

#Region "UI logic"
    ''' <summary>
    ''' Restores the saved column settings, sorted by their Order value. It can be called from any
    ''' thread because it marshals itself onto the UI thread.
    ''' </summary>
    Private Sub RestoreGridSettings()
        If InvokeRequired Then
            Invoke(New Action(AddressOf RestoreGridSettings))
        Else
            dgvRemarkGroupsList.RestoreColumnSettings(My.Settings.RemarkGroupColumnSettings.OrderBy(Function(c) c.Order))
        End If
    End Sub

    ''' <summary>
    ''' A row is found by the group ID. An existing row is updated in place, so it keeps its
    ''' position and selection state, and a new row is created only for an ID the grid has not seen
    ''' yet.
    ''' </summary>
    Private Sub AddOrUpdateMobileRemarkGroupRow(mobileRemarkGroup As MobileRemarkGroup)
        If InvokeRequired Then
            Invoke(New Action(Of MobileRemarkGroup)(AddressOf AddOrUpdateMobileRemarkGroupRow), mobileRemarkGroup)
        Else
            If Not dgvRemarkGroupsList.ContainsRowIdentifier(mobileRemarkGroup.ID) Then
                dgvRemarkGroupsList.AddRow(mobileRemarkGroup.ID, CreateRemarkGroupRow(mobileRemarkGroup))
            Else
                EditRemarkGroupRow(dgvRemarkGroupsList.GetRow(mobileRemarkGroup.ID), mobileRemarkGroup)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The default-group counterpart of AddOrUpdateMobileRemarkGroupRow, and it marshals to the UI
    ''' thread in the same way.
    ''' </summary>
    Private Sub AddOrUpdateRemarkGroupRow(remarkGroup As RemarkGroup)
        If InvokeRequired Then
            Invoke(New Action(Of RemarkGroup)(AddressOf AddOrUpdateRemarkGroupRow), remarkGroup)
        Else
            If Not dgvRemarkGroupsList.ContainsRowIdentifier(remarkGroup.ID) Then
                dgvRemarkGroupsList.AddRow(remarkGroup.ID, CreateRemarkGroupRow(remarkGroup))
            Else
                EditRemarkGroupRow(dgvRemarkGroupsList.GetRow(remarkGroup.ID), remarkGroup)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes grid rows whose ID is in neither collection. Example: if the grid rows are A, B and
    ''' C and the collections hold A and C, only B is removed. ToList takes a copy of the difference
    ''' first, so the loop does not enumerate identifiers while rows are being removed.
    ''' </summary>
    Private Sub RemoveUnnecessaryGridRows()
        If InvokeRequired Then
            Invoke(New Action(AddressOf RemoveUnnecessaryGridRows))
        Else
            Dim remarkGroupIds As New List(Of Guid)
            remarkGroupIds.AddRange(_remarkGroups.Keys)
            remarkGroupIds.AddRange(_mobileRemarkGroups.Keys)
            For Each id As Guid In dgvRemarkGroupsList.RowIdentifier.Except(remarkGroupIds).ToList
                dgvRemarkGroupsList.RemoveRow(id)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Saves the selected IDs only when nothing is pending already. If an earlier load failed
    ''' before RestoreRowSelection ran, that earlier selection is kept and restored instead.
    ''' </summary>
    Private Sub RememberGridSelection()
        If InvokeRequired Then
            Invoke(New Action(AddressOf RememberGridSelection))
        Else
            If Not _remarkGroupsToSelect.Any Then
                For Each row As DataGridViewRow In dgvRemarkGroupsList.SelectedRows
                    Dim selectedId = CType(row.Cells(clmID.Name).Value, Guid)
                    _remarkGroupsToSelect.Add(selectedId)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reselects each remembered ID that still has a row. IDs whose groups were removed are skipped
    ''' because TryGetRow returns Nothing for them. The list is cleared afterwards.
    ''' </summary>
    Private Sub RestoreRowSelection()
        If InvokeRequired Then
            Invoke(New Action(AddressOf RestoreRowSelection))
        Else
            Try
                dgvRemarkGroupsList.ClearSelection()
                If _remarkGroupsToSelect.Any Then
                    For Each selectedId As Guid In _remarkGroupsToSelect
                        Dim row = dgvRemarkGroupsList.TryGetRow(selectedId)
                        If row IsNot Nothing Then
                            row.Selected = True
                        End If
                    Next
                    _remarkGroupsToSelect.Clear()
                End If
            Finally
                ' Runs in Finally so that ItemChanged is raised at least once, even when nothing
                ' was remembered or a row lookup throws.
                dgvRemarkGroupsList_SelectionChanged(dgvRemarkGroupsList, EventArgs.Empty)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' CreateCells gives the row one cell per grid column, which EditRemarkGroupRow needs before it
    ''' can write by column index.
    ''' </summary>
    Private Function CreateRemarkGroupRow(remarkGroup As RemarkGroupBase) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvRemarkGroupsList)
        EditRemarkGroupRow(row, remarkGroup)
        Return row
    End Function

    ''' <summary>
    ''' Fills every cell of a row from a group and is shared by row creation and row updates.
    ''' Publish paths are joined with ", ". Example: a file endpoint with Path "A" and an FTP
    ''' endpoint with Target "B" give "A, B". A group with no endpoints shows the not-available
    ''' resource text, and an unknown endpoint type throws.
    ''' </summary>
    Private Function EditRemarkGroupRow(row As DataGridViewRow, remarkGroup As RemarkGroupBase) As DataGridViewRow
        ' Combine publish paths to one string.
        Dim publishPathBuilder As New System.Text.StringBuilder
        If remarkGroup.Endpoints.Count > 0 Then
            For Each endpoint In remarkGroup.Endpoints.Values
                If publishPathBuilder.Length > 0 Then
                    publishPathBuilder.Append(", ")
                End If

                ' This is ugly because append doesn't use the object's ToString method.
                Select Case True
                    Case TypeOf endpoint Is FileEndpoint
                        publishPathBuilder.Append(CType(endpoint, FileEndpoint).Path)

                    Case TypeOf endpoint Is FtpEndpoint
                        publishPathBuilder.Append(CType(endpoint, FtpEndpoint).Target)

                    Case TypeOf endpoint Is WebDavEndpoint
                        publishPathBuilder.Append(CType(endpoint, WebDavEndpoint).Target)

                    Case TypeOf endpoint Is FirebaseRealtimeDatabaseEndpoint
                        publishPathBuilder.Append(CType(endpoint, FirebaseRealtimeDatabaseEndpoint).Target)

                    Case TypeOf endpoint Is AzureBlobStorageEndpoint
                        publishPathBuilder.Append(CType(endpoint, AzureBlobStorageEndpoint).Content())

                    Case TypeOf endpoint Is MongoDbAtlasEndpoint
                        publishPathBuilder.Append(CType(endpoint, MongoDbAtlasEndpoint).Content())

                    Case Else
                        Throw New NotImplementedException
                End Select
            Next
        Else
            publishPathBuilder.Append(My.Resources.Common_NotAvailable)
        End If
        ' Set row cell values.
        row.Tag = remarkGroup
        row.Cells(clmID.Index).Value = remarkGroup.ID
        row.Cells(clmName.Index).Value = remarkGroup.Name
        ' The cell holds the StringBuilder object itself, not a string made from it.
        row.Cells(clmPublishPath.Index).Value = publishPathBuilder
        Dim publishStatusImage = remarkGroup.GetTypeImage
        row.Cells(clmPublishStatus.Index).Value = publishStatusImage.Icon
        row.Cells(clmPublishStatus.Index).ToolTipText = publishStatusImage.ToolTip
        ' The status column shows an icon with a tooltip, and this hidden column holds the
        ' matching numeric SortIndex for the same image.
        row.Cells(clmPublishStatusValue.Index).Value = publishStatusImage.SortIndex
        ' The hidden type value written here is what every action method and FilterGrid later use
        ' to tell default and mobile rows apart.
        If TypeOf remarkGroup Is RemarkGroup Then
            row.Cells(clmRemarkGroupTypeValue.Index).Value = RemarkGroupType.RemarkGroup
        ElseIf TypeOf remarkGroup Is MobileRemarkGroup Then
            row.Cells(clmRemarkGroupTypeValue.Index).Value = RemarkGroupType.MobileRemarkGroup
        Else
            Throw New NotImplementedException
        End If
        ' Applies the current filter text, so added or updated rows respect a search that is
        ' already active.
        row.Visible = remarkGroup.MatchesSearch(sbxFilter.Text)
        Return row
    End Function

    ''' <summary>
    ''' Detaches the selection handler while rows are rebuilt, so repopulating the grid does not
    ''' raise ItemChanged for every change. This must be paired with EndGridUpdate, because
    ''' AddHandler attaches the handler again on every call.
    ''' </summary>
    Private Sub BeginGridUpdate()
        If InvokeRequired Then
            Invoke(New Action(AddressOf BeginGridUpdate))
        Else
            RemoveGridSelectionHandler()
        End If
    End Sub

    ''' <summary>
    ''' Attaches the selection handler again after a rebuild. LoadDataAsync calls it before the
    ''' selection is restored, so restoring the selection raises ItemChanged again.
    ''' </summary>
    Private Sub EndGridUpdate()
        If InvokeRequired Then
            Invoke(New Action(AddressOf EndGridUpdate))
        Else
            AddGridSelectionHandler()
        End If
    End Sub

    Private Sub RemoveGridSelectionHandler()
        RemoveHandler dgvRemarkGroupsList.SelectionChanged, AddressOf dgvRemarkGroupsList_SelectionChanged
    End Sub

    Private Sub AddGridSelectionHandler()
        AddHandler dgvRemarkGroupsList.SelectionChanged, AddressOf dgvRemarkGroupsList_SelectionChanged
    End Sub

    ''' <summary>
    ''' Only stores column visibility and order but not width.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        dgvRemarkGroupsList.TransferColumnSettings(My.Settings.RemarkGroupColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "BB5C")
        End Try
    End Sub

    ''' <summary>
    ''' True only for default remark groups. Callers read SelectedRows(0), so they must make sure at
    ''' least one row is selected first.
    ''' </summary>
    Private Function IsRemarkGroupRow(row As DataGridViewRow) As Boolean
        Return CType(row.Cells(clmRemarkGroupTypeValue.Index).Value, RemarkGroupType) = RemarkGroupType.RemarkGroup
    End Function

    ''' <summary>
    ''' Shows or hides each row by asking the group currently stored under the row's ID, not the row
    ''' Tag, whether it matches the search text. DeselectWhenInvisible then clears hidden rows from
    ''' the selection, so the options act only on visible rows.
    ''' </summary>
    Private Sub FilterGrid()
        Dim searchText = sbxFilter.Text

        For Each row As DataGridViewRow In dgvRemarkGroupsList.Rows
            Select Case CType(row.Cells(clmRemarkGroupTypeValue.Index).Value, RemarkGroupType)
                Case RemarkGroupType.RemarkGroup
                    row.Visible = _remarkGroups(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(searchText)
                Case RemarkGroupType.MobileRemarkGroup
                    row.Visible = _mobileRemarkGroups(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(searchText)
            End Select

            row.DeselectWhenInvisible
        Next
    End Sub

    ''' <summary>
    ''' The value stored in the hidden type column. It is separate from the Core enum used when
    ''' creating a group, and its names are the ones all code inside this class resolves to.
    ''' </summary>
    Private Enum RemarkGroupType
        RemarkGroup
        MobileRemarkGroup
    End Enum
#End Region

#Region "Menu"
    ''' <summary>
    ''' Sets up the context menu from admin mode and the selection. Edit and Copy ID are shown for
    ''' any selection but enabled only for exactly one row. Remove and Restart follow the same admin
    ''' and selection rules as CheckItem, and the separator appears only when something is selected.
    ''' </summary>
    Private Sub cmsRemarkGroups_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsRemarkGroups.Opening
        tsmRemarkGroupsAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmRemarkGroupsEdit.Enabled = dgvRemarkGroupsList.SelectedRows.Count = 1
        tsmRemarkGroupsEdit.Visible = dgvRemarkGroupsList.SelectedRows.Count <> 0
        tsmRemarkGroupsRemove.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRemarkGroupsList.SelectedRows.Count > 0
        tsmRemarkGroupsRestart.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvRemarkGroupsList.SelectedRows.Count = 1 AndAlso IsRemarkGroupRow(dgvRemarkGroupsList.SelectedRows(0))
        tsmRemarkGroupsPublish.Visible = dgvRemarkGroupsList.SelectedRows.Count > 0
        tsmRemarkGroupsCopyId.Visible = dgvRemarkGroupsList.SelectedRows.Count > 0
        tsmRemarkGroupsCopyId.Enabled = dgvRemarkGroupsList.SelectedRows.Count = 1
        ToolStripSeparator1.Visible = dgvRemarkGroupsList.SelectedRows.Count > 0
    End Sub

    Private Sub tsmRemarkGroupsEdit_Click(sender As Object, e As EventArgs) Handles tsmRemarkGroupsEdit.Click
        EditRemarkGroup()
    End Sub

    Private Sub tsmRemarkGroupsRemove_Click(sender As Object, e As EventArgs) Handles tsmRemarkGroupsRemove.Click
        RemoveRemarkGroups()
    End Sub

    Private Sub tsmRemarkGroupsRestart_Click(sender As Object, e As EventArgs) Handles tsmRemarkGroupsRestart.Click
        RestartRemarkGroupClients()
    End Sub

    Private Sub tsmRemarkGroupsPublish_Click(sender As Object, e As EventArgs) Handles tsmRemarkGroupsPublish.Click
        PublishRemarkGroupRemarks()
    End Sub

    Private Sub tsmRemarkGroupsAdd_Click(sender As Object, e As EventArgs) Handles tsmRemarkGroupsAdd.Click
        AddRemarkGroup()
    End Sub

    Private Sub tsmRemarkGroupsCopyId_Click(sender As Object, e As EventArgs) Handles tsmRemarkGroupsCopyId.Click
        CopyRemarkGroupIdToClipboard()
    End Sub
#End Region

#Region "Adding"
    ''' <summary>
    ''' Creates a mobile group directly, without going through the type selector.
    ''' </summary>
    Private Sub tsmMobileRemarkGroupsAdd_Click(sender As Object, e As EventArgs)
        AddMobileRemarkGroup()
    End Sub
#End Region

#Region "Grid"
    ''' <summary>
    ''' Shows the context menu at the mouse position, given in the grid's coordinates.
    ''' </summary>
    Private Sub dgvRemarkGroupsList_ContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvRemarkGroupsList.ContextMenuRequest
        cmsRemarkGroups.Show(dgvRemarkGroupsList, New Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Builds a lookup key from the group type and ID. Example: a default group with ID g gives
    ''' "RemarkGroup_" followed by g as text. If SubContent has that key, the container opens its
    ''' "Remarks" sub-content; otherwise nothing happens.
    ''' </summary>
    Private Sub dgvRemarkGroupsList_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvRemarkGroupsList.ItemSelectionRequest
        Dim content As IContent = Nothing
        Dim remarkGroupKey As String
        If TypeOf e.Row.Tag Is RemarkGroup Then
            Dim item = CType(e.Row.Tag, RemarkGroup)
            remarkGroupKey = "RemarkGroup_" & item.ID.ToString
        ElseIf TypeOf e.Row.Tag Is MobileRemarkGroup Then
            Dim item = CType(e.Row.Tag, MobileRemarkGroup)
            remarkGroupKey = "MobileRemarkGroup_" & item.ID.ToString
        Else
            Throw New NotImplementedException
        End If

        If Not String.IsNullOrEmpty(remarkGroupKey) AndAlso SubContent.TryGetValue(remarkGroupKey, content) Then
            ContentContainer.ContentRequest(content.SubContent("Remarks").ID)
        End If
    End Sub

    ''' <summary>
    ''' The grid's delete request runs the same removal as the menu, but only in admin mode.
    ''' </summary>
    Private Sub dgvRemarkGroupList_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvRemarkGroupsList.ItemDeletionRequest
        If ApplicationSettings.IsAdminModeEnabled Then RemoveRemarkGroups()
    End Sub

    ''' <summary>
    ''' Ensures that only one mobile remark group at a time can be selected.
    ''' </summary>
    Private Sub dgvRemarkGroupsList_SelectionChanged(sender As Object, e As EventArgs)
        If dgvRemarkGroupsList.SelectedRows.Count > 1 Then
            ' All selected rows are inspected. If any is a mobile group, the
            ' selection collapses to SelectedRows(0). The ClearSelection and Selected calls
            ' re-enter this handler, but by then the count is at most one.
            If dgvRemarkGroupsList.SelectedRows.Cast(Of DataGridViewRow)().Any(Function(r) TypeOf r.Tag Is MobileRemarkGroup) Then
                Dim firstSelectedRow = dgvRemarkGroupsList.SelectedRows(0)
                dgvRemarkGroupsList.ClearSelection()
                firstSelectedRow.Selected = True
            End If
        End If

        ' Also runs for the nested calls caused by ClearSelection and Selected above, so a
        ' collapsed selection raises ItemChanged more than once.
        RaiseEvent ItemChanged(Nothing)
    End Sub

    Private Sub sbxFilter_Filter(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub
#End Region

#Region "startup"
    ''' <summary>
    ''' InitializeComponent runs here in the Load handler, so the controls exist only from this
    ''' point. Option and shortcut registration therefore has to come after it, because
    ''' RegisterShortcuts binds to sbxFilter.
    ''' </summary>
    Private Sub RemarkGroupList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled

        SetupUI()
        RegisterOptions()
        RegisterShortcuts()

    End Sub

    Private Sub SetupUI()
    End Sub
#End Region


#Region "Data loading"
    ''' <summary>
    ''' Every time the content is shown, a reload is started. LoadDataAsync ignores the request
    ''' while a load is already running.
    ''' </summary>
    Private Sub ContentShowing() Handles Me.Showing
        LoadDataAsync()
    End Sub

    ''' <summary>
    ''' LoadingMessage serves as the busy flag: a load starts only when it is Nothing, and it is
    ''' cleared when the load finishes or when the control has no handle. The worker checks
    ''' data-source health first, then rebuilds the grid in a fixed order: detach the handler,
    ''' remember the selection, remove stale rows, add or update every group, attach the handler.
    ''' Finally it posts the completion back to the UI thread.
    ''' </summary>
    Private Sub LoadDataAsync()
        If LoadingMessage Is Nothing Then
            RestoreGridSettings()

            LoadingMessage = My.Resources.Common_Message_Loading
            Task.Run(Sub()
                         Try
                             ' The worker pauses 100 milliseconds before it touches the data
                             ' source.
                             Threading.Thread.Sleep(100)

                             DataSource.Current.CheckHealth()

                             ' Without a handle, Invoke and BeginInvoke cannot be used, so the
                             ' grid is left alone and only the busy flag is cleared, which lets a
                             ' later showing start a new load.
                             If IsHandleCreated Then
                                 BeginGridUpdate()
                                 RememberGridSelection()

                                 RemoveUnnecessaryGridRows()
                                 For Each defaultGroup As RemarkGroup In _remarkGroups.Values
                                     AddOrUpdateRemarkGroupRow(defaultGroup)
                                 Next
                                 For Each mobileGroup As MobileRemarkGroup In _mobileRemarkGroups.Values
                                     AddOrUpdateMobileRemarkGroupRow(mobileGroup)
                                 Next

                                 EndGridUpdate()
                                 ' Nothing is wrapped in an array so that it reaches
                                 ' LoadDataAsyncCompleted as its single Exception argument, and
                                 ' not as an empty argument list.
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
    ''' Always clears the busy flag. On failure it logs the exception, shows it, and passes it to
    ''' the severity check, and the remembered selection is kept for the next load. On success it
    ''' restores the remembered selection.
    ''' </summary>
    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)
        LoadingMessage = Nothing
        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "392A")
            ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
        Else
            RestoreRowSelection()
        End If
    End Sub

    ''' <summary>
    ''' Saves the column settings before reloading, so the layout the user set survives the rebuild.
    ''' </summary>
    Private Sub ContentRefreshing() Handles Me.Refreshing
        SaveGridColumnSettings()
        ContentShowing()
    End Sub

    ''' <summary>
    ''' Saves the column layout when the content closes.
    ''' </summary>
    Private Sub ContentClosing() Handles Me.Closing
        SaveGridColumnSettings()
    End Sub
#End Region
End Class
