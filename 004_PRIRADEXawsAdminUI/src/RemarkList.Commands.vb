' Command handlers behind the remark list's toolstrip and context menu: creating remarks from
' templates, editing and resolving, archiving, removing, toggling the enabled state, impact
' refresh, start-time shifting, export, external notification, template creation, and cut, copy
' and paste. Most handlers map the selected grid rows' ID cells to remarks in CurrentRemarkList,
' run a modal dialog or a store, and finish by calling ContentRefreshing unless the container
' already has a refresh pending. Archive, remove and paste store on a background task that waits
' for the shared LoadingMessage to be Nothing, sets it, and hands off to a matching Completed
' method on the UI thread, which clears it. Storage changes run inside a data source transaction;
' on failure it is rolled back, the group is force-refreshed and the exception is rethrown.
Imports PRIRADEX.Utils.UI.Forms
Imports PRIRADEX.aws.Admin.Core

Partial Friend Class RemarkList
  Inherits ContentBase
  Implements IChangeableOptions

  'Implementations

#Region "Events"

#Region "Toolstrip/Contextmenu handling"

  ''' <summary>
  ''' With no template passed, the template dialog supplies both the template and the start time;
  ''' with a template passed, the start time comes from selectedStartTime or from the selector
  ''' dialog. Cancelling any dialog exits early, but the Finally block still refreshes.
  ''' </summary>
  Private Sub AddRemarkFromTemplate(Optional selectedTemplate As RemarkTemplate = Nothing,
                                    Optional selectedStartTime As DateTime? = Nothing,
                                    Optional requiresConfirmationIfActiveRemarkWithSameExternalIdExists As Boolean = False,
                                    Optional requiresConfirmationIfActiveRemarkWithSameOriginExists As Boolean = False)

    ' Declared outside the Try so the Finally block can read it; it stays False on every early
    ' exit, so a cancelled dialog never publishes.
    Dim requestPublishing As Boolean = False
    Try
      'reference time to start from
      Dim startTime As DateTime = DateTime.Now
      'create remark template based remark
      If selectedTemplate Is Nothing Then
        Dim templateDialog As New frmRemarkTemplateToRemark(RemarkTemplateTargetType.Default)
        templateDialog.ShowDialog(ParentForm)
        If templateDialog.DialogResult <> DialogResult.OK Then Exit Sub
        startTime = templateDialog.StartTime
        selectedTemplate = templateDialog.Template
      Else
        ' A template whose Remark is Nothing is later converted from its MobileRemark, so the user
        ' must first accept the Mobile-to-Default target type mismatch.
        If selectedTemplate.Remark Is Nothing Then
          Dim mismatchDialog As New frmRemarkTemplateTargetTypeMismatch(RemarkTemplateTargetType.Mobile, RemarkTemplateTargetType.Default)
          mismatchDialog.ShowDialog(ParentForm)
          If mismatchDialog.DialogResult <> DialogResult.OK Then Exit Sub
        End If
        If selectedStartTime.HasValue Then
          startTime = selectedStartTime.Value
        Else
          Dim startTimeSelector As New frmRemarkTemplateToRemarkStartTimeSelector
          startTimeSelector.ShowDialog(ParentForm)
          If startTimeSelector.DialogResult <> DialogResult.OK Then Exit Sub
          startTime = startTimeSelector.StartTime
        End If
      End If
      'create a remark from the template
      Dim newRemark As Remark = Nothing
      ' A template with a Remark is copied into this group without properties; otherwise its
      ' MobileRemark is converted into this group.
      If selectedTemplate.Remark IsNot Nothing Then
        newRemark = selectedTemplate.Remark.Copy(RemarkGroup, RemarkPropertyCollection.NoProperties)
      Else
        newRemark = Remark.Convert(selectedTemplate.MobileRemark, RemarkGroup)
      End If
      newRemark.Origin = selectedTemplate.Key
      ' The argument is the offset from the copied start to the chosen time, e.g. a template start
      ' of 08:00 and a chosen 10:30 gives +02:30.
      newRemark.ShiftStartTime(startTime - newRemark.StartTime)
      ' The group's confirmation setting replaces whatever the template carried.
      newRemark.RequiredConfirmation = _remarkGroup.RequiredConfirmation
      ' open for edit (enables keybinds and communication buttons)
      Dim editOptions As RemarkEditOptions = RemarkEditOptions.IsCreatingFromTemplate
      ' Options are combined as flags, so both confirmation checks can be requested together with
      ' IsCreatingFromTemplate.
      If requiresConfirmationIfActiveRemarkWithSameExternalIdExists Then
        editOptions = editOptions Or RemarkEditOptions.RequiresConfirmationIfActiveRemarkWithSameExternalIdExists
      End If
      If requiresConfirmationIfActiveRemarkWithSameOriginExists Then
        editOptions = editOptions Or RemarkEditOptions.RequiresConfirmationIfActiveRemarkWithSameOriginExists
      End If
      Dim frm As New frmRemark(newRemark, editOptions)
      frm.ShowDialog(ParentForm)
      ' Only an OK result queues the new remark's ID in _remarksToSelect; a cancelled edit adds
      ' nothing.
      If frm.DialogResult = DialogResult.OK Then
        _remarksToSelect.Add(frm.Remark.Id)
      End If
      ' Read whatever the DialogResult was, so publishing can be requested even when the dialog
      ' was not closed with OK.
      requestPublishing = frm.PublishRequested
    Finally
      ' Runs before publishing, so the list is refreshed first; PublishRemarks is always called
      ' with False from these handlers.
      If Not ContentContainer.IsRefreshPending Then
        ContentRefreshing()
      End If
      If requestPublishing Then
        PublishRemarks(False)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Acts only when exactly one row is selected; isResolving picks IsResolve instead of None. The
  ''' refresh and any requested publish follow whatever the dialog's result was.
  ''' </summary>
  Private Sub EditRemark(isResolving As Boolean)
    If dgvRemarks.SelectedRows.Count = 1 Then
      ' The ID cell is found by column name; DirectCast throws if the cell does not hold a Guid.
      Dim remarkId As Guid = DirectCast(dgvRemarks.SelectedRows(0).Cells(clmID.Name).Value, Guid)
      'open for edit (enables keybinds and communication buttons)
      Dim oldRemark As Remark = CurrentRemarkList(remarkId)
      Dim frm As New frmRemark(oldRemark, If(isResolving, RemarkEditOptions.IsResolve, RemarkEditOptions.None))
      frm.ShowDialog(ParentForm)
      If frm.DialogResult = DialogResult.OK Then
        _remarksToSelect.Add(frm.Remark.Id)
      End If
      If Not ContentContainer.IsRefreshPending Then
        ContentRefreshing()
      End If
      If (frm.PublishRequested) Then
        PublishRemarks(False)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Parameterless overload that opens the selected remark for a plain edit.
  ''' </summary>
  Private Sub EditRemark()
    EditRemark(False)
  End Sub

  ''' <summary>
  ''' The singular message shows the single row's Reason cell, the plural one the row count. OK
  ''' hands over to ArchiveRemarksAsync, whose completion refreshes; cancelling refreshes here. With
  ''' no selection nothing happens.
  ''' </summary>
  Private Sub ArchiveRemarks()
    If dgvRemarks.SelectedRows.Count > 0 Then
      'confirmation
      Dim message As String
      If dgvRemarks.SelectedRows.Count = 1 Then
        message = String.Format(My.Resources.Common_MoveToArchivedBodySingular,
                                dgvRemarks.SelectedRows(0).Cells(clmReason.Index).Value.ToString)
      Else
        message = String.Format(My.Resources.Common_MoveToArchivedBodyPlural,
                                dgvRemarks.SelectedRows.Count)
      End If

      Dim confirmation As New frmEntryConfirmation(message,
                                                   My.Resources.Common_MoveToArchived,
                                                   My.Resources.Common_Archive,
                                                   My.Resources.QuestionmarkBlue,
                                                   Nothing)
      ' Shown without an owner, unlike the edit dialogs, which use ParentForm.
      confirmation.ShowDialog()
      If confirmation.DialogResult = Windows.Forms.DialogResult.OK Then
        'remove
        ArchiveRemarksAsync()
      Else
        If Not ContentContainer.IsRefreshPending Then
          ContentRefreshing()
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' IDs are read from the grid on the UI thread before Task.Run, so the background work touches
  ''' only the HashSet, which also drops duplicate IDs.
  ''' </summary>
  Private Sub ArchiveRemarksAsync()
    Dim selectedRemarks As New HashSet(Of Guid)
    'do in different thread so not the entire UI will hang
    For Each row As DataGridViewRow In dgvRemarks.SelectedRows
      Dim remarkId As Guid = DirectCast(row.Cells(clmID.Name).Value, Guid)
      selectedRemarks.Add(remarkId)
    Next
    Task.Run(Sub()
               Try
                 ' Polls every 500 ms until another operation's LoadingMessage is cleared and only
                 ' then starts the work; SetLoadingMessage shows it for the duration of the store.
                 Do While LoadingMessage IsNot Nothing
                   Threading.Thread.Sleep(500)
                 Loop
                 SetLoadingMessage(My.Resources.Common_Message_ProcessingData)
                 Data.DataSource.Current.BeginTransaction()
                 Try
                   'archive all marked remarks
                   For Each remarkId As Guid In selectedRemarks
                     ' The remark is looked up and added to the archive before it is removed from
                     ' the current list; in the reverse order the lookup would find nothing.
                     _remarkGroup.ArchivedRemarks.Add(CurrentRemarkList(remarkId))
                     CurrentRemarkList.Remove(remarkId)
                   Next
                   ' Both lists are stored inside one transaction, so the archive and the removal
                   ' commit or roll back together.
                   _remarkGroup.ArchivedRemarks.Store()
                   CurrentRemarkList.Store()
                   Data.DataSource.Current.CommitTransaction()
                 Catch ex As Exception
                   ' Rollback undoes only the store; the in-memory lists were already changed,
                   ' so the group is force-refreshed before the exception is rethrown to the
                   ' outer handler.
                   Data.DataSource.Current.RollbackTransaction()
                   _remarkGroup.ForceRefresh()
                   Throw
                 End Try
                 ' BeginInvoke needs a window handle; without one, LoadingMessage is just cleared
                 ' from the background thread and no refresh or error dialog follows.
                 If Me.IsHandleCreated Then
                   Me.BeginInvoke(Sub() ArchiveRemarksAsyncCompleted())
                 Else
                   LoadingMessage = Nothing
                 End If
               Catch ex As Exception
                 If Me.IsHandleCreated Then
                   ' The exception travels in the argument array; the lambda ignores its exc
                   ' parameter and uses the captured ex, which is the same object.
                   Me.BeginInvoke(Sub(exc As Exception) ArchiveRemarksAsyncCompleted(ex), New Object() {ex})
                 Else
                   LoadingMessage = Nothing
                 End If
               End Try
             End Sub)
  End Sub

  ''' <summary>
  ''' Runs on the UI thread and clears LoadingMessage first, so a task waiting in its polling loop
  ''' can start. A failure is logged under its own code, shown, and passed to the severity check
  ''' with False.
  ''' </summary>
  Private Sub ArchiveRemarksAsyncCompleted(Optional ex As Exception = Nothing)
    LoadingMessage = Nothing
    If ex IsNot Nothing Then
      Logger.Instance.Log(ex, "EDFC")
      ErrorDialog.ShowError(ex)
      ExceptionHandler.CheckExceptionSeverity(ex, False)
    End If
    If Not ContentContainer.IsRefreshPending Then
      ContentRefreshing()
    End If
  End Sub

  ''' <summary>
  ''' Shift must be the only modifier held when the command runs, because ModifierKeys is compared
  ''' for equality; Shift+Ctrl gives the move-to-removed wording.
  ''' </summary>
  Private Sub RemoveRemarks()
    Dim showPermanentConfirmation As Boolean = (ModifierKeys = Keys.Shift)
    If dgvRemarks.SelectedRows.Count > 0 Then
      'confirmation
      Dim message As String
      If dgvRemarks.SelectedRows.Count = 1 Then
        ' Holding Shift or viewing the Removed category selects the permanent-delete wording;
        ' otherwise the wording is for moving to Removed.
        message = String.Format(If(showPermanentConfirmation OrElse _listCategory = ListCategory.Removed,
                                   My.Resources.Common_MessageBox_DeleteBodySingular,
                                   My.Resources.Common_MoveToRemovedBodySingular),
                                dgvRemarks.SelectedRows(0).Cells(clmReason.Index).Value.ToString)
      Else
        message = String.Format(If(showPermanentConfirmation OrElse _listCategory = ListCategory.Removed,
                                   My.Resources.Common_MessageBox_DeleteBodyPlural,
                                   My.Resources.Common_MoveToRemovedBodyPlural),
                                dgvRemarks.SelectedRows.Count)
      End If

      ' In the permanent case the second dialog argument is Nothing instead of the move-to-removed
      ' text.
      Dim confirmation As New frmEntryConfirmation(message, If(showPermanentConfirmation OrElse _listCategory = ListCategory.Removed, Nothing, My.Resources.Common_MoveToRemoved), Nothing, Nothing, Nothing)
      confirmation.ShowDialog()
      If confirmation.DialogResult = Windows.Forms.DialogResult.OK Then
        'remove
        RemoveSelectedRemarks(showPermanentConfirmation)
      Else
        If Not ContentContainer.IsRefreshPending Then
          ContentRefreshing()
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Unlike archive and paste, this returns at once while another operation holds LoadingMessage,
  ''' rather than waiting for it.
  ''' </summary>
  Private Sub RemoveRemarksAsync(isPermanentRemove As Boolean)
    'Check if the async operation is already happening (for undo)
    If LoadingMessage IsNot Nothing Then Return
    Dim selectedRemarks As New HashSet(Of Guid)
    'do in different thread so not the entire UI will hang
    For Each row As DataGridViewRow In dgvRemarks.SelectedRows
      Dim remarkId As Guid = DirectCast(row.Cells(clmID.Name).Value, Guid)
      selectedRemarks.Add(remarkId)
    Next
    Task.Run(Sub()
               Try
                 Do While LoadingMessage IsNot Nothing
                   Threading.Thread.Sleep(500)
                 Loop
                 SetLoadingMessage(My.Resources.Common_Message_ProcessingData)
                 Data.DataSource.Current.BeginTransaction()
                 Try
                   'remove all marked remarks
                   For Each remarkId As Guid In selectedRemarks
                     ' A permanent remove deletes the entry from CurrentRemarkList; otherwise the
                     ' remark only gets Enabled = False and stays in the list.
                     If isPermanentRemove Then
                       CurrentRemarkList.Remove(remarkId)
                     Else
                       CurrentRemarkList(remarkId).Enabled = False
                     End If
                   Next
                   CurrentRemarkList.Store()
                   Data.DataSource.Current.CommitTransaction()
                 Catch ex As Exception
                   Data.DataSource.Current.RollbackTransaction()
                   _remarkGroup.ForceRefresh()
                   Throw
                 End Try
                 If Me.IsHandleCreated Then
                   Me.BeginInvoke(Sub() RemoveRemarksAsyncCompleted())
                 Else
                   LoadingMessage = Nothing
                 End If
               Catch ex As Exception
                 If Me.IsHandleCreated Then
                   Me.BeginInvoke(Sub(exc As Exception) RemoveRemarksAsyncCompleted(ex), New Object() {ex})
                 Else
                   LoadingMessage = Nothing
                 End If
               End Try
             End Sub)
  End Sub

  ''' <summary>
  ''' Same completion pattern as archiving, with its own log code.
  ''' </summary>
  Private Sub RemoveRemarksAsyncCompleted(Optional ex As Exception = Nothing)
    LoadingMessage = Nothing
    If ex IsNot Nothing Then
      Logger.Instance.Log(ex, "3CD8")
      ErrorDialog.ShowError(ex)
      ExceptionHandler.CheckExceptionSeverity(ex, False)
    End If
    If Not ContentContainer.IsRefreshPending Then
      ContentRefreshing()
    End If
  End Sub

  ''' <summary>
  ''' For a single row the remark's Enabled value is flipped. For several rows every selected remark
  ''' gets the inverse of the first selected row's state. The Finally block refreshes even when the
  ''' multi-row branch rethrows.
  ''' </summary>
  Private Sub ToggleRemarkStatus()
    Try
      'If multiple rows were selected, set the enabled state based on the enabled state of the first selected row
      If dgvRemarks.SelectedRows.Count = 1 Then
        Dim remarkId As Guid = DirectCast(dgvRemarks.SelectedRows(0).Cells(clmID.Name).Value, Guid)
        'Change the bool status for the remark object
        Dim prevEnabledValue As Boolean = CurrentRemarkList(remarkId).Enabled
        CurrentRemarkList(remarkId).Enabled = Not CurrentRemarkList(remarkId).Enabled
        ' If Enabled reads back unchanged after the assignment, nothing is stored and an
        ' information message is shown instead.
        If prevEnabledValue <> CurrentRemarkList(remarkId).Enabled Then
          CurrentRemarkList.Store()
        Else
          MessageBox.Show(ParentForm,
                          My.Resources.RemarkList_ToggleRemarkStatus_MessageBoxEnableNotPossibleBody,
                          My.Resources.RemarkList_ToggleRemarkStatus_MessageBoxEnableNotPossibleCaption,
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Information)
        End If
      ElseIf dgvRemarks.SelectedRows.Count > 1 Then
        Dim firstRemarkId As Guid = DirectCast(dgvRemarks.GetFirstSelectedRow.Cells(clmID.Name).Value, Guid)
        ' Example: if the first selected remark is enabled and the others are mixed, the target is
        ' False and every selected remark ends up disabled.
        Dim newEnabledState As Boolean = Not CurrentRemarkList(firstRemarkId).Enabled
        Try
          Data.DataSource.Current.BeginTransaction()
          For Each row As DataGridViewRow In dgvRemarks.SelectedRows
            Dim remarkId As Guid = DirectCast(row.Cells(clmID.Name).Value, Guid)
            'Change the bool status for the remark object
            If newEnabledState <> CurrentRemarkList(remarkId).Enabled Then
              CurrentRemarkList(remarkId).Enabled = newEnabledState
              CurrentRemarkList.Store()
            End If
          Next
          Data.DataSource.Current.CommitTransaction()
        Catch ex As Exception
          Data.DataSource.Current.RollbackTransaction()
          _remarkGroup.ForceRefresh()
          ' After the rollback and group refresh, the exception leaves this method once the outer
          ' Finally has refreshed the list.
          Throw
        End Try
      End If

    Finally
      If Not ContentContainer.IsRefreshPending Then
        ContentRefreshing()
      End If
    End Try
  End Sub

  Private Sub ResolveRemark()
    EditRemark(True)
  End Sub

  ''' <summary>
  ''' All selected remarks go to the dialog as IReadingConfirmationRemark together with the group;
  ''' the list is refreshed whatever the dialog returns.
  ''' </summary>
  Private Sub RefreshImpact()
    If dgvRemarks.SelectedRows.Count > 0 Then
      Dim selectedRemarks As New List(Of IReadingConfirmationRemark)
      For Each row As DataGridViewRow In dgvRemarks.SelectedRows
        Dim selectedRemark As Remark = CurrentRemarkList(DirectCast(row.Cells(clmID.Index).Value, Guid))
        selectedRemarks.Add(selectedRemark)
      Next
      Dim frm As New frmReadingConfirmationRefresh(selectedRemarks, _remarkGroup)
      frm.ShowDialog()
      'Announce possible change of state
      If Not ContentContainer.IsRefreshPending Then
        ContentRefreshing()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Single-row only; the list is stored only when the dialog returns OK.
  ''' </summary>
  Private Sub ShiftRemarkStartTime()
    If dgvRemarks.SelectedRows.Count = 1 Then
      Dim selectedRemark As Remark = CurrentRemarkList(DirectCast(dgvRemarks.SelectedRows(0).Cells(clmID.Index).Value, Guid))
      Dim frm As New frmRemarkShiftStartTime(selectedRemark)
      frm.ShowDialog()
      If frm.DialogResult = DialogResult.OK Then
        'Action possible change
        CurrentRemarkList.Store()
      End If
      'change may have occurred on time, requiring a refresh to update no matter what
      'Announce possible state change
      If Not ContentContainer.IsRefreshPending Then
        ContentRefreshing()
      End If
    End If
  End Sub

  Private Sub RemarkExcelExport()
    'Determine the current filter name
    Dim currentSelectedFilter As String = String.Empty
    ' Categories without a Case here, such as Removed, leave the filter name as String.Empty.
    Select Case _listCategory
      Case ListCategory.All
        currentSelectedFilter = My.Resources.RemarkGroupExport_FilterName_All
      Case ListCategory.Active
        currentSelectedFilter = My.Resources.RemarkGroupExport_FilterName_Active
      Case ListCategory.Pending
        currentSelectedFilter = My.Resources.RemarkGroupExport_FilterName_Pending
      Case ListCategory.Done
        currentSelectedFilter = My.Resources.RemarkGroupExport_FilterName_Completed
      Case ListCategory.Archived
        currentSelectedFilter = My.Resources.RemarkGroupExport_FilterName_Archived
    End Select

    'Select the remarks according to the filter
    Dim currentRemarksForCategory As List(Of Remark) = (From remarkEntry In CurrentRemarkList
                                                       Where IsRemarkValidForCategory(remarkEntry.Value)
                                                       Select remarkEntry.Value).ToList
    ' The export receives every remark in CurrentRemarkList that passes IsRemarkValidForCategory,
    ' not only the selected rows.
    Dim remarkGroupExportForm As PRIRADEX.aws.Admin.UI.Dialogs.Export.frmRemarkGroupExport = New PRIRADEX.aws.Admin.UI.Dialogs.Export.frmRemarkGroupExport(currentRemarksForCategory, _remarkGroup, currentSelectedFilter)
    remarkGroupExportForm.ShowDialog(Me)
    If Not ContentContainer.IsRefreshPending Then
      ContentRefreshing()
    End If
  End Sub


  ''' <summary>
  ''' Works on clones of the selected remarks. On the first call only, if any clone has email
  ''' recipients and the email settings are incomplete, the user must confirm before continuing;
  ''' declining refreshes and returns.
  ''' </summary>
  Private Sub NotifyExternalRecipients(Optional isRetry As Boolean = False)
    If dgvRemarks.SelectedRows.Count >= 1 Then
      Dim selectedRemarks As New Dictionary(Of Guid, Remark)
      For Each row As DataGridViewRow In dgvRemarks.SelectedRows
        Dim remarkId As Guid = DirectCast(row.Cells(clmID.Index).Value, Guid)
        'clone the underlying remarks collection
        Dim clone As Remark = CurrentRemarkList(remarkId).Clone
        ' The dictionary is keyed by clone ID, and Add throws if a key appears twice.
        selectedRemarks.Add(clone.Id, clone)
      Next
      'Before showing the remark content selector, display the reminder that the email settings should be configured
      If Not isRetry AndAlso selectedRemarks.Values.Any(Function(currentRemark) currentRemark.EmailRecipients.Any) Then
        If Not Settings.Instance.EmailSettings.IsComplete Then
          Dim message As String = My.Resources.Common_EmailSettings_Incomplete
          Dim emailSettingsMessageBox As New frmEntryConfirmation(message, My.Resources.Common_Continue, My.Resources.Common_EmailSettings_Incomplete_Title, My.Resources.QuestionmarkBlue, Nothing)
          If emailSettingsMessageBox.ShowDialog <> DialogResult.OK Then
            If Not ContentContainer.IsRefreshPending Then
              ContentRefreshing()
            End If
            Return
          End If
        End If
      End If

      Dim externalRecipients As New frmExternalRecipientsContentSelector(selectedRemarks)
      externalRecipients.ShowReloadedMessage = isRetry
      externalRecipients.ShowDialog(Me)

      ' On Retry the method is posted again with isRetry True. That call re-reads the selection,
      ' skips the email reminder and shows the reloaded message; the refresh is left to that later
      ' call.
      If externalRecipients.DialogResult = Windows.Forms.DialogResult.Retry Then
        Me.BeginInvoke(New Action(Of Boolean)(AddressOf NotifyExternalRecipients), New Object() {True})
      Else
        If Not ContentContainer.IsRefreshPending Then
          ContentRefreshing()
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' create a template based on the selected remark
  ''' </summary>
  Private Sub CreateTemplateFromRemark()
    ' Single-row only; on OK the new template is added to the folder chosen in the dialog, under
    ' its ID, and that folder is stored.
    If dgvRemarks.SelectedRows.Count = 1 Then
      Dim remarkId As Guid = DirectCast(dgvRemarks.SelectedRows(0).Cells(clmID.Name).Value, Guid)
      Dim selectedRemark As Remark = CurrentRemarkList.Item(remarkId)
      Dim templateForm As New frmRemarkTemplateFromRemark(selectedRemark)
      templateForm.ShowDialog(ParentForm)
      If templateForm.DialogResult = DialogResult.OK Then
        templateForm.SelectedFolder.Templates.Add(templateForm.Template.ID, templateForm.Template)
        'store the current remark list
        templateForm.SelectedFolder.Store()
      End If
      If Not ContentContainer.IsRefreshPending Then
        ContentRefreshing()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Single-row only. Save errors are logged and shown without the severity check used by the async
  ''' handlers, and the list is refreshed whether or not a file was written.
  ''' </summary>
  Private Sub CreateAndExportRemarkXmlTemplate()
    If dgvRemarks.SelectedRows.Count = 1 Then
      Dim remarkId As Guid = DirectCast(dgvRemarks.SelectedRows(0).Cells(clmID.Name).Value, Guid)
      Dim selectedRemark As Remark = CurrentRemarkList.Item(remarkId)

      Dim dlg As New SaveFileDialog
      dlg.AddExtension = True
      dlg.CheckPathExists = True
      dlg.DefaultExt = Core.Constants.RemarkXmlTemplateFileExtension
      dlg.Filter = String.Format(My.Resources.Common_RemarkXmlTemplateFilter, Core.Constants.RemarkXmlTemplateFileExtension)
      ' Invalid file-name characters in the default reason become separators joined with "-", e.g.
      ' "A/B" gives "A-B" and "A//B" gives "A--B".
      dlg.FileName = My.Resources.Common_RemarkXmlTemplateDefaultNamePrefix & String.Join("-", selectedRemark.Reason.Default.Split(IO.Path.GetInvalidFileNameChars)) & Core.Constants.RemarkXmlTemplateFileExtension

      If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        Try
          RemarkTemplateXmlFile.SaveRemark(selectedRemark, dlg.FileName)
        Catch ex As Exception
          Logger.Instance.Log(ex, "1A33")
          ErrorDialog.ShowError(ex)
        End Try
      End If
      If Not ContentContainer.IsRefreshPending Then
        ContentRefreshing()
      End If

    End If
  End Sub

#End Region

#Region "Data Handling"
  ''' <summary>
  ''' Cutting is refused in the Removed and Archived views. Each clipboard item holds the source
  ''' list and the remark, and True marks the clipboard as a cut. Remarks move only when pasted.
  ''' </summary>
  Private Sub MoveRemarks()
    'Allow only for cut operation when the current list category is not Removed or Archived
    If (_listCategory <> ListCategory.Removed AndAlso _listCategory <> ListCategory.Archived) AndAlso dgvRemarks.SelectedRows.Count > 0 Then
      Dim clipboardItems As New List(Of Clipboard(Of ClipboardContext).Item)
      For Each row As DataGridViewRow In dgvRemarks.SelectedRows
        Dim remarkId As Guid = DirectCast(row.Cells(clmID.Name).Value, Guid)
        clipboardItems.Add(New Clipboard(Of ClipboardContext).Item(CurrentRemarkList, CurrentRemarkList(remarkId)))
      Next
      ContentContainer.Clipboard.AddItems(ClipboardContext.Remarks, clipboardItems, True)
      If clipboardItems.Count = 1 Then
        ' A single item is reported through ItemChanged; with several, Nothing is reported.
        RaiseEvent ItemChanged(clipboardItems.First.Value)
      Else
        RaiseEvent ItemChanged(Nothing)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Unlike a cut, copying is allowed from Archived; only Removed is excluded. False marks the
  ''' clipboard as a copy.
  ''' </summary>
  Private Sub CopyRemarks()
    'Allow only for copy operation when the current list category is not Removed
    If _listCategory <> ListCategory.Removed AndAlso dgvRemarks.SelectedRows.Count > 0 Then
      Dim clipboardItems As New List(Of Clipboard(Of ClipboardContext).Item)
      For Each row As DataGridViewRow In dgvRemarks.SelectedRows
        Dim remarkId As Guid = DirectCast(row.Cells(clmID.Name).Value, Guid)
        clipboardItems.Add(New Clipboard(Of ClipboardContext).Item(CurrentRemarkList, CurrentRemarkList(remarkId)))
      Next
      ContentContainer.Clipboard.AddItems(ClipboardContext.Remarks, clipboardItems, False)
      If clipboardItems.Count = 1 Then
        RaiseEvent ItemChanged(DirectCast(clipboardItems.First.Value, Remark))
      Else
        RaiseEvent ItemChanged(Nothing)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Only Remarks and MobileRemarks clipboard contexts are pasted; any other context does nothing.
  ''' </summary>
  Private Sub PasteRemarks()
    'Only allow paste if current selected list is not 'Removed' or 'Archived'
    If (_listCategory <> ListCategory.Removed AndAlso _listCategory <> ListCategory.Archived) Then
      If ContentContainer.Clipboard.Context = ClipboardContext.Remarks Then
        PasteRemarksAsync()
      ElseIf ContentContainer.Clipboard.Context = ClipboardContext.MobileRemarks Then
        PasteMobileRemarksAsync()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Reads the clipboard on the background thread, not the grid. Every copy, every source removal
  ''' for a cut and the final store share one transaction.
  ''' </summary>
  Private Sub PasteRemarksAsync()
    Task.Run(Sub()
               Try
                 Do While LoadingMessage IsNot Nothing
                   Threading.Thread.Sleep(500)
                 Loop
                 SetLoadingMessage(My.Resources.Common_Message_ProcessingData)
                 Data.DataSource.Current.BeginTransaction()
                 Try
                   For Each item As Clipboard(Of ClipboardContext).Item In ContentContainer.Clipboard.Items
                     Dim sourceItem As Remark = DirectCast(item.Value, Remark)
                     'do not paste the remark in the same group when performing cut operation.
                     'copy/paste may effectively result in duplicate entries, this is intended behavior.
                     If (ContentContainer.Clipboard.IsCut AndAlso sourceItem.RemarkGroup.ID.Equals(_remarkGroup.ID)) Then
                       Continue For
                     Else
                       Dim remarkCopy As Remark = sourceItem.Copy(_remarkGroup, Nothing)
                       ' The copy's Reason.Default is replaced by the name FindNextPossibleName
                       ' returns for the "Reason.Default" property path, based on the copied value
                       ' and checked against CurrentRemarkList.
                       remarkCopy.Reason.Default = Global.PRIRADEX.aws.Admin.Core.ExtensionMethods.FindNextPossibleName(CurrentRemarkList, String.Format("{0}.{1}", "Reason", "Default"), remarkCopy.Reason.Default)
                       remarkCopy.RequiredConfirmation = _remarkGroup.RequiredConfirmation
                       CurrentRemarkList.Add(remarkCopy)
                       _remarksToSelect.Add(remarkCopy.Id)
                       If ContentContainer.Clipboard.IsCut Then
                         'remove the pasted remark from its source
                         Dim sourceRemarks As Remarks = DirectCast(item.Source, Remarks)
                         ' For a cut, each source list is updated and stored per item, still
                         ' inside the open transaction.
                         sourceRemarks.Remove(sourceItem.Id)
                         sourceRemarks.Store()
                       End If
                     End If
                   Next
                   CurrentRemarkList.Store()
                   Data.DataSource.Current.CommitTransaction()
                 Catch ex As Exception
                   Data.DataSource.Current.RollbackTransaction()
                   _remarkGroup.ForceRefresh()
                   Throw
                 End Try
                 'If operation is set to cut, clear the items
                 If ContentContainer.Clipboard.IsCut Then
                   ContentContainer.Clipboard.ClearItems()
                 End If
                 If Me.IsHandleCreated Then
                   Me.BeginInvoke(New Action(Sub() PasteRemarksAsyncCompleted()))
                 Else
                   LoadingMessage = Nothing
                 End If
               Catch ex As Exception
                 If Me.IsHandleCreated Then
                   Me.BeginInvoke(New Action(Of Exception)(AddressOf PasteRemarksAsyncCompleted), New Object() {ex})
                 Else
                   LoadingMessage = Nothing
                 End If
               End Try
             End Sub)
  End Sub

  ''' <summary>
  ''' Same completion pattern as the other async handlers, with its own log code; it also runs for
  ''' paste failures, where the rollback has already happened.
  ''' </summary>
  Private Sub PasteRemarksAsyncCompleted(Optional ex As Exception = Nothing)
    LoadingMessage = Nothing
    If ex IsNot Nothing Then
      Logger.Instance.Log(ex, "696A")
      ErrorDialog.ShowError(ex)
      ExceptionHandler.CheckExceptionSeverity(ex, False)
    End If
    If Not ContentContainer.IsRefreshPending Then
      ContentRefreshing()
    End If
  End Sub

#End Region

#End Region

End Class
