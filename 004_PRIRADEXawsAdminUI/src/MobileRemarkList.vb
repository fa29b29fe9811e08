Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' The messages of one mobile group in one category (all, removed or archived), with the jobs
''' RemarkList does for a desktop group; frmMobileRemark edits them. The command line's FullUI
''' actions on the group's messages are carried out here, its Publish by MobileRemarkGroupView.
''' </summary>
Partial Friend Class MobileRemarkList
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' The values are the IDs given to OptionsManager.RegisterOption, and CheckItem casts option.ID
    ''' back to this enum; Publish, Create and CreateFromTemplate have no case there, so CheckItem
    ''' always enables them.
    ''' </summary>
    Private Enum OptionKeys
        RemarkPublish
        RemarkCreate
        RemarkCreateFromTemplate
        RemarkEdit
        RemarkResolve
        RemarkEnabled
        RemarkDelete
        RemarkRestore
        RemarkArchive
        RemarkCopy
        RemarkMove
        RemarkPaste
        RemarkPreview
    End Enum

    ''' <summary>
    ''' Every collection this list reads or writes (Remarks, RemovedRemarks, ArchivedRemarks) is
    ''' taken from this group.
    ''' </summary>
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    ''' <summary>
    ''' All, Removed or Archived; the other categories of RemarkList list all messages here.
    ''' </summary>
    Private ReadOnly _listCategory As RemarkList.ListCategory
    ''' <summary>
    ''' The messages to select after the next load (new, edited, pasted ones).
    ''' </summary>
    Private ReadOnly _remarksToSelect As New List(Of Guid)
    ''' <summary>
    ''' Set by each Scroll and reset by each CellMouseDown; CellMouseLeave starts a drag only while
    ''' it is False.
    ''' </summary>
    Private _gridScroll As Boolean  'as in RemarkList: a scroll is no drag

    ''' <summary>
    ''' Carries the single selected or copied message, or Nothing when more or no messages are
    ''' involved.
    ''' </summary>
    Public Event ItemChanged(item As Object) Implements IChangeableOptions.ItemChanged

