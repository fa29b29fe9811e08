Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' The remarks of one desktop group in one category (all, pending, active, done, removed,
''' archived): construction, loading, options, the command-line hand-off and the grid and menu
''' handlers.
''' </summary>
Partial Friend Class RemarkList
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Constructor"

    ''' <summary>
    ''' Takes the group and the category once. The base title comes from GetTitle, and the list of
    ''' ids to reselect starts empty. AddRemark, AddRemarkFromTemplate, EditRemark and the paste
    ''' worker add the ids of remarks they create, edit or paste to that list.
    ''' </summary>
    Public Sub New(remarkGroup As RemarkGroup, listCategory As ListCategory)
        MyBase.New(GetTitle(listCategory), My.Resources.RemarkGroupBig)
        _remarkGroup = remarkGroup
        _listCategory = listCategory
        _remarksToSelect = New List(Of Guid)
    End Sub

    ''' <summary>
    ''' Only Pending, Active, Done, Removed and Archived have their own title. ListCategory.All and
    ''' any other value fall to the Case Else branch and get the "all" title.
    ''' </summary>
    Private Shared Function GetTitle(listCategory As ListCategory) As String
        Select Case listCategory
            Case ListCategory.Pending : Return My.Resources.RemarkList_FormTitle_Pending
            Case ListCategory.Active : Return My.Resources.RemarkList_FormTitle_Active
            Case ListCategory.Done : Return My.Resources.RemarkList_FormTitle_Done
            Case ListCategory.Removed : Return My.Resources.RemarkList_FormTitle_Removed
            Case ListCategory.Archived : Return My.Resources.RemarkList_FormTitle_Archived
            Case Else : Return My.Resources.RemarkList_FormTitle_All
        End Select
    End Function

#End Region

