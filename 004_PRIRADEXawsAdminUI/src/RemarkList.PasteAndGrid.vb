' Pastes clipboard remarks into this remark list, restores removed or archived remarks, and fills
' and maintains the remarks grid. The paste and restore work runs in Task.Run. Dialogs and
' completion handlers are sent back to the UI thread with Invoke or BeginInvoke, and
' LoadingMessage serves as a busy flag that these operations share. Selection survives refreshes
' through _remarksToSelect: it is filled by RememberGridSelection, SelectRemarks, paste or
' preview, and RestoreRowSelection applies it and then clears it. Grid helpers check
' InvokeRequired and re-invoke themselves, so worker threads may call them.
Option Strict On
Option Explicit On

Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.UI
Imports PRIRADEX.Utils.UI.Forms

Partial Friend Class RemarkList
  Inherits ContentBase
  Implements IChangeableOptions

#Region "Private Fields"

#End Region

#Region "Private Functions"

  ''' <summary>
  ''' Converts each clipboard item into a Remark of _remarkGroup and lets the user edit the results
  ''' in a dialog. The edited remarks are then added to CurrentRemarkList inside a DataSource
  ''' transaction, and for a cut each source item is removed from its MobileRemarks list. The method
  ''' returns at once, and the outcome is reported through PasteMobileRemarksAsyncCompleted on the
  ''' UI thread.
  ''' </summary>
  Private Sub PasteMobileRemarksAsync()
    Task.Run(Sub()
               Try
                 'Convert mobile remarks into limited RA remarks
                 Dim convertedRemarks = New List(Of Remark)
                 ' Maps each new remark's Id back to its clipboard item, so the cut step can still
                 ' find the source list and the original Id after editing. It is filled only for a
                 ' cut. Dictionary.Add throws on a duplicate Id, and the outer Catch then aborts
                 ' the whole paste.
                 Dim cutRemarksByMemberRemark = New Dictionary(Of Guid, Clipboard(Of ClipboardContext).Item)
                 For Each itm In ContentContainer.Clipboard.Items
                   ' DirectCast throws if a clipboard value is not a MobileRemark; the outer Catch
                   ' reports this as an error before anything is stored.
                   Dim newRemark = Remark.Convert(DirectCast(itm.Value, MobileRemark), _remarkGroup)
                   If ContentContainer.Clipboard.IsCut Then
                     cutRemarksByMemberRemark.Add(newRemark.Id, itm)
                   End If

                   convertedRemarks.Add(newRemark)
                 Next

                 ' ShowRemarkEditor blocks this worker until the modal dialog on the UI thread
                 ' closes. Nothing means the user cancelled: nothing is stored, but the completion
                 ' handler still runs and refreshes.
                 Dim remarks As IEnumerable(Of RemarkBase) = ShowRemarkEditor(convertedRemarks)

                 'Wait for any running calls to this method to end in case pasteAsync touches the UI.
                 While LoadingMessage IsNot Nothing
                   ' Polls every 500 ms until another operation has cleared its busy message, then
                   ' claims the flag for this paste.
                   Threading.Thread.Sleep(500)
                 End While
                 ' This message is cleared again either by PasteMobileRemarksAsyncCompleted or by
                 ' the handle-less branches below.
                 SetLoadingMessage(My.Resources.Common_Message_ProcessingData)

                 If remarks IsNot Nothing Then
                   Try
                     'RmkEdt handles the values set in the grid
                     DataSource.Current.BeginTransaction()

                     For Each convertedRemark As RemarkBase In remarks
                       ' The editor returns RemarkBase, but the list only holds Remark instances,
                       ' so a different type fails here and is rolled back.
                       Dim regularRemark = DirectCast(convertedRemark, Remark)
                       ' Only added in memory here; the Store call after the loop persists it
                       ' within the same transaction.
                       CurrentRemarkList.Add(regularRemark)
                       ' Queued so that RestoreRowSelection selects the pasted rows after the
                       ' refresh.
                       _remarksToSelect.Add(regularRemark.Id)

                       'Cut operation:
                       'Remove the remark from the member remarklist once it has been stored with the new parent.
                       'If this fails it has been stored twice and will be saved twice, but the possibility that the transaction above fails
                       'after the remark is removed from the member remarklist, is relatively nil.
                       If ContentContainer.Clipboard.IsCut Then
                         ' Looks up the clipboard item by the Id of the remark returned from the
                         ' editor, so the editor must keep the Ids it was given. A missing key
                         ' throws and rolls the transaction back.
                         Dim mobileRemarks = DirectCast(cutRemarksByMemberRemark(convertedRemark.Id).Source, MobileRemarks)
                         mobileRemarks.Remove(DirectCast(cutRemarksByMemberRemark(convertedRemark.Id).Value, MobileRemark).Id)
                         ' Each source list is stored as soon as its item is removed, inside the
                         ' same transaction as the new list.
                         mobileRemarks.Store()
                       End If
                     Next

                     CurrentRemarkList.Store()

                     ' Committed only after every add, every cut removal and the list Store have
                     ' succeeded.
                     DataSource.Current.CommitTransaction()
                   Catch ex As Exception
                     'Multi-operation, something went wrong, rollback and break.
                     DataSource.Current.RollbackTransaction()
                     'Data has not changed when restoring fails.  Reload to keep grid and data in sync.
                     _remarkGroup.ForceRefresh()
                     ' Rethrown so the outer Catch reports the error on the UI thread.
                     Throw
                   End Try

                   If ContentContainer.Clipboard.IsCut Then
                     ' The clipboard is emptied only after a committed cut, because its items now
                     ' refer to removed remarks. A copied clipboard stays available for further
                     ' pastes.
                     ContentContainer.Clipboard.ClearItems()
                   End If
                 End If

                 ' BeginInvoke needs a window handle. Without one, only the busy flag is cleared
                 ' and no refresh or dialog happens.
                 If IsHandleCreated Then
                   BeginInvoke(New Action(Sub()
                                            PasteMobileRemarksAsyncCompleted()
                                          End Sub))
                 Else
                   LoadingMessage = Nothing
                 End If
               Catch ex As Exception
                 If IsHandleCreated Then
                   'Show dialogs on main thread
                   BeginInvoke(New Action(Of Exception)(AddressOf PasteMobileRemarksAsyncCompleted), ex)
                 Else
                   LoadingMessage = Nothing
                 End If
               End Try
             End Sub)
  End Sub

  ''' <summary>
  ''' Runs on the UI thread. It clears the busy flag and, on failure, logs the error, shows it and
  ''' checks its severity. It then refreshes unless a refresh is already pending, so the grid
  ''' matches the stored data after either success or rollback.
  ''' </summary>
  Private Sub PasteMobileRemarksAsyncCompleted(Optional ex As Exception = Nothing)
    LoadingMessage = Nothing

    If ex IsNot Nothing Then
      Logger.Instance.Log(ex, "BF8C")
      ErrorDialog.ShowError(ex)
      ExceptionHandler.CheckExceptionSeverity(ex, False)
    End If

    If Not ContentContainer.IsRefreshPending Then
      ContentRefreshing()
    End If
  End Sub

  ''' <summary>
  ''' When called from a worker, it re-invokes itself synchronously on the UI thread and returns
  ''' that result. It returns the edited remarks on OK and Nothing on any other dialog result.
  ''' </summary>
  Private Function ShowRemarkEditor(convertedRemarks As IEnumerable(Of RemarkBase)) As IEnumerable(Of RemarkBase)
    If InvokeRequired Then
      Return DirectCast(Invoke(New Func(Of IEnumerable(Of RemarkBase), IEnumerable(Of RemarkBase))(AddressOf ShowRemarkEditor), convertedRemarks), IEnumerable(Of RemarkBase))
    Else
      Using remarkEditor = New frmPastedRemarksEditor(frmPastedRemarksEditor.EditMode.ConvertMessages, convertedRemarks)

        remarkEditor.ShowDialog(ParentForm)

        If remarkEditor.DialogResult = DialogResult.OK Then
          Return remarkEditor.Remarks
        Else
          Return Nothing
        End If
      End Using
    End If
  End Function

  ''' <summary>
  ''' Pastes only when the list is not the Removed or Archived view and the clipboard holds exactly
  ''' one remark-template entry; otherwise it returns silently. TryCast ignores values that are not
  ''' a RemarkTemplate.
  ''' </summary>
  Private Sub PasteRemarkTemplate()
    If _listCategory = ListCategory.Removed OrElse _listCategory = ListCategory.Archived OrElse _
       ContentContainer.Clipboard.Context <> ClipboardContext.RemarkTemplateListEntity OrElse _
       ContentContainer.Clipboard.Items.Count <> 1 Then Return

    Dim template As RemarkTemplate = TryCast(ContentContainer.Clipboard.Items(0).Value, RemarkTemplate)

    If template IsNot Nothing Then
      AddRemarkFromTemplate(template, Nothing, False, False)
    End If
  End Sub

  Private Sub RestoreRemarks()
    If dgvRemarks.SelectedRows.Count = 0 Then Return

    RestoreSelectedRemarks()
  End Sub

  ''' <summary>
  ''' Runs on the UI thread first: it sets the busy flag and reads the selected Ids from the grid
  ''' before Task.Run. The HashSet drops a row Id that appears twice.
  ''' </summary>
  Private Sub RestoreRemarksAsync()
    LoadingMessage = My.Resources.Common_Message_ProcessingData

    Dim deletedRemarkIds As New HashSet(Of Guid)
    For Each row As DataGridViewRow In dgvRemarks.SelectedRows
      Dim deletedRemarkId = DirectCast(row.Cells(clmID.Name).Value, Guid)
      deletedRemarkIds.Add(deletedRemarkId)
    Next

    Task.Run(Sub()
               Try
                 For Each restoreRemarkId In deletedRemarkIds
                   ' The indexer looks the remark up by Id in the list currently shown, which is
                   ' the list the restored remark is taken from.
                   Dim restoreRemark = CurrentRemarkList(restoreRemarkId)

                   ' Back into the group's remarks, without its removal or archival data.
                   _remarkGroup.Remarks.Add(restoreRemark)
                   CurrentRemarkList.Remove(restoreRemarkId)
                   ' Archival and removal data is cleared after the move, so the remark no longer
                   ' counts as removed or archived once stored.
                   restoreRemark.ClearArchivalAndRemovalInformation()
                 Next

                 ' One Store of both lists after all remarks are moved.
                 CurrentRemarkList.Store()
                 ' Both lists are stored once after the loop. An error from either Store, or from
                 ' any earlier step, goes to the Catch and is reported by
                 ' RestoreRemarksAsyncCompleted.
                 _remarkGroup.Remarks.Store()

                 If IsHandleCreated Then
                   BeginInvoke(New Action(Sub()
                                            RestoreRemarksAsyncCompleted()
                                          End Sub))
                 Else
                   LoadingMessage = Nothing
                 End If
               Catch ex As Exception
                 If IsHandleCreated Then
                   BeginInvoke(New Action(Of Exception)(AddressOf RestoreRemarksAsyncCompleted), ex)
                 Else
                   LoadingMessage = Nothing
                 End If
               End Try
             End Sub)
  End Sub

  ''' <summary>
  ''' Same completion pattern as the paste: clear the flag, report any error, then refresh unless a
  ''' refresh is already pending.
  ''' </summary>
  Private Sub RestoreRemarksAsyncCompleted(Optional ex As Exception = Nothing)
    LoadingMessage = Nothing

    If ex IsNot Nothing Then
      Logger.Instance.Log(ex, "D86E")
      ErrorDialog.ShowError(ex)
      ExceptionHandler.CheckExceptionSeverity(ex, False)
    End If

    If Not ContentContainer.IsRefreshPending Then
      ContentRefreshing()
    End If
  End Sub

  ''' <summary>
  ''' Ids are appended to any that are already queued. An empty collection leaves both the queue and
  ''' the grid selection untouched.
  ''' </summary>
  Private Sub SelectRemarks(remarkIds As ICollection(Of Guid))
    If remarkIds.Any Then
      _remarksToSelect.AddRange(remarkIds)

      RestoreRowSelection()
    End If
  End Sub

  ''' <summary>
  ''' Decides whether a remark belongs in the current tab by comparing now with the earliest
  ''' fragment start time and with CurrentEndTime. For example, with a start of 09:00 and an end of
  ''' 11:00, at 10:00 only Active returns True, Pending and Done return False, and Removed, Archived
  ''' and All accept any remark. Any other category falls through to False.
  ''' </summary>
  Private Function IsRemarkValidForCategory(checkedRemark As Remark) As Boolean
    Dim now As Date = Date.Now
    Dim startTime As Date = Remark.GetEarliestFragmentStartTime(checkedRemark.StartTime, checkedRemark.Warnings.Values.ToList)

    Select Case _listCategory
      Case ListCategory.Pending
        If now < startTime Then Return True
      Case ListCategory.Active
        If now >= startTime AndAlso
           now < checkedRemark.CurrentEndTime Then Return True
      Case ListCategory.Done
        If now >= checkedRemark.CurrentEndTime Then Return True
      Case ListCategory.Removed, ListCategory.Archived, ListCategory.All
        Return True
    End Select

    Return False
  End Function

  Private Sub RestoreGridSettings()
    If InvokeRequired Then
      Invoke(New Action(AddressOf RestoreGridSettings))
    Else
      ' Saved column settings are applied in the order of their stored Order value.
      dgvRemarks.RestoreColumnSettings(From columnSetting In My.Settings.RemarkColumnSettings Order By columnSetting.Order)

      'Removed Date
      clmRemovedBy.Visible = _listCategory = ListCategory.Removed
      clmRemovalDate.Visible = _listCategory = ListCategory.Removed
      ' A column whose DisplayIndex still equals its Index is moved to the front, with the removal
      ' date first and removed-by second; a column that has been moved already keeps its place.
      ' The archival pair below follows the same rule.
      If clmRemovalDate.DisplayIndex = clmRemovalDate.Index Then clmRemovalDate.DisplayIndex = 0
      If clmRemovedBy.DisplayIndex = clmRemovedBy.Index Then clmRemovedBy.DisplayIndex = 1

      'Archival Date
      clmArchivedBy.Visible = _listCategory = ListCategory.Archived
      clmArchivalDate.Visible = _listCategory = ListCategory.Archived
      If clmArchivalDate.DisplayIndex = clmArchivalDate.Index Then clmArchivalDate.DisplayIndex = 0
      If clmArchivedBy.DisplayIndex = clmArchivedBy.Index Then clmArchivedBy.DisplayIndex = 1
    End If
  End Sub

  Private Sub RestoreGridSort()
    If InvokeRequired Then
      Invoke(New Action(AddressOf RestoreGridSort))
    Else
      dgvRemarks.RestoreGridSort()
    End If
  End Sub

  Private Sub RemoveUnnecessaryGridRows()
    If InvokeRequired Then
      Invoke(New Action(AddressOf RemoveUnnecessaryGridRows))
    Else
      'Find all rows that are no longer neccesary and remove them
      For Each unnecessaryRowId As Guid In dgvRemarks.RowIdentifier.Except(FilteredRemarksList.Keys).ToList
        dgvRemarks.RemoveRow(unnecessaryRowId)
      Next
    End If
  End Sub

  Private Sub RememberGridSelection()
    If InvokeRequired Then
      Invoke(New Action(AddressOf RememberGridSelection))
    Else
      ' Captures the live selection only when nothing is queued, so an explicit selection from a
      ' paste, a preview or SelectRemarks wins over it.
      If Not _remarksToSelect.Any Then
        'Get current selection (if it is not predefined)
        For Each row As DataGridViewRow In dgvRemarks.SelectedRows
          Dim remarkId As Guid = DirectCast(row.Cells(clmID.Name).Value, Guid)

          _remarksToSelect.Add(remarkId)
        Next
      End If
    End If
  End Sub

  ''' <summary>
  ''' Clears the selection, then selects each queued Id whose row exists and is visible, and empties
  ''' the queue. Ids for missing or hidden rows are simply dropped.
  ''' </summary>
  Private Sub RestoreRowSelection()
    If InvokeRequired Then
      Invoke(New Action(AddressOf RestoreRowSelection))
    Else
      Try
        dgvRemarks.ClearSelection()

        If Not _remarksToSelect.Any Then Return

        'Set predefined or remembered selection
        For Each remarkId In _remarksToSelect
          Dim row As DataGridViewRow = dgvRemarks.TryGetRow(remarkId)

          If row IsNot Nothing AndAlso row.Visible Then row.Selected = True
        Next

        _remarksToSelect.Clear()
      Finally
        ' The handler is called directly in Finally, so selection-dependent state updates even
        ' when nothing was queued or the handler is detached by BeginGridUpdate.
        dgvRemarks_SelectionChanged(dgvRemarks, EventArgs.Empty)
      End Try
    End If
  End Sub

  Private Function CreateRemarkRow(remark As Remark) As DataGridViewRow
    Dim row = New DataGridViewRow
    ' CreateCells builds one cell per dgvRemarks column, which EditRemarkRow needs for its
    ' index-based cell access.
    row.CreateCells(dgvRemarks)

    EditRemarkRow(row, remark)
    Return row
  End Function

  ''' <summary>
  ''' Fills every cell from the remark and returns the same row. Icon columns are paired with hidden
  ''' value columns holding a sortable SortIndex; the status value column holds Enabled instead.
  ''' </summary>
  Private Function EditRemarkRow(row As DataGridViewRow, remark As Remark) As DataGridViewRow
    Dim imageData = remark.Type.GetTypeImage
    row.Cells(clmTypeImage.Index).Value = imageData.Icon
    row.Cells(clmTypeImage.Index).ToolTipText = imageData.ToolTip
    row.Cells(clmTypeImageValue.Index).Value = imageData.SortIndex

    imageData = remark.PresentationType.GetTypeImage
    row.Cells(clmPresentationType.Index).Value = imageData.Icon
    row.Cells(clmPresentationType.Index).ToolTipText = imageData.ToolTip
    row.Cells(clmPresentationTypeValue.Index).Value = imageData.SortIndex

    imageData = remark.GetStatusImage
    row.Cells(clmStatus.Index).Value = imageData.Icon
    row.Cells(clmStatus.Index).ToolTipText = imageData.ToolTip
    row.Cells(clmStatusValue.Index).Value = remark.Enabled

    imageData = remark.TimeSpecification.GetTypeImage
    row.Cells(clmTimeSpecification.Index).Value = imageData.Icon
    row.Cells(clmTimeSpecification.Index).ToolTipText = imageData.ToolTip
    row.Cells(clmTimeSpecificationValue.Index).Value = imageData.SortIndex

    row.Cells(clmReason.Index).Value = remark.Reason.Default
    ' The XML message is turned into plain text first, and then its variables are resolved against
    ' the remark, with dates formatted by ToLiteralDateTime.
    row.Cells(clmMessage.Index).Value = VariableResolver.Resolve(TextConverter.XmlToPlainText(remark.Message.Default, True), remark, AddressOf ExtensionMethods.ToLiteralDateTime, True)
    row.Cells(clmStartTime.Index).ValueType = GetType(Date)
    row.Cells(clmStartTime.Index).Value = remark.StartTime
    row.Cells(clmEndTime.Index).ValueType = GetType(Date)
    row.Cells(clmEndTime.Index).Value = remark.CurrentEndTime
    row.Cells(clmID.Index).Value = remark.Id

    row.Cells(clmCreationDate.Index).ValueType = GetType(Date)
    row.Cells(clmCreationDate.Index).Value = remark.CreationDate

    row.Cells(clmModificationDate.Index).ValueType = GetType(Date)
    row.Cells(clmModificationDate.Index).Value = remark.ModificationDate

    row.Cells(clmArchivalDate.Index).ValueType = GetType(Date)
    row.Cells(clmArchivalDate.Index).Value = remark.ArchivalDate

    row.Cells(clmRemovalDate.Index).ValueType = GetType(Date)
    row.Cells(clmRemovalDate.Index).Value = remark.RemovalDate

    ' Empty text fields show Common_NotAvailable. Notice shows an empty string instead, with its
    ' line breaks flattened to spaces.
    row.Cells(clmCreatedBy.Index).Value = If(Not String.IsNullOrEmpty(remark.CreatedBy), remark.CreatedBy, My.Resources.Common_NotAvailable)
    row.Cells(clmModifiedBy.Index).Value = If(Not String.IsNullOrEmpty(remark.ModifiedBy), remark.ModifiedBy, My.Resources.Common_NotAvailable)
    row.Cells(clmArchivedBy.Index).Value = If(Not String.IsNullOrEmpty(remark.ArchivedBy), remark.ArchivedBy, My.Resources.Common_NotAvailable)
    row.Cells(clmRemovedBy.Index).Value = If(Not String.IsNullOrEmpty(remark.RemovedBy), remark.RemovedBy, My.Resources.Common_NotAvailable)

    row.Cells(clmNotice.Index).Value = If(Not String.IsNullOrEmpty(remark.Notice), remark.Notice.Replace(Environment.NewLine, " "), String.Empty)

    row.Cells(clmExternalId.Index).Value = If(Not String.IsNullOrEmpty(remark.ExternalId), remark.ExternalId, My.Resources.Common_NotAvailable)
    row.Cells(clmOrigin.Index).Value = If(Not String.IsNullOrEmpty(remark.Origin), remark.Origin, My.Resources.Common_NotAvailable)

    ' Tags are ordered by Tag's own ordering and joined with commas.
    row.Cells(clmTags.Index).Value = If(Not remark.Tags.Any,
                                        My.Resources.Common_NotAvailable,
                                        String.Join(", ", remark.Tags.Values.OfType(Of Tag).OrderBy(Function(t) t)))

    row.Cells(clmContentType.Index).Value = remark.ContentType.GetCaption()

    Dim appGroupNames = From group In remark.ApplicationGroups Select group.Value.Name
    Dim appNames = From application In remark.Applications Select application.Value.Name

    ' Application group names come first, followed by application names. With neither, the join
    ' yields an empty string.
    Dim applications As String = String.Join(", ", appGroupNames.Concat(appNames))
    row.Cells(clmApplications.Index).Value = If(Not String.IsNullOrEmpty(applications), applications, String.Empty)

    ' Visibility follows the current search text, and RestoreRowSelection never selects a hidden
    ' row.
    row.Visible = remark.MatchesSearch(sbxFilter.Text)

    row.DeselectWhenInvisible

    RefreshImpactValue(row, remark)

    Return row
  End Function

  ''' <summary>
  ''' Sets the impact cell text from the reading-confirmation state; a state outside these cases
  ''' leaves it empty. The tooltip is written only for the two value states, so a row that leaves
  ''' those states keeps its old tooltip.
  ''' </summary>
  Private Sub RefreshImpactValue(row As DataGridViewRow, remark As IReadingConfirmationRemark)
    Dim impactValue As String = String.Empty
    Dim longImpactValue As String = String.Empty

    Select Case remark.ReadingConfirmationState
      Case ReadingConfirmationCountState.Disabled
        impactValue = My.Resources.Common_ReadingConfirmation_Disabled

      Case ReadingConfirmationCountState.Pending
        If remark.IsRemarkPublishedOnce Then
          impactValue = My.Resources.Common_ReadingConfirmation_Pending
        Else
          impactValue = My.Resources.Common_ReadingConfirmation_Unpublished
        End If

      Case ReadingConfirmationCountState.RefreshRequired
        impactValue = My.Resources.Common_ReadingConfirmation_RefreshRequired

      Case ReadingConfirmationCountState.ValueAvailableTemporary
        impactValue = String.Format(My.Resources.Common_ReadingConfirmation_TemporaryCount, remark.Impact.RemarkImpact.ToValueString(remark.RequiredConfirmation))
        longImpactValue = String.Format(My.Resources.Common_ReadingConfirmation_TemporaryCount, remark.Impact.RemarkImpact.ToLongValueString(remark.RequiredConfirmation))

      Case ReadingConfirmationCountState.ValueAvailable
        impactValue = remark.Impact.RemarkImpact.ToValueString(remark.RequiredConfirmation)
        longImpactValue = remark.Impact.RemarkImpact.ToLongValueString(remark.RequiredConfirmation)

    End Select

    row.Cells(clmImpact.Index).Value = impactValue
    If Not String.IsNullOrWhiteSpace(longImpactValue) Then row.Cells(clmImpact.Index).ToolTipText = longImpactValue
  End Sub

  ''' <summary>
  ''' Detaches the SelectionChanged handler during bulk grid changes, and EndGridUpdate attaches it
  ''' again. The calls must be paired, because AddHandler twice would make the handler run twice per
  ''' event.
  ''' </summary>
  Private Sub BeginGridUpdate()
    If InvokeRequired Then
      Invoke(New Action(AddressOf BeginGridUpdate))
    Else
      RemoveGridSelectionHandler()
    End If
  End Sub

  Private Sub EndGridUpdate()
    If InvokeRequired Then
      Invoke(New Action(AddressOf EndGridUpdate))
    Else
      AddGridSelectionHandler()
    End If
  End Sub

  Private Sub RemoveGridSelectionHandler()
    RemoveHandler dgvRemarks.SelectionChanged, AddressOf dgvRemarks_SelectionChanged
  End Sub

  Private Sub AddGridSelectionHandler()
    AddHandler dgvRemarks.SelectionChanged, AddressOf dgvRemarks_SelectionChanged
  End Sub

  ''' <summary>
  ''' Requires at least one selected row, since it reads SelectedRows(0). It works on a copy, so
  ''' clearing the warnings, status updates and ResolveMessage does not touch the stored remark.
  ''' </summary>
  Private Sub RemarkPreview()
    'Get current remark
    Dim remarkId As Guid = DirectCast(dgvRemarks.SelectedRows(0).Cells(clmID.Name).Value, Guid)
    Dim remark As Remark = CurrentRemarkList(remarkId).Copy()

    'Remove unneccesary data for the preview
    remark.Warnings.Clear()
    remark.StatusUpdates.Clear()
    remark.ResolveMessage = Nothing

    'Show preview
    Using previewForm As New frmPreview(remark, remark.RemarkGroup, Nothing)
      previewForm.ShowDialog(Me)
    End Using

    'Select previewed remark after closing
    _remarksToSelect.Add(remarkId)

    ' The refresh reselects the previewed remark through the queued Id.
    If Not ContentContainer.IsRefreshPending Then ContentRefreshing()
  End Sub

  ''' <summary>
  ''' A failed Save is only logged. The transferred column settings stay in memory for this session.
  ''' </summary>
  Private Sub SaveGridColumnSettings()
    'Save setting and prevent It from breaking the ui
    dgvRemarks.TransferColumnSettings(My.Settings.RemarkColumnSettings)
    Try
      My.Settings.Save()
    Catch ex As Exception
      Logger.Instance.Log(ex, "2EB2")
    End Try
  End Sub

#End Region

End Class