#Region "Constructor and data"

    ''' <summary>
    ''' Any category other than Removed or Archived gets the All title, just as CurrentRemarkList
    ''' falls back to Remarks.
    ''' </summary>
    Public Sub New(remarkGroup As MobileRemarkGroup, listCategory As RemarkList.ListCategory)
        MyBase.New(If(listCategory = RemarkList.ListCategory.Removed, My.Resources.RemarkList_FormTitle_Removed,
                      If(listCategory = RemarkList.ListCategory.Archived, My.Resources.RemarkList_FormTitle_Archived, My.Resources.RemarkList_FormTitle_All)),
                   My.Resources.MobileRemarkGroupBig)
        _remarkGroup = remarkGroup
        _listCategory = listCategory
    End Sub

    ''' <summary>
    ''' Read anew on every access, so callers always see the group's current collection for this
    ''' category.
    ''' </summary>
    Private ReadOnly Property CurrentRemarkList As MobileRemarksCollection
        Get
            Select Case _listCategory
                Case RemarkList.ListCategory.Removed : Return _remarkGroup.RemovedRemarks
                Case RemarkList.ListCategory.Archived : Return _remarkGroup.ArchivedRemarks
                Case Else : Return _remarkGroup.Remarks
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Decides which options are registered and whether editing, cut, paste and drag are allowed;
    ''' every category but Removed and Archived counts as active.
    ''' </summary>
    Private ReadOnly Property IsActiveList As Boolean
        Get
            Return _listCategory <> RemarkList.ListCategory.Removed AndAlso _listCategory <> RemarkList.ListCategory.Archived
        End Get
    End Property

    ''' <summary>
    ''' Reads the ID cell of each selected row, which CreateRemarkRow fills with a Guid; another
    ''' value type there would make DirectCast throw.
    ''' </summary>
    Private ReadOnly Property SelectedIds As List(Of Guid)
        Get
            Return (From row As DataGridViewRow In dgvRemarks.SelectedRows Select DirectCast(row.Cells(clmID.Index).Value, Guid)).ToList
        End Get
    End Property

    ''' <summary>
    ''' Rows whose message has just left the list are passed over.
    ''' </summary>
    Private ReadOnly Property SelectedRemarks As List(Of MobileRemark)
        Get
            ' Each access builds a new list, so a caller using it twice looks the messages up
            ' twice; ids missing from the collection are dropped, so the count can be lower than
            ' the selected rows.
            Return (From id In SelectedIds Where CurrentRemarkList.ContainsKey(id) Select CurrentRemarkList(id)).ToList
        End Get
    End Property

#End Region

#Region "Options"

    ''' <summary>
    ''' Called once from Load. Active lists get create, edit, resolve, enable toggle, cut, paste and
    ''' archive; removed and archived lists get Restore instead; Publish, Delete, Copy and Preview
    ''' are registered in every category.
    ''' </summary>
    Private Sub RegisterOptions()
        ' Admin mode is read once here for the two create options, while CheckItem reads it again
        ' on each call.
        Dim admin = ApplicationSettings.IsAdminModeEnabled
        OptionsManager.RegisterOption(OptionKeys.RemarkPublish, New ContentOption(My.Resources.RemarkList_Option_RemarkPublish, My.Resources.NoteExport, True, Sub() PublishRemarks(), Nothing, True))
        If IsActiveList Then
            OptionsManager.RegisterOption(OptionKeys.RemarkCreate, New ContentOption(My.Resources.RemarkList_Option_RemarkCreate, My.Resources.Add, True, AddressOf AddRemark, Nothing, admin))
            OptionsManager.RegisterOption(OptionKeys.RemarkCreateFromTemplate, New ContentOption(My.Resources.RemarkList_Option_RemarkCreateFromTemplate, My.Resources.RemarkTemplateSmall, True, Sub() AddRemarkFromTemplate(), Nothing, admin))
            OptionsManager.RegisterOption(OptionKeys.RemarkEdit, New ItemOption(My.Resources.RemarkList_Option_RemarkEdit, My.Resources.Edit, Sub() EditRemark(False), Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkResolve, New ItemOption(My.Resources.RemarkList_Option_RemarkResolve, My.Resources.TickGreen, Sub() EditRemark(True), Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkEnabled, New ItemOption(My.Resources.RemarkList_Option_RemarkEnabled, My.Resources.RemarkActive, AddressOf ToggleRemarkStatus, Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkMove, New ItemOption(My.Resources.Common_Option_Cut, My.Resources.Cut, Sub() CopyRemarks(True), Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkPaste, New ItemOption(My.Resources.Common_Option_Paste, My.Resources.Paste, AddressOf PasteItems, Me))
            OptionsManager.RegisterOption(OptionKeys.RemarkArchive, New ItemOption(My.Resources.RemarkList_Option_RemarkArchive, My.Resources.Box, AddressOf ArchiveRemarks, Me))
        Else
            OptionsManager.RegisterOption(OptionKeys.RemarkRestore, New ItemOption(My.Resources.Common_Option_Restore, My.Resources.Refresh, AddressOf RestoreRemarks, Me))
        End If
        OptionsManager.RegisterOption(OptionKeys.RemarkDelete, New ItemOption(My.Resources.RemarkList_Option_RemarkDelete, My.Resources.Delete, AddressOf RemoveRemarks, Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkCopy, New ItemOption(My.Resources.Common_Option_Copy, My.Resources.Copy, Sub() CopyRemarks(False), Me))
        OptionsManager.RegisterOption(OptionKeys.RemarkPreview, New ItemOption(My.Resources.Common_Option_Preview, My.Resources.PreviewSilentHint, AddressOf RemarkPreview, Me))
    End Sub

    ''' <summary>
    ''' As RemarkList: changes need admin mode; edit, resolve and preview need exactly one message.
    ''' </summary>
    Private Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        ' Admin mode and the selection count are read on each call, so the enabled state follows
        ' the current grid. Example: two rows selected in admin mode disables Edit, Resolve and
        ' Preview but enables Delete, Cut, Archive and Copy.
        Dim admin = ApplicationSettings.IsAdminModeEnabled
        Dim count = dgvRemarks.SelectedRows.Count
        Select Case CType([option].ID, OptionKeys)
            Case OptionKeys.RemarkEdit, OptionKeys.RemarkResolve
                [option].Enabled = admin AndAlso count = 1
            Case OptionKeys.RemarkPreview
                [option].Enabled = count = 1
            Case OptionKeys.RemarkEnabled, OptionKeys.RemarkDelete, OptionKeys.RemarkMove, OptionKeys.RemarkArchive, OptionKeys.RemarkRestore
                [option].Enabled = admin AndAlso count > 0
            Case OptionKeys.RemarkCopy
                [option].Enabled = count > 0
            ' Both desktop and mobile message clipboards enable Paste, but only when they hold at
            ' least one item.
            Case OptionKeys.RemarkPaste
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
    ''' The editor gets only the group; storing, reselection and refresh are left to the editor and
    ''' ShowEditor.
    ''' </summary>
    Private Sub AddRemark()
        ShowEditor(New frmMobileRemark(_remarkGroup))
    End Sub

    ''' <summary>
    ''' A message from a template, as RemarkList.AddRemarkFromTemplate makes one: a template with
    ''' a desktop message only is converted after the user confirms.
    ''' </summary>
    Private Sub AddRemarkFromTemplate(Optional selectedTemplate As RemarkTemplate = Nothing,
                                      Optional selectedStartTime As DateTime? = Nothing,
                                      Optional requiresConfirmationIfActiveRemarkWithSameExternalIdExists As Boolean = False,
                                      Optional requiresConfirmationIfActiveRemarkWithSameOriginExists As Boolean = False)
        Dim startTime As DateTime = DateTime.Now
        ' Without a template (the menu option) one dialog supplies template and start time; with a
        ' template (paste or command line) the start time comes from the caller or a selector
        ' dialog. Any dialog not closed with OK ends the method without creating anything.
        If selectedTemplate Is Nothing Then
            Dim templateDialog As New frmRemarkTemplateToRemark(RemarkTemplateTargetType.Mobile)
            If templateDialog.ShowDialog(ParentForm) <> DialogResult.OK Then Return
            startTime = templateDialog.StartTime
            selectedTemplate = templateDialog.Template
        Else
            ' AndAlso short-circuits, so the mismatch dialog is shown only when the template has
            ' no mobile message.
            If selectedTemplate.MobileRemark Is Nothing AndAlso
               New frmRemarkTemplateTargetTypeMismatch(RemarkTemplateTargetType.Default, RemarkTemplateTargetType.Mobile).ShowDialog(ParentForm) <> DialogResult.OK Then Return
            If selectedStartTime.HasValue Then
                startTime = selectedStartTime.Value
            Else
                Dim startTimeSelector As New frmRemarkTemplateToRemarkStartTimeSelector
                If startTimeSelector.ShowDialog(ParentForm) <> DialogResult.OK Then Return
                startTime = startTimeSelector.StartTime
            End If
        End If
        ' A mobile template is copied without properties; otherwise the desktop message is
        ' converted for this group.
        Dim newRemark = If(selectedTemplate.MobileRemark IsNot Nothing,
                           selectedTemplate.MobileRemark.Copy(_remarkGroup, RemarkPropertyCollection.NoProperties),
                           MobileRemark.Convert(selectedTemplate.Remark, _remarkGroup))
        ' Origin records the template's key on the new message.
        newRemark.Origin = selectedTemplate.Key
        ' Only the difference is passed: a template starting at 08:00 with a chosen start of 10:30
        ' is shifted by 2 h 30 min.
        newRemark.ShiftStartTime(startTime - newRemark.StartTime)
        ' The group's confirmation setting replaces whatever the template carried.
        newRemark.RequiredConfirmation = _remarkGroup.RequiredConfirmation
        ' IsCreatingFromTemplate is always set; the two confirmation flags are ORed in only when
        ' the caller asks, and only ProcessCommandLineAction passes them as True.
        Dim editOptions As RemarkEditOptions = RemarkEditOptions.IsCreatingFromTemplate
        If requiresConfirmationIfActiveRemarkWithSameExternalIdExists Then editOptions = editOptions Or RemarkEditOptions.RequiresConfirmationIfActiveRemarkWithSameExternalIdExists
        If requiresConfirmationIfActiveRemarkWithSameOriginExists Then editOptions = editOptions Or RemarkEditOptions.RequiresConfirmationIfActiveRemarkWithSameOriginExists
        ShowEditor(New frmMobileRemark(newRemark, editOptions))
    End Sub

    ''' <summary>
    ''' Resolving opens the editor on its resolve message.
    ''' </summary>
    Private Sub EditRemark(isResolving As Boolean)
        ' The guard also keeps Single from throwing when no or several messages remain selected.
        If SelectedRemarks.Count <> 1 Then Return
        ShowEditor(New frmMobileRemark(SelectedRemarks.Single, If(isResolving, RemarkEditOptions.DoResolving, RemarkEditOptions.None)))
    End Sub

    ''' <summary>
    ''' The editor stores the message; a publish it asks for is honoured even on cancel.
    ''' </summary>
    Private Sub ShowEditor(frm As frmMobileRemark)
        frm.ShowDialog(ParentForm)
        ' Only an OK result queues the message for selection; LoadDataAsyncCompleted consumes the
        ' queue after the reload.
        If frm.DialogResult = DialogResult.OK Then _remarksToSelect.Add(frm.Remark.Id)
        ' A pending container refresh will reload the list anyway, so no second load is started.
        If Not ContentContainer.IsRefreshPending Then ContentRefreshing()
        ' Publishing comes after the refresh has been started, and PublishRemarks shows its own
        ' checker and dialogs.
        If frm.PublishRequested Then PublishRemarks()
    End Sub

    ''' <summary>
    ''' All selected messages take the inverse of the first one's state.
    ''' </summary>
    Private Sub ToggleRemarkStatus()
        If Not SelectedRemarks.Any Then Return
        ' The first selected row decides. Example: if it is disabled, every selected message
        ' becomes enabled, whatever its own state.
        Dim enabled = Not CurrentRemarkList(DirectCast(dgvRemarks.GetFirstSelectedRow.Cells(clmID.Index).Value, Guid)).Enabled
        For Each remark In SelectedRemarks
            remark.Enabled = enabled
        Next
        ' One Store for the whole collection after all changes, with no transaction.
        CurrentRemarkList.Store()
        If Not ContentContainer.IsRefreshPending Then ContentRefreshing()
    End Sub

    ''' <summary>
    ''' Moves the selected messages to the removed ones; in the removed list, or with Shift held,
    ''' they are deleted.
    ''' </summary>
    Private Sub RemoveRemarks()
        ' Taken once so the confirmation text and the move act on the same messages.
        Dim remarks = SelectedRemarks
        If Not remarks.Any Then Return
        ' ModifierKeys must equal Shift exactly, so Ctrl+Shift does not delete; in the archived
        ' list without Shift the messages go to the removed ones.
        Dim permanent = ModifierKeys = Keys.Shift OrElse _listCategory = RemarkList.ListCategory.Removed
        ' One message is named by its default reason text, several by their count, e.g. three
        ' selected messages give the plural text with 3.
        Dim message = If(remarks.Count = 1,
                         String.Format(If(permanent, My.Resources.Common_MessageBox_DeleteBodySingular, My.Resources.Common_MoveToRemovedBodySingular), remarks(0).Reason.Default),
                         String.Format(If(permanent, My.Resources.Common_MessageBox_DeleteBodyPlural, My.Resources.Common_MoveToRemovedBodyPlural), remarks.Count))
        Dim confirmation As New frmEntryConfirmation(message, If(permanent, Nothing, My.Resources.Common_MoveToRemoved), Nothing, Nothing, Nothing)
        ' A Nothing target makes MoveRemarks delete instead of move.
        If confirmation.ShowDialog() = DialogResult.OK Then MoveRemarks(remarks, If(permanent, Nothing, _remarkGroup.RemovedRemarks))
    End Sub

    ''' <summary>
    ''' Always confirms, then moves the selected messages to the group's archived ones; only
    ''' registered on active lists.
    ''' </summary>
    Private Sub ArchiveRemarks()
        Dim remarks = SelectedRemarks
        If Not remarks.Any Then Return
        Dim message = If(remarks.Count = 1,
                         String.Format(My.Resources.Common_MoveToArchivedBodySingular, remarks(0).Reason.Default),
                         String.Format(My.Resources.Common_MoveToArchivedBodyPlural, remarks.Count))
        Dim confirmation As New frmEntryConfirmation(message, My.Resources.Common_MoveToArchived, My.Resources.Common_Archive, My.Resources.QuestionmarkBlue, Nothing)
        If confirmation.ShowDialog() = DialogResult.OK Then MoveRemarks(remarks, _remarkGroup.ArchivedRemarks)
    End Sub

    Private Sub RestoreRemarks()
        Dim remarks = SelectedRemarks
        ' Restoring asks no confirmation; archival and removal data are cleared before the move so
        ' the messages return to Remarks as current ones.
        remarks.ForEach(Sub(remark) remark.ClearArchivalAndRemovalInformation())
        MoveRemarks(remarks, _remarkGroup.Remarks)
    End Sub

    ''' <summary>
    ''' Takes the messages out of this list into target (Nothing deletes them); both lists are
    ''' stored in one transaction.
    ''' </summary>
    Private Sub MoveRemarks(remarks As List(Of MobileRemark), target As MobileRemarksCollection)
        ' Removal, insertion and both Stores share one transaction, so either both lists change in
        ' storage or neither does.
        DataSource.Current.BeginTransaction()
        Try
            For Each remark In remarks
                ' Each message leaves this list by its Id before it is added to the target.
                CurrentRemarkList.Remove(remark.Id)
                If target IsNot Nothing Then target.Add(remark)
            Next
            CurrentRemarkList.Store()
            If target IsNot Nothing Then target.Store()
            DataSource.Current.CommitTransaction()
        Catch
            ' The in-memory collections were already changed before the failure, so after the
            ' rollback the group is refreshed and the exception rethrown.
            DataSource.Current.RollbackTransaction()
            _remarkGroup.ForceRefresh()
            Throw
        End Try
        ' Reached only on success; a thrown exception skips the refresh.
        If Not ContentContainer.IsRefreshPending Then ContentRefreshing()
    End Sub

    ''' <summary>
    ''' Puts the selected messages on the clipboard as mobile messages, for RemarkList and the
    ''' mobile lists to paste; a cut needs a list of current messages.
    ''' </summary>
    Private Sub CopyRemarks(isCut As Boolean)
        ' The removed list never copies; the archived list may copy but not cut. Example: Ctrl+X
        ' in Archived returns here, Ctrl+C copies.
        If _listCategory = RemarkList.ListCategory.Removed OrElse (isCut AndAlso Not IsActiveList) Then Return
        ' Each item pairs the source collection with the message, which PasteRemarks uses to
        ' remove a cut message from where it came.
        Dim items = SelectedRemarks.Select(Function(remark) New Clipboard(Of ClipboardContext).Item(CurrentRemarkList, remark)).ToList
        If Not items.Any Then Return
        ' isCut becomes the clipboard's IsCut, which PasteRemarks reads.
        ContentContainer.Clipboard.AddItems(ClipboardContext.MobileRemarks, items, isCut)
        RaiseEvent ItemChanged(If(items.Count = 1, items(0).Value, Nothing))
    End Sub

    ''' <summary>
    ''' Pastes (or takes dropped) mobile and desktop messages, or one template, into the group.
    ''' </summary>
    Protected Overrides Sub PasteItems()
        ' Ctrl+V and drops reach this without CheckItem, so admin mode and an active list are
        ' checked again.
        If Not ApplicationSettings.IsAdminModeEnabled OrElse Not IsActiveList Then Return
        Dim clipboard = ContentContainer.Clipboard
        If clipboard.Context = ClipboardContext.RemarkTemplateListEntity Then
            Dim template = TryCast(clipboard.Items.FirstOrDefault.Value, RemarkTemplate)
            ' Only a clipboard with exactly one template creates a message; more templates are
            ' ignored.
            If clipboard.Items.Count = 1 AndAlso template IsNot Nothing Then AddRemarkFromTemplate(template)
        ElseIf clipboard.Context = ClipboardContext.MobileRemarks OrElse clipboard.Context = ClipboardContext.Remarks Then
            PasteRemarks()
        End If
    End Sub

    ''' <summary>
    ''' Mobile messages are copied, desktop ones converted; the user reviews them in
    ''' frmPastedRemarksEditor. A cut takes the sources out of their lists in the same transaction.
    ''' </summary>
    Private Sub PasteRemarks()
        Dim clipboard = ContentContainer.Clipboard
        ' Keyed by the pasted message's Id, to find the cut source again after the editor.
        Dim sources As New Dictionary(Of Guid, Clipboard(Of ClipboardContext).Item)
        Dim pasted As New List(Of RemarkBase)
        For Each item In clipboard.Items
            Dim source = TryCast(item.Value, MobileRemark)
            ' A cut into its own group leaves the message where it is.
            If clipboard.IsCut AndAlso source IsNot Nothing AndAlso source.RemarkGroup.ID.Equals(_remarkGroup.ID) Then Continue For
            ' Keyed by the copy's Id, the entry leads back to the clipboard item after the editor
            ' returns the messages.
            Dim remark = If(source IsNot Nothing, source.Copy(_remarkGroup), MobileRemark.Convert(DirectCast(item.Value, Remark), _remarkGroup))
            sources.Add(remark.Id, item)
            pasted.Add(remark)
        Next
        ' When every item was skipped, e.g. a cut into this same group, nothing happens and the
        ' clipboard keeps its items.
        If Not pasted.Any Then Return

        ' A desktop clipboard opens the editor in conversion mode, a mobile one in copy mode.
        Dim editor As New frmPastedRemarksEditor(If(clipboard.Context = ClipboardContext.Remarks,
                                                    frmPastedRemarksEditor.EditMode.ConvertMessages,
                                                    frmPastedRemarksEditor.EditMode.CopyMobileMessagesToOtherRemarkGroup), pasted)
        ' Cancelling leaves everything unchanged, including the sources of a cut.
        If editor.ShowDialog(ParentForm) <> DialogResult.OK Then Return
        DataSource.Current.BeginTransaction()
        Try
            ' Each returned message must keep the Id it was given; an unknown Id makes the
            ' dictionary lookup throw, which rolls the whole paste back.
            For Each remark As MobileRemark In editor.Remarks
                _remarkGroup.Remarks.Add(remark)
                _remarksToSelect.Add(remark.Id)
                ' A cut removes and stores each source in its own collection, desktop or mobile,
                ' within the same transaction as the inserts.
                If clipboard.IsCut Then
                    Dim item = sources(remark.Id)
                    If TypeOf item.Source Is MobileRemarksCollection Then
                        DirectCast(item.Source, MobileRemarksCollection).Remove(DirectCast(item.Value, MobileRemark).Id)
                        DirectCast(item.Source, MobileRemarksCollection).Store()
                    Else
                        DirectCast(item.Source, RemarksCollection).Remove(DirectCast(item.Value, Remark).Id)
                        DirectCast(item.Source, RemarksCollection).Store()
                    End If
                End If
            Next
            ' The group's messages are stored once, after all sources were handled, then
            ' everything is committed together.
            _remarkGroup.Remarks.Store()
            DataSource.Current.CommitTransaction()
        Catch
            DataSource.Current.RollbackTransaction()
            _remarkGroup.ForceRefresh()
            Throw
        End Try
        ' Only a cut empties the clipboard, after the commit; copied messages stay there for
        ' further pastes.
        If clipboard.IsCut Then clipboard.ClearItems()
        If Not ContentContainer.IsRefreshPending Then ContentRefreshing()
    End Sub

    Private Sub RemarkPreview()
        ' The guard also keeps Single from throwing.
        If SelectedRemarks.Count <> 1 Then Return
        ' A copy, so that dropping its updates and resolve message leaves the listed one alone.
        Dim remark = SelectedRemarks.Single.Copy()
        remark.StatusUpdates.Clear()
        remark.ResolveMessage = Nothing
        Dim previewForm As New frmPreview(remark, _remarkGroup, Nothing)
        previewForm.ShowDialog(Me)
    End Sub

    Private Sub PublishRemarks(Optional isRetry As Boolean = False)
        Dim prerequisiteChecker As New frmPrerequisiteChecker(_remarkGroup)
        prerequisiteChecker.ShowDialog(ParentForm)
        ' Without a check result nothing is shown or published.
        If prerequisiteChecker.PrerequisiteCheckResult Is Nothing Then Return

        ' An empty result means no prerequisite failed, so publishing may start.
        If prerequisiteChecker.PrerequisiteCheckResult.IsEmpty Then
            Dim publishDialog As New frmPublish(_remarkGroup) With {.ShowReloadedMessage = isRetry}
            publishDialog.ShowDialog(ParentForm)
            If publishDialog.DialogResult = DialogResult.Retry Then
                ' BeginInvoke queues a new call with isRetry True, which runs after this one has
                ' returned, so the checker runs again and the publish dialog shows its reloaded
                ' message; the refresh is left to that call.
                BeginInvoke(New Action(Of Boolean)(AddressOf PublishRemarks), True)
                Return
            End If
            ' Refreshes after any publish result other than Retry.
            If Not ContentContainer.IsRefreshPending Then ContentRefreshing()
        Else
            ' Failed checks are only shown; nothing is published and the list is not refreshed.
            Dim failedPrerequisiteChecks As New frmPrerequisiteCheckResultView(prerequisiteChecker.PrerequisiteCheckResult)
            failedPrerequisiteChecks.ShowDialog(ParentForm)
        End If
    End Sub

    ''' <summary>
    ''' In FullUI mode the command line hands its action on the group's messages to this list;
    ''' the action stays set while its editor is open (which offers Save and Publish then).
    ''' </summary>
    Private Sub ProcessCommandLineAction()
        Dim actionParameter As CommandLineActionParameter = CommandLineInterface.Instance.ActionParameter
        ' Nothing is done with no action, an action already handled, an action for another group,
        ' or a Publish.
        If actionParameter Is Nothing OrElse actionParameter.Processed OrElse Not actionParameter.RemarkGroupId.Equals(_remarkGroup.ID) OrElse
           actionParameter.ActionType = CommandLineActionParameterType.Publish Then Return

        ' Marked first: the actions end with a refresh, whose completion must not act again.
        actionParameter.Processed = True
        Select Case actionParameter.ActionType
            Case CommandLineActionParameterType.CreateMobileRemark
                Dim create = DirectCast(actionParameter, CreateMobileRemarkActionParameter)
                AddRemarkFromTemplate(create.RemarkTemplate, create.StartTime,
                                      create.RequiresConfirmationIfActiveRemarkWithSameExternalIdExists,
                                      create.RequiresConfirmationIfActiveRemarkWithSameOriginExists)
            Case CommandLineActionParameterType.DisableRemarks
                ' Ids without a row are ignored by SelectRemarks. Example: three listed ids that
                ' are all still enabled are toggled together to disabled and stored; if any is
                ' already disabled, nothing is toggled.
                SelectRemarks(DirectCast(actionParameter, DisableRemarksActionParameter).RemarkIds)
                ' The command line has disabled and stored them already; a toggle would enable them again.
                If SelectedRemarks.All(Function(remark) remark.Enabled) Then ToggleRemarkStatus()
            Case CommandLineActionParameterType.ResolveRemarks
                ' The single id is wrapped in an array for SelectRemarks.
                SelectRemarks({DirectCast(actionParameter, ResolveRemarksActionParameter).RemarkId})
                EditRemark(True)
            Case CommandLineActionParameterType.ArchiveRemark
                SelectRemarks(DirectCast(actionParameter, ArchiveRemarksActionParameter).RemarkIds)
                ' Archiving still asks the user to confirm.
                ArchiveRemarks()
        End Select
        ' The editors and confirmations are modal, so the action is cleared only after they have
        ' closed.
        CommandLineInterface.Instance.ActionParameter = Nothing
    End Sub

#End Region

#Region "Loading"

    ''' <summary>
    ''' The controls are created in Load, so anything touching dgvRemarks needs Load to have run
    ''' first; options are registered only here.
    ''' </summary>
    Private Sub MobileRemarkList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        ' Without admin mode the read-only notice is shown.
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        RegisterOptions()
    End Sub

    ''' <summary>
    ''' Showing and Refreshing both end in LoadDataAsync.
    ''' </summary>
    Private Sub ContentShowing() Handles Me.Showing
        LoadDataAsync()
    End Sub

    Private Sub ContentRefreshing() Handles Me.Refreshing
        ContentShowing()
    End Sub

    Private Sub LoadDataAsync()
        ' LoadingMessage doubles as the busy flag.
        If LoadingMessage IsNot Nothing Then Return
        LoadingMessage = My.Resources.Common_Message_Loading

        ' The background task only checks the data source's health; the grid is filled on the UI
        ' thread in LoadDataAsyncCompleted.
        Task.Run(Sub()
                     Try
                         DataSource.Current.CheckHealth()
                         ' Without a window handle BeginInvoke would throw, so the busy flag is
                         ' just cleared.
                         If IsHandleCreated Then
                             ' An explicit array is needed: a bare Nothing would be taken by
                             ' BeginInvoke as the argument array itself, and the one-parameter
                             ' delegate would get no argument.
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
    End Sub

    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)
        ' Cleared first, so a later load can start even after an error.
        LoadingMessage = Nothing
        If ex IsNot Nothing Then
            ' On failure the error is logged, shown and checked for severity, and the grid keeps
            ' its old rows.
            Logger.Instance.Log(ex, "7A41")
            ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
        Else
            ' The selection is kept unless an action named the messages to select.
            If Not _remarksToSelect.Any Then _remarksToSelect.AddRange(SelectedIds)
            ' Rows are rebuilt from the collection, each keyed by its Id so TryGetRow can find it
            ' later.
            dgvRemarks.ClearRows()
            For Each remark In CurrentRemarkList.Values
                dgvRemarks.AddRow(remark.Id, CreateRemarkRow(remark))
            Next
            ' The sort is restored after the rebuild, before the selection.
            dgvRemarks.RestoreGridSort()
            SelectRemarks(_remarksToSelect)
            ' Cleared so the next load falls back to the selection at that time.
            _remarksToSelect.Clear()
            ' Runs after every successful load, once the rows exist for SelectRemarks; the
            ' Processed flag keeps it from acting twice.
            ProcessCommandLineAction()
        End If
    End Sub

    ''' <summary>
    ''' Each icon column gets a value column beside it: the type's sort index and the Enabled flag.
    ''' </summary>
    Private Function CreateRemarkRow(remark As MobileRemark) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvRemarks)
        Dim imageData = remark.Type.GetTypeImage
        row.Cells(clmTypeImage.Index).Value = imageData.Icon
        row.Cells(clmTypeImage.Index).ToolTipText = imageData.ToolTip
        row.Cells(clmTypeImageValue.Index).Value = imageData.SortIndex
        imageData = remark.GetStatusImage
        row.Cells(clmStatus.Index).Value = imageData.Icon
        row.Cells(clmStatus.Index).ToolTipText = imageData.ToolTip
        row.Cells(clmStatusValue.Index).Value = remark.Enabled
        row.Cells(clmReason.Index).Value = remark.Reason.Default
        ' With a Date value type the dates sort as dates and CellFormatting receives a Date.
        row.Cells(clmStartTime.Index).ValueType = GetType(Date)
        row.Cells(clmStartTime.Index).Value = remark.StartTime
        row.Cells(clmEndTime.Index).ValueType = GetType(Date)
        row.Cells(clmEndTime.Index).Value = remark.CurrentEndTime
        ' Read back by SelectedIds.
        row.Cells(clmID.Index).Value = remark.Id
        Return row
    End Function

    Private Sub SelectRemarks(remarkIds As IEnumerable(Of Guid))
        ' Clearing first leaves exactly the listed ids that have rows selected; an empty list
        ' leaves nothing selected.
        dgvRemarks.ClearSelection()
        For Each remarkId In remarkIds
            Dim row = dgvRemarks.TryGetRow(remarkId)
            If row IsNot Nothing Then row.Selected = True
        Next
    End Sub

#End Region

#Region "Grid"

    Private Sub dgvRemarks_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRemarks.SelectionChanged
        ' With one row selected the event carries its message, or Nothing when that message has
        ' left the list.
        RaiseEvent ItemChanged(If(dgvRemarks.SelectedRows.Count = 1, SelectedRemarks.FirstOrDefault, Nothing))
    End Sub

    Private Sub dgvRemarks_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvRemarks.ItemSelectionRequest
        ' Admin mode on an active list opens the editor; otherwise the message is previewed.
        If ApplicationSettings.IsAdminModeEnabled AndAlso IsActiveList Then
            EditRemark(False)
        Else
            RemarkPreview()
        End If
    End Sub

    Private Sub dgvRemarks_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvRemarks.ItemDeletionRequest
        ' In the removed list this deletes permanently.
        If ApplicationSettings.IsAdminModeEnabled Then RemoveRemarks()
    End Sub

    ''' <summary>
    ''' Ctrl+C copies, Ctrl+X cuts and Ctrl+V pastes messages.
    ''' </summary>
    Private Sub dgvRemarks_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvRemarks.KeyDown
        ' KeyData includes the modifiers, so Ctrl+Shift+C matches no case. Other keys return
        ' before Handled is set, leaving the grid's own handling; Ctrl+X without admin mode is
        ' still marked handled.
        Select Case e.KeyData
            Case Keys.Control Or Keys.C
                CopyRemarks(False)
            Case Keys.Control Or Keys.X
                If ApplicationSettings.IsAdminModeEnabled Then CopyRemarks(True)
            Case Keys.Control Or Keys.V
                PasteItems()
            Case Else
                Return
        End Select
        e.Handled = True
    End Sub

    Private Sub dgvRemarks_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvRemarks.CellFormatting
        If TypeOf e.Value Is Date Then
            Dim value = DirectCast(e.Value, Date)
            ' Date.MinValue shows the not-available text; any other date uses the current
            ' culture's general short date and time pattern.
            e.Value = If(value = Date.MinValue, My.Resources.Common_NotAvailable, value.ToString("g"))
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub dgvRemarks_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvRemarks.CellMouseDown
        ' A new press clears any scroll seen before.
        _gridScroll = False
    End Sub

    ''' <summary>
    ''' Leaving a row with the left button held drags the selected messages (as a cut) to the
    ''' navigation, where a group takes them.
    ''' </summary>
    Private Sub dgvRemarks_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRemarks.CellMouseLeave
        ' RowIndex >= 0 leaves out the header row; any modifier key, a scroll since the press, or
        ' an inactive or read-only list prevents the drag.
        If Not _gridScroll AndAlso MouseButtons = MouseButtons.Left AndAlso ModifierKeys = Keys.None AndAlso
           dgvRemarks.SelectedRows.Count > 0 AndAlso e.RowIndex >= 0 AndAlso ApplicationSettings.IsAdminModeEnabled AndAlso IsActiveList Then
            ' The cut fills the clipboard first, because the data object carries only a format
            ' name and an empty string, so a drop target has to take the messages from the
            ' clipboard.
            CopyRemarks(True)
            dgvRemarks.DoDragDrop(New DataObject("PRIRADEX.aws.remarkListEntry", String.Empty), DragDropEffects.Move Or DragDropEffects.Copy)
        End If
    End Sub

    Private Sub dgvRemarks_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvRemarks.Scroll
        ' Marks the press as a scroll until the next CellMouseDown.
        _gridScroll = True
    End Sub

#End Region

End Class