#Region "Data"

    ''' <summary>
    ''' Lets the command code hand the group to the remark copy and convert calls. It returns the
    ''' same object as _remarkGroup.
    ''' </summary>
    Private ReadOnly Property RemarkGroup As RemarkGroup
        Get
            Return _remarkGroup
        End Get
    End Property

    ''' <summary>
    ''' The group's collection that this category lists: the removed or archived remarks, else the
    ''' group's remarks.
    ''' </summary>
    Private ReadOnly Property CurrentRemarkList As RemarksCollection
        Get
            ' Pending, Active, Done and All all share the group's Remarks collection and differ
            ' only through IsRemarkValidForCategory. Removed and Archived read their own
            ' collections. Commands that Store or Remove through this property therefore act on
            ' the collection shown here.
            Select Case _listCategory
                Case ListCategory.Removed : Return _remarkGroup.RemovedRemarks
                Case ListCategory.Archived : Return _remarkGroup.ArchivedRemarks
                Case Else : Return _remarkGroup.Remarks
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The remarks of CurrentRemarkList that belong to this category.
    ''' </summary>
    Private ReadOnly Property FilteredRemarksList As Dictionary(Of Guid, Remark)
        Get
            ' Builds a new dictionary on every access. LoadDataAsync takes it once as a snapshot
            ' before switching to the UI thread, and later changes to the collection do not alter
            ' that snapshot.
            Return CurrentRemarkList.Where(Function(r) IsRemarkValidForCategory(r.Value)).ToDictionary(Function(r) r.Key, Function(r) r.Value)
        End Get
    End Property

    ''' <summary>
    ''' Ids that are no longer in CurrentRemarkList are skipped. Because TryCast yields Nothing for
    ''' a value that is not a T, such a remark is added as a Nothing entry rather than skipped.
    ''' </summary>
    Private Function GetSelectedItems(Of T As Class)() As List(Of T)
        Dim items As New List(Of T)
        For Each row As DataGridViewRow In dgvRemarks.SelectedRows
            Dim remarkId = DirectCast(row.Cells(clmID.Index).Value, Guid)
            If CurrentRemarkList.ContainsKey(remarkId) Then items.Add(TryCast(CurrentRemarkList(remarkId), T))
        Next
        Return items
    End Function

    ''' <summary>
    ''' Sets the loading message from any thread.
    ''' </summary>
    Private Sub SetLoadingMessage(message As String)
        ' Invoke blocks until the UI thread has set the message. A worker that calls this
        ' therefore goes on to BeginTransaction only after the busy flag is visible to every other
        ' worker's polling loop.
        If InvokeRequired Then
            Invoke(New Action(Of String)(AddressOf SetLoadingMessage), message)
        Else
            LoadingMessage = message
        End If
    End Sub

    ''' <summary>
    ''' Runs work off the UI thread.
    ''' </summary>
    Private ReadOnly Property BackgroundThread As Action(Of Action)
        Get
            ' Each call starts a fresh Task.Run with the given work and returns at once, without
            ' waiting for it.
            Return Sub(work) Task.Run(work)
        End Get
    End Property

    ''' <summary>
    ''' Shows the work about to start in the view's loading panel, not in a box to be confirmed
    ''' after the list's own confirmation; there is nothing to release afterwards.
    ''' </summary>
    Private Function ShowWarningDialog(title As String, message As String, Optional field As String = Nothing) As IDisposable
        ' With a field the text gets the suffix " (field)". For example, the message "Saving" with
        ' field "Name" shows "Saving (Name)". Setting LoadingMessage also marks the view busy, so
        ' LoadDataAsync and the workers' wait loops hold off until it is cleared.
        LoadingMessage = If(field Is Nothing, message, $"{message} ({field})")
        Return Nothing
    End Function

    Private ReadOnly Property stWarning As String = My.Resources.Common_ProductName
    Private ReadOnly Property stRemarkGroup As String
        Get
            ' Read on every access, so a rename of the group shows up in the next text that uses
            ' it.
            Return _remarkGroup.Name
        End Get
    End Property
    Private ReadOnly Property stRestoreRemarksFromArchive As String = My.Resources.Common_Message_ProcessingData
    Private ReadOnly Property stDeleteRemarksFromArchive As String = My.Resources.Common_Message_ProcessingData
    Private ReadOnly Property stDeleteRemarksTotallyFromArchive As String = My.Resources.Common_Message_ProcessingData
    Private ReadOnly Property stDeleteRemarksPermanently As String = My.Resources.Common_Message_ProcessingData

#End Region

#Region "Options"

    Private Sub RegisterOptions()
        ' Read once here, so the admin flag passed to the create options is the state at load
        ' time.
        Dim admin = ApplicationSettings.IsAdminModeEnabled
        ' Removed and Archived lists get Restore instead of the create, edit, resolve, enable,
        ' change-date, cut, paste and archive options. Delete, copy, preview and the remaining
        ' options are registered for every category.
        Dim isActiveList = _listCategory <> ListCategory.Removed AndAlso _listCategory <> ListCategory.Archived

        ' Publish wraps the call in a lambda so that PublishRemarks runs with isRetry left at
        ' False.
        OptionsManager.RegisterOption(OptionKeys.RemarkPublish, New ContentOption(My.Resources.RemarkList_Option_RemarkPublish, My.Resources.NoteExport, True, Sub() PublishRemarks(), Nothing, True))
        If isActiveList Then
            OptionsManager.RegisterOption(OptionKeys.RemarkCreate, New ContentOption(My.Resources.RemarkList_Option_RemarkCreate, My.Resources.Add, True, AddressOf AddRemark, Nothing, admin))
            OptionsManager.RegisterOption(OptionKeys.RemarkCreateFromTemplate, New ContentOption(My.Resources.RemarkList_Option_RemarkCreateFromTemplate, My.Resources.RemarkTemplateSmall, True, Sub() AddRemarkFromTemplate(), Nothing, admin))
            OptionsManager.RegisterOption(OptionKeys.RemarkEdit, New ItemOption(My.Resources.RemarkList_Option_RemarkEdit, My.Resources.Edit, AddressOf EditRemark, Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkResolve, New ItemOption(My.Resources.RemarkList_Option_RemarkResolve, My.Resources.TickGreen, AddressOf ResolveRemark, Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkEnabled, New ItemOption(My.Resources.RemarkList_Option_RemarkEnabled, My.Resources.RemarkActive, AddressOf ToggleRemarkStatus, Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkChangeDate, New ItemOption(My.Resources.RemarkList_Option_RemarkChangeDate, My.Resources.Clock, AddressOf ShiftRemarkStartTime, Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkMove, New ItemOption(My.Resources.Common_Option_Cut, My.Resources.Cut, AddressOf MoveRemarks, Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkPaste, New ItemOption(My.Resources.Common_Option_Paste, My.Resources.Paste, AddressOf PasteItems, Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkArchive, New ItemOption(My.Resources.RemarkList_Option_RemarkArchive, My.Resources.Box, AddressOf ArchiveRemarks, Me))
        Else
            OptionsManager.RegisterOption(OptionKeys.RemarkRestore, New ItemOption(My.Resources.Common_Option_Restore, My.Resources.Refresh, AddressOf RestoreRemarks, Me))
        End If
        OptionsManager.RegisterOption(OptionKeys.RemarkDelete, New ItemOption(My.Resources.RemarkList_Option_RemarkDelete, My.Resources.Delete, AddressOf RemoveRemarks, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkCopy, New ItemOption(My.Resources.Common_Option_Copy, My.Resources.Copy, AddressOf CopyRemarks, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkPreview, New ItemOption(My.Resources.Common_Option_Preview, My.Resources.PreviewSilentHint, AddressOf RemarkPreview, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkRefreshImpact, New ItemOption(My.Resources.RemarkList_Option_RefreshImpact, My.Resources.RemarkImpact, AddressOf RefreshImpact, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkNotifyExternalRecipients, New ItemOption(My.Resources.Common_Option_NotifyExternalRecipients, My.Resources.EmailExport, Sub() NotifyExternalRecipients(), Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkTemplateCreation, New ItemOption(My.Resources.Common_Option_TemplateCreation, My.Resources.RemarkTemplate, AddressOf CreateTemplateFromRemark, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkXmlTemplateExport, New ItemOption(My.Resources.Common_Option_Export, My.Resources.RemarkTemplatesExport, AddressOf CreateAndExportRemarkXmlTemplate, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkExcelExport, New ContentOption(My.Resources.RemarkList_Option_RemarkExcelExport, My.Resources.NoteExport, True, AddressOf RemarkExcelExport, Nothing, True))

        ' The tutorial help option exists only while the ShowTutorial user setting is on.
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
    End Sub

    Private Sub RegisterShortcuts()
        ' The New shortcut follows the same admin and category rule as the create options in
        ' RegisterOptions.
        If ApplicationSettings.IsAdminModeEnabled AndAlso _listCategory <> ListCategory.Removed AndAlso _listCategory <> ListCategory.Archived Then
            ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddRemark))
        End If
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, Sub() sbxFilter.Focus()))
        ' Refresh goes through ContentRefreshing, which saves the column layout before reloading.
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Refresh, AddressOf ContentRefreshing))
    End Sub

    ''' <summary>
    ''' Changing options need admin mode; edit, resolve, change date, preview and template
    ''' creation need exactly one remark, the others any selection.
    ''' </summary>
    Private Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        Dim admin = ApplicationSettings.IsAdminModeEnabled
        Dim count = dgvRemarks.SelectedRows.Count
        ' Any key not listed, such as publish, create or Excel export, falls to the Case Else
        ' branch and is always enabled.
        Select Case CType([option].ID, OptionKeys)
            Case OptionKeys.RemarkEdit, OptionKeys.RemarkResolve, OptionKeys.RemarkChangeDate
                [option].Enabled = admin AndAlso count = 1
            Case OptionKeys.RemarkPreview, OptionKeys.RemarkTemplateCreation, OptionKeys.RemarkXmlTemplateExport
                [option].Enabled = count = 1
            Case OptionKeys.RemarkEnabled, OptionKeys.RemarkDelete, OptionKeys.RemarkMove, OptionKeys.RemarkArchive, OptionKeys.RemarkRestore
                [option].Enabled = admin AndAlso count > 0
            Case OptionKeys.RemarkCopy, OptionKeys.RemarkRefreshImpact, OptionKeys.RemarkNotifyExternalRecipients
                [option].Enabled = count > 0
            Case OptionKeys.RemarkPaste
                ' Unlike the context menu's Paste item, this option is not enabled by a template
                ' on the clipboard. It also needs admin mode and at least one clipboard item.
                [option].Enabled = admin AndAlso (ContentContainer.Clipboard.Context = ClipboardContext.Remarks OrElse
                                                  ContentContainer.Clipboard.Context = ClipboardContext.MobileRemarks) AndAlso
                                                  ContentContainer.Clipboard.Items.Count > 0
            Case Else
                [option].Enabled = True
        End Select
    End Sub

#End Region

#Region "Actions"

    ''' <summary>
    ''' A new remark of a type the user chooses, in the remark editor.
    ''' </summary>
    Private Sub AddRemark()
        ' Set only after the editor closes. If the type selector is cancelled, the Finally block
        ' still refreshes the list but does not publish.
        Dim requestPublishing As Boolean = False
        Try
            Dim typeSelector As New frmRemarkTypeSelector
            If typeSelector.ShowDialog(ParentForm) <> DialogResult.OK Then Return
            ' A new remark is created in this list's group with no extra edit options, unlike
            ' AddRemarkFromTemplate, which passes IsCreatingFromTemplate.
            Dim frm As New frmRemark(_remarkGroup, typeSelector.RemarkType, RemarkEditOptions.None)
            frm.ShowDialog(ParentForm)
            If frm.DialogResult = DialogResult.OK Then _remarksToSelect.Add(frm.Remark.Id)
            requestPublishing = frm.PublishRequested
        Finally
            If Not ContentContainer.IsRefreshPending Then ContentRefreshing()
            If requestPublishing Then PublishRemarks(False)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the prerequisites of this group and publishes it.
    ''' </summary>
    Private Sub PublishRemarks(Optional isRetry As Boolean = False)
        ' Only this one desktop group is checked, and an empty list is passed for the mobile
        ' groups.
        Dim prerequisiteChecker As New frmPrerequisiteChecker(New List(Of RemarkGroup) From {_remarkGroup}, New List(Of MobileRemarkGroup))
        prerequisiteChecker.ShowDialog(ParentForm)
        ' A Nothing result ends the call without publishing and without a refresh.
        If prerequisiteChecker.PrerequisiteCheckResult Is Nothing Then Return

        ' An empty result means no prerequisite failed, so publishing may go ahead. Otherwise only
        ' the failed checks are shown, and neither a publish nor a refresh happens.
        If prerequisiteChecker.PrerequisiteCheckResult.IsEmpty Then
            Dim publishDialog As New frmPublish(New List(Of RemarkGroup) From {_remarkGroup}, New List(Of MobileRemarkGroup)) With {.ShowReloadedMessage = isRetry}
            publishDialog.ShowDialog(ParentForm)
            ' On Retry the call returns without a refresh. It is queued again with isRetry True,
            ' so the new publish dialog shows its reloaded message and the retried call refreshes
            ' the list itself.
            If publishDialog.DialogResult = DialogResult.Retry Then
                BeginInvoke(New Action(Of Boolean)(AddressOf PublishRemarks), True)
                Return
            End If
            If Not ContentContainer.IsRefreshPending Then ContentRefreshing()
        Else
            Dim failedPrerequisiteChecks As New frmPrerequisiteCheckResultView(prerequisiteChecker.PrerequisiteCheckResult)
            failedPrerequisiteChecks.ShowDialog(ParentForm)
        End If
    End Sub

    Protected Overrides Sub PasteItems()
        ' Keyboard paste, menu paste and the Paste option all come here, so non-admin users can
        ' never paste.
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        ' A template clipboard takes the template path. Every other context goes to PasteRemarks,
        ' which itself accepts only remark and mobile remark contexts and refuses the Removed and
        ' Archived lists.
        If ContentContainer.Clipboard.Context = ClipboardContext.RemarkTemplateListEntity Then
            PasteRemarkTemplate()
        Else
            PasteRemarks()
        End If
    End Sub

    ''' <summary>
    ''' Remarks and mobile remarks from another list, or one template, may be dropped here.
    ''' </summary>
    Protected Overrides Function AcceptsDragAndDropContent(source As IContent, content As ClipboardContext) As Boolean
        ' A drop from this same list is refused, as is any drop while not in admin mode or onto a
        ' Removed or Archived list.
        If Not ApplicationSettings.IsAdminModeEnabled OrElse source Is Me OrElse
           _listCategory = ListCategory.Removed OrElse _listCategory = ListCategory.Archived Then Return False

        Select Case content
            Case ClipboardContext.Remarks, ClipboardContext.MobileRemarks
                Return True
            Case ClipboardContext.RemarkTemplateListEntity
                ' A template is accepted only when it is the single item on the clipboard and its
                ' value really is a RemarkTemplate.
                Return ContentContainer.Clipboard.Items.Count = 1 AndAlso TypeOf ContentContainer.Clipboard.Items(0).Value Is RemarkTemplate
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' In FullUI mode the command-line interface hands its action on to the list of its group.
    ''' </summary>
    Private Sub ProcessCommandLineAction()
        Dim actionParameter As CommandLineActionParameter = CommandLineInterface.Instance.ActionParameter
        ' Each list checks the parameter after every load, but only the list whose group id
        ' matches acts on it. The parameter is also skipped once it is marked processed.
        If actionParameter Is Nothing OrElse actionParameter.Processed OrElse Not actionParameter.RemarkGroupId.Equals(_remarkGroup.ID) Then Return

        ' Marked first: the actions end with a refresh, whose completion must not act again.
        actionParameter.Processed = True

        Select Case actionParameter.ActionType
            Case CommandLineActionParameterType.CreateRemark
                Dim create = DirectCast(actionParameter, CreateRemarkActionParameter)
                ' Passes the template and start time, so AddRemarkFromTemplate skips its own
                ' template and start-time dialogs. It still shows the type-mismatch dialog when
                ' the template has no Remark.
                AddRemarkFromTemplate(create.RemarkTemplate, create.StartTime,
                                      create.RequiresConfirmationIfActiveRemarkWithSameExternalIdExists,
                                      create.RequiresConfirmationIfActiveRemarkWithSameOriginExists)
            Case CommandLineActionParameterType.DisableRemarks
                SelectRemarks(DirectCast(actionParameter, DisableRemarksActionParameter).RemarkIds)
                ' The command line has disabled and stored them already; a toggle would enable them again.
                If dgvRemarks.SelectedRows.Count > 0 AndAlso GetSelectedItems(Of Remark)().All(Function(r) r.Enabled) Then ToggleRemarkStatus()
            Case CommandLineActionParameterType.ResolveRemarks
                ' Resolving runs only if SelectRemarks found that one id in the grid, leaving
                ' exactly one row selected.
                SelectRemarks({DirectCast(actionParameter, ResolveRemarksActionParameter).RemarkId})
                If dgvRemarks.SelectedRows.Count = 1 Then ResolveRemark()
            Case CommandLineActionParameterType.ArchiveRemark
                SelectRemarks(DirectCast(actionParameter, ArchiveRemarksActionParameter).RemarkIds)
                ' ArchiveRemarks still shows its confirmation, so the archive happens only if the
                ' user confirms it.
                If dgvRemarks.SelectedRows.Count > 0 Then ArchiveRemarks()
            Case CommandLineActionParameterType.Publish
                PublishRemarks()
        End Select
        ' Cleared only now: the editor shows Save and publish while the action is set.
        CommandLineInterface.Instance.ActionParameter = Nothing
    End Sub

#End Region

#Region "Loading"

    Private Sub RemarkList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        ' Non-admin users see the read-only notice; the admin-only commands check the same setting
        ' again when they run.
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        RegisterOptions()
        RegisterShortcuts()
    End Sub

    Private Sub ContentShowing() Handles Me.Showing
        ' Every show and every refresh reloads the grid through LoadDataAsync.
        LoadDataAsync()
    End Sub

    Private Sub LoadDataAsync()
        ' LoadingMessage doubles as the busy flag.
        If LoadingMessage IsNot Nothing Then Return
        ' The grid layout is restored before the busy flag is set, on the UI thread.
        RestoreGridSettings()
        LoadingMessage = My.Resources.Common_Message_Loading

        Task.Run(Sub()
                     Try
                         ' The health check runs first. If it throws, no grid update starts and
                         ' the exception is passed to LoadDataAsyncCompleted.
                         DataSource.Current.CheckHealth()
                         ' Without a window handle Invoke and BeginInvoke cannot be used. The flag
                         ' is then cleared directly; otherwise later loads would return at once
                         ' and the command workers would wait forever.
                         If IsHandleCreated Then
                             Dim remarks = FilteredRemarksList
                             BeginGridUpdate()
                             RememberGridSelection()
                             ' Invoke waits until all rows are updated on the UI thread before the
                             ' sort is restored. Rows already in the grid are updated in place,
                             ' and only new ids are added. For example, with remarks A and B shown
                             ' and a snapshot of B and C, A's row is removed, B's is edited and
                             ' C's is added.
                             Invoke(Sub()
                                        RemoveUnnecessaryGridRows()
                                        For Each remark In remarks.Values
                                            Dim row = dgvRemarks.TryGetRow(remark.Id)
                                            If row Is Nothing Then
                                                dgvRemarks.AddRow(remark.Id, CreateRemarkRow(remark))
                                            Else
                                                EditRemarkRow(row, remark)
                                            End If
                                        Next
                                    End Sub)
                             RestoreGridSort()
                             EndGridUpdate()
                             ' Queued rather than invoked, so the completion runs after this
                             ' worker has finished its grid calls.
                             BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), New Object() {Nothing})
                         Else
                             LoadingMessage = Nothing
                         End If
                     Catch ex As Exception
                         If IsHandleCreated Then
                             ' This passes the exception itself as the argument list, while the
                             ' success path wraps Nothing in an object array.
                             BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), ex)
                         Else
                             LoadingMessage = Nothing
                         End If
                     End Try
                 End Sub)
    End Sub

    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)
        ' Clearing the message first releases any archive, remove or paste worker waiting in its
        ' 500 ms polling loop.
        LoadingMessage = Nothing
        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "5B2E")
            ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
        Else
            ' Selection and the row count are restored only after a successful load. The
            ' command-line action also runs only then, so it sees the freshly loaded rows.
            RestoreRowSelection()
            UpdateRowCount()
            ProcessCommandLineAction()
        End If
    End Sub

    ''' <summary>
    ''' The column layout is saved before reloading, because loading applies it again.
    ''' </summary>
    Private Sub ContentRefreshing() Handles Me.Refreshing
        ' If a load is already running, LoadDataAsync returns early, but the column layout has
        ' still been saved.
        SaveGridColumnSettings()
        ContentShowing()
    End Sub

    Private Sub ContentClosing() Handles Me.Closing
        SaveGridColumnSettings()
    End Sub

    Private Sub UpdateRowCount()
        ' Counts only visible rows, so rows hidden by the search filter are left out.
        lblRowCount.Text = dgvRemarks.GetVisibleRowCount().ToString
    End Sub

    Private Sub FilterGrid()
        For Each row As DataGridViewRow In dgvRemarks.Rows
            Dim remarkId = DirectCast(row.Cells(clmID.Index).Value, Guid)
            ' A row whose remark is no longer in the collection keeps its current visibility; only
            ' rows with a known remark are matched against the search text.
            If CurrentRemarkList.ContainsKey(remarkId) Then row.Visible = CurrentRemarkList(remarkId).MatchesSearch(sbxFilter.Text)
            row.DeselectWhenInvisible
        Next
        UpdateRowCount()
    End Sub

#End Region

#Region "Grid"

    Private Sub dgvRemarks_SelectionChanged(sender As Object, e As EventArgs)
        ' Subscribers get the remark only for a single selection, the same rule CopyRemarks and
        ' MoveRemarks follow, and Nothing for none, several or an unknown id.
        If dgvRemarks.SelectedRows.Count = 1 Then
            Dim remarkId = DirectCast(dgvRemarks.SelectedRows(0).Cells(clmID.Index).Value, Guid)
            RaiseEvent ItemChanged(If(CurrentRemarkList.ContainsKey(remarkId), CurrentRemarkList(remarkId), Nothing))
        Else
            RaiseEvent ItemChanged(Nothing)
        End If
    End Sub

    Private Sub dgvRemarks_ContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvRemarks.ContextMenuRequest
        cmsRemarks.Show(dgvRemarks, New Point(e.X, e.Y))
    End Sub

    Private Sub dgvRemarks_HeaderContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvRemarks.HeaderContextMenuRequest
        cmsColumns.Show(dgvRemarks, New Point(e.X, e.Y))
    End Sub

    Private Sub dgvRemarks_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvRemarks.ItemSelectionRequest
        ' Double-click or Enter edits only where editing is allowed. Read-only users and Removed
        ' or Archived lists get the preview instead.
        If ApplicationSettings.IsAdminModeEnabled AndAlso _listCategory <> ListCategory.Removed AndAlso _listCategory <> ListCategory.Archived Then
            EditRemark()
        Else
            RemarkPreview()
        End If
    End Sub

    Private Sub dgvRemarks_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvRemarks.ItemDeletionRequest
        ' Only admins can delete; RemoveRemarks then reads Shift to choose between a permanent
        ' delete and a move to Removed.
        If ApplicationSettings.IsAdminModeEnabled Then RemoveRemarks()
    End Sub

    ''' <summary>
    ''' Ctrl+C copies, Ctrl+X cuts and Ctrl+V pastes remarks.
    ''' </summary>
    Private Sub dgvRemarks_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvRemarks.KeyDown
        Select Case e.KeyData
            Case Keys.Control Or Keys.C
                ' Copy is not gated by admin mode here; CopyRemarks itself refuses the Removed
                ' list.
                CopyRemarks()
            Case Keys.Control Or Keys.X
                If ApplicationSettings.IsAdminModeEnabled Then MoveRemarks()
            Case Keys.Control Or Keys.V
                PasteItems()
            Case Else
                ' Returning before e.Handled is set leaves every other key to the grid's own
                ' handling.
                Return
        End Select
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Dates are shown in the local short format.
    ''' </summary>
    Private Sub dgvRemarks_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvRemarks.CellFormatting
        If TypeOf e.Value Is Date Then
            Dim value = DirectCast(e.Value, Date)
            ' Date.MinValue marks a missing date and shows the not-available text. Other dates use
            ' the "g" format, the current culture's short date followed by its short time.
            e.Value = If(value = Date.MinValue, My.Resources.Common_NotAvailable, value.ToString("g"))
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub dgvRemarks_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvRemarks.CellMouseDown
        ' Every press clears the flag. Scroll and Resize set it again, so a press that turns into
        ' scrolling or resizing does not start a drag.
        _gridScroll = False
        ' A right click selects the row under the mouse first, unless it is part of the selection.
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 AndAlso Not dgvRemarks.Rows(e.RowIndex).Selected Then
            dgvRemarks.ClearSelection()
            dgvRemarks.Rows(e.RowIndex).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving a row with the left button held drags the selected remarks (as a cut) to the
    ''' navigation.
    ''' </summary>
    Private Sub dgvRemarks_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRemarks.CellMouseLeave
        If Not _gridScroll AndAlso MouseButtons = MouseButtons.Left AndAlso ModifierKeys = Keys.None AndAlso
           dgvRemarks.SelectedRows.Count > 0 AndAlso e.RowIndex >= 0 AndAlso ApplicationSettings.IsAdminModeEnabled AndAlso
           _listCategory <> ListCategory.Removed AndAlso _listCategory <> ListCategory.Archived Then
            ' MoveRemarks first puts the selection on the content clipboard as a cut. The drop
            ' target takes the remarks from there, because the data object carries only an empty
            ' string under its format name.
            MoveRemarks()
            dgvRemarks.DoDragDrop(New DataObject("PRIRADEX.aws.remarkListEntry", String.Empty), DragDropEffects.Move Or DragDropEffects.Copy)
        End If
    End Sub

    Private Sub dgvRemarks_Resize(sender As Object, e As EventArgs) Handles dgvRemarks.Resize
        _gridScroll = True
    End Sub

    Private Sub dgvRemarks_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvRemarks.Scroll
        _gridScroll = True
    End Sub

    Private Sub sbxFilter_Executed(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

#End Region

#Region "Menus"

    ''' <summary>
    ''' Each column item carries its column's visibility.
    ''' </summary>
    Private Function GetColumnMenuItems() As Dictionary(Of ToolStripMenuItem, DataGridViewColumn)
        ' Builds a new dictionary on each call. Lookups still work because the keys are the same
        ' designer menu items each time, compared by reference.
        Return New Dictionary(Of ToolStripMenuItem, DataGridViewColumn) From {
            {tsmColumnType, clmTypeImage}, {tsmColumnStartTime, clmStartTime}, {tsmColumnEndTime, clmEndTime},
            {tsmColumnPresentationType, clmPresentationType}, {tsmColumnStatus, clmStatus},
            {tsmColumnCreationDate, clmCreationDate}, {tsmColumnModificationDate, clmModificationDate},
            {tsmColumnTimeSpecification, clmTimeSpecification}, {tsmColumnCreatedBy, clmCreatedBy},
            {tsmColumnModifiedBy, clmModifiedBy}, {tsmColumnNotice, clmNotice}, {tsmColumnApplications, clmApplications},
            {tsmColumnImpact, clmImpact}, {tsmColumnMessage, clmMessage}, {tsmColumnExternalId, clmExternalId},
            {tsmColumnOrigin, clmOrigin}, {tsmColumnTags, clmTags}, {tsmColumnContentType, clmContentType}
        }
    End Function

    Private Sub cmsColumns_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsColumns.Opening
        For Each item In GetColumnMenuItems()
            ' The check marks are re-read from the columns every time the menu opens, so they also
            ' reflect layout changes made elsewhere.
            item.Key.Checked = item.Value.Visible
        Next
    End Sub

    Private Sub cmsColumns_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmsColumns.ItemClicked
        Dim column As DataGridViewColumn = Nothing
        Dim item = TryCast(e.ClickedItem, ToolStripMenuItem)
        If item IsNot Nothing AndAlso GetColumnMenuItems().TryGetValue(item, column) Then
            ' Only clicks on a mapped column item toggle anything, and each toggle saves the
            ' column layout straight away.
            column.Visible = Not column.Visible
            SaveGridColumnSettings()
        End If
    End Sub

    Private Sub cmsRemarks_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsRemarks.Opening
        Dim admin = ApplicationSettings.IsAdminModeEnabled
        Dim count = dgvRemarks.SelectedRows.Count
        Dim isActiveList = _listCategory <> ListCategory.Removed AndAlso _listCategory <> ListCategory.Archived

        tsmRemarksAdd.Visible = admin AndAlso isActiveList
        tsmRemarksAddFromTemplate.Visible = admin AndAlso isActiveList
        tsmRemarksEdit.Visible = admin AndAlso isActiveList AndAlso count = 1
        tsmResolve.Visible = admin AndAlso isActiveList AndAlso count = 1
        tsmRemarksEnabled.Visible = admin AndAlso isActiveList AndAlso count > 0
        tsmChangeDate.Visible = admin AndAlso isActiveList AndAlso count = 1
        tsmRemarksRemove.Visible = admin AndAlso count > 0
        tsmRemarksRestore.Visible = admin AndAlso Not isActiveList AndAlso count > 0
        tsmRemarksArchive.Visible = admin AndAlso isActiveList AndAlso count > 0
        tsmMove.Visible = admin AndAlso isActiveList AndAlso count > 0
        ' Copy stays visible in the Archived list, unlike cut, because only Removed blocks
        ' copying.
        tsmCopy.Visible = count > 0 AndAlso _listCategory <> ListCategory.Removed
        tsmPaste.Visible = admin AndAlso isActiveList
        ' Paste is shown only in active lists for admins, but is enabled whenever the clipboard
        ' holds remarks, mobile remarks or a template.
        tsmPaste.Enabled = ContentContainer.Clipboard.Items.Count > 0 AndAlso
                           (ContentContainer.Clipboard.Context = ClipboardContext.Remarks OrElse
                            ContentContainer.Clipboard.Context = ClipboardContext.MobileRemarks OrElse
                            ContentContainer.Clipboard.Context = ClipboardContext.RemarkTemplateListEntity)
        tsmPreview.Visible = count = 1
        tsmRefreshImpact.Visible = count > 0
        tsmNotifyExternalRecipients.Visible = count > 0
        tsmCreateTemplate.Visible = admin AndAlso count = 1
        tsmCreateAndExportXmlTemplate.Visible = count = 1
        If count > 0 AndAlso count = 1 Then
            Dim remarkId = DirectCast(dgvRemarks.SelectedRows(0).Cells(clmID.Index).Value, Guid)
            If CurrentRemarkList.ContainsKey(remarkId) Then
                ' The item names the opposite of the current state. For example, an enabled remark
                ' shows the disable text, matching what ToggleRemarkStatus will do.
                tsmRemarksEnabled.Text = If(CurrentRemarkList(remarkId).Enabled, My.Resources.RemarkList_Option_RemarkDisabled, My.Resources.RemarkList_Option_RemarkEnabled)
            End If
        End If
    End Sub

    Private Sub tsmRemarksAdd_Click(sender As Object, e As EventArgs) Handles tsmRemarksAdd.Click
        AddRemark()
    End Sub

    Private Sub tsmRemarksAddFromTemplate_Click(sender As Object, e As EventArgs) Handles tsmRemarksAddFromTemplate.Click
        AddRemarkFromTemplate()
    End Sub

    Private Sub tsmRemarksEdit_Click(sender As Object, e As EventArgs) Handles tsmRemarksEdit.Click
        EditRemark()
    End Sub

    Private Sub tsmResolve_Click(sender As Object, e As EventArgs) Handles tsmResolve.Click
        ResolveRemark()
    End Sub

    Private Sub tsmRemarksEnabled_Click(sender As Object, e As EventArgs) Handles tsmRemarksEnabled.Click
        ToggleRemarkStatus()
    End Sub

    ''' <summary>
    ''' RemoveRemarks reads the Shift key when it runs, so holding Shift while clicking this item
    ''' asks for a permanent delete.
    ''' </summary>
    Private Sub tsmRemarksRemove_Click(sender As Object, e As EventArgs) Handles tsmRemarksRemove.Click
        RemoveRemarks()
    End Sub

    Private Sub tsmRemarksRestore_Click(sender As Object, e As EventArgs) Handles tsmRemarksRestore.Click
        RestoreRemarks()
    End Sub

    Private Sub tsmRemarksArchive_Click(sender As Object, e As EventArgs) Handles tsmRemarksArchive.Click
        ArchiveRemarks()
    End Sub

    Private Sub tsmChangeDate_Click(sender As Object, e As EventArgs) Handles tsmChangeDate.Click
        ShiftRemarkStartTime()
    End Sub

    Private Sub tsmCopy_Click(sender As Object, e As EventArgs) Handles tsmCopy.Click
        CopyRemarks()
    End Sub

    Private Sub tsmMove_Click(sender As Object, e As EventArgs) Handles tsmMove.Click
        ' The menu path calls MoveRemarks without an admin check of its own, relying on the item
        ' being hidden for non-admins.
        MoveRemarks()
    End Sub

    Private Sub tsmPaste_Click(sender As Object, e As EventArgs) Handles tsmPaste.Click
        PasteItems()
    End Sub

    Private Sub tsmPreview_Click(sender As Object, e As EventArgs) Handles tsmPreview.Click
        RemarkPreview()
    End Sub

    Private Sub tsmRefreshImpact_Click(sender As Object, e As EventArgs) Handles tsmRefreshImpact.Click
        RefreshImpact()
    End Sub

    Private Sub tsmNotifyExternalRecipients_Click(sender As Object, e As EventArgs) Handles tsmNotifyExternalRecipients.Click
        ' Called without arguments, so the e-mail settings reminder is shown; only the retry path
        ' passes True.
        NotifyExternalRecipients()
    End Sub

    Private Sub tsmCreateTemplate_Click(sender As Object, e As EventArgs) Handles tsmCreateTemplate.Click
        CreateTemplateFromRemark()
    End Sub

    Private Sub tsmCreateAndExportXmlTemplate_Click(sender As Object, e As EventArgs) Handles tsmCreateAndExportXmlTemplate.Click
        CreateAndExportRemarkXmlTemplate()
    End Sub

#End Region

End Class
