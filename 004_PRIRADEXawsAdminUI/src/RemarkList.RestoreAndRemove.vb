' Restores and removes the remarks selected in the list, each as a warning dialog, a copy of the
' selected ids, then a job on BackgroundThread. The job moves remarks between the in-memory lists
' (CurrentRemarkList, _remarkGroup.Remarks, _remarkGroup.RemovedRemarks) and stores them inside
' one DataSource transaction. On failure it rolls back, calls _remarkGroup.ForceRefresh and
' rethrows to an outer handler. Results, including the exception, go back to the UI thread through
' BeginInvoke to the matching completion method; if the control has no handle yet, only
' LoadingMessage is reset.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Extensions

Partial Friend Class RemarkList
  Inherits PRIRADEX.aws.Admin.UI.ContentBase

    ''' <summary>
    ''' Private keys, one per command this list offers; Help and ContentRefresh sit beside the
    ''' remark commands.
    ''' </summary>
    Private Enum OptionKeys
        RemarkPublish
        RemarkCreate
        RemarkCreateFromTemplate
        RemarkExcelExport
        RemarkEdit
        RemarkDelete
        RemarkEnabled
        RemarkResolve
        RemarkRefreshImpact
        RemarkCopy
        RemarkMove
        RemarkPaste
        RemarkChangeDate
        RemarkPreview
        RemarkNotifyExternalRecipients
        RemarkTemplateCreation
        RemarkXmlTemplateExport
        Help
        ContentRefresh
        RemarkRestore
        RemarkArchive
    End Enum

    ''' <summary>
    ''' Which set of remarks the list shows. RemoveSelectedRemarks only tells Removed apart from
    ''' every other value.
    ''' </summary>
    Public Enum ListCategory
        All
        Pending
        Active
        Done
        Removed
        Archived
    End Enum

#Region "Private Methods"

    Private Sub RestoreSelectedRemarks()

        ' Keyed by Id, so ToDictionary throws if two selected items share an Id; the dictionary
        ' only feeds the distinct id set built below.
        Dim selectedRemarks = GetSelectedItems(Of Remark)().ToDictionary(Function(c) c.Id)

        If selectedRemarks Is Nothing OrElse selectedRemarks.Count = 0 Then Exit Sub

        Using warningDialog = ShowWarningDialog(stWarning, stRestoreRemarksFromArchive, stRemarkGroup)

        End Using

        ' The background job works from this id set, not from the live selection.
        Dim remarksToRestore = New HashSet(Of Guid)

        For Each remark In selectedRemarks.Values
            remarksToRestore.Add(remark.Id)
        Next

        ' Shown while the job runs; the branches with no handle reset it to Nothing.
        LoadingMessage = stRestoreRemarksFromArchive

        BackgroundThread.Invoke(Sub()

                                    Try
                                        ' Each remark is added to the group's Remarks before it is
                                        ' removed from CurrentRemarkList, because Item(remarkId)
                                        ' reads it from CurrentRemarkList and it must still be
                                        ' there. Its archival and removal data is then cleared on
                                        ' the entry now held in Remarks.
                                        For Each remarkId In remarksToRestore
                                            Dim restoredRemark = CurrentRemarkList.Item(remarkId)
                                            _remarkGroup.Remarks.Add(CurrentRemarkList.Item(remarkId))
                                            CurrentRemarkList.Remove(remarkId)
                                            _remarkGroup.Remarks(remarkId).ClearArchivalAndRemovalInformation()
                                        Next

                                        ' The in-memory moves above happen before the transaction
                                        ' opens, so a failed store leaves both lists already
                                        ' changed; the Catch rolls back, calls ForceRefresh on the
                                        ' group, and rethrows to the outer handler.
                                        Try
                                            DataSource.Current.BeginTransaction()

                                            ' Both lists are stored in one transaction, so a
                                            ' remark's removal from one list and its addition to
                                            ' the other commit or roll back together.
                                            CurrentRemarkList.Store()
                                            _remarkGroup.Remarks.Store()

                                            DataSource.Current.CommitTransaction()
                                        Catch
                                            DataSource.Current.RollbackTransaction()
                                            _remarkGroup.ForceRefresh()
                                            Throw
                                        End Try

                                        ' BeginInvoke needs a created window handle; without one
                                        ' the completion method is skipped and only LoadingMessage
                                        ' is reset. Success passes Nothing as the exception.
                                        If IsHandleCreated Then BeginInvoke(New Action(Sub() RestoreRemarksAsyncCompleted(Nothing))) Else LoadingMessage = Nothing

                                    Catch ex As Exception
                                        ' The exception is handed to the same completion method on
                                        ' the UI thread.
                                        If IsHandleCreated Then BeginInvoke(New Action(Of Exception)(AddressOf RestoreRemarksAsyncCompleted), ex) Else LoadingMessage = Nothing
                                    End Try
                                End Sub)

    End Sub

    ''' <summary>
    ''' Moves the selected remarks (confirmed in RemoveRemarks) to the removed remarks; with
    ''' isPermanentRemove set, and in the Removed category, they are deleted for good.
    ''' </summary>
    Private Sub RemoveSelectedRemarks(isPermanentRemove As Boolean)

        ' Same selection handling as in RestoreSelectedRemarks: an empty selection returns before
        ' any dialog.
        Dim selectedRemarks = GetSelectedItems(Of Remark)().ToDictionary(Function(remark) remark.Id)

        If selectedRemarks Is Nothing OrElse selectedRemarks.Count = 0 Then Exit Sub

        ' Only the dialog text depends on the flags: a permanent delete outside Removed, an
        ' ordinary delete outside Removed, and a total delete inside Removed.
        If _listCategory <> ListCategory.Removed Then

            If isPermanentRemove Then
                Using warningDialog = ShowWarningDialog(stWarning, stDeleteRemarksPermanently, stRemarkGroup)
                End Using

            Else
                Using warningDialog = ShowWarningDialog(stWarning, stDeleteRemarksFromArchive)
                End Using
                    End If
        Else

            Using warningDialog = ShowWarningDialog(stWarning, stDeleteRemarksTotallyFromArchive)
            End Using

                End If

        Dim remarksToMove = New HashSet(Of Guid)

        For Each remark In selectedRemarks.Values
            remarksToMove.Add(remark.Id)
        Next

        ' The same loading text is used for every kind of removal.
        LoadingMessage = stDeleteRemarksFromArchive

        BackgroundThread.Invoke(Sub()

                                    Try
                                        Try
                                            ' Unlike restoring, all list changes here happen after
                                            ' the transaction opens.
                                            DataSource.Current.BeginTransaction()

                                            For Each remarkId In remarksToMove

                                                ' The clipboard item is built from
                                                ' CurrentRemarkList.Item(remarkId), so this check
                                                ' must run before the remark is removed from that
                                                ' list below.
                                                If ContentContainer.Clipboard.ContainsItem(ClipboardContext.Remarks, New Clipboard(Of ClipboardContext).Item(CurrentRemarkList, CurrentRemarkList.Item(remarkId))) Then _
                                                    ContentContainer.Clipboard.RemoveItem(New Clipboard(Of ClipboardContext).Item(CurrentRemarkList, CurrentRemarkList.Item(remarkId)))

                                                ' In the Removed category the remark is dropped for
                                                ' good. Elsewhere a delete first moves it into
                                                ' RemovedRemarks, while a permanent remove only takes
                                                ' it out of the current list.
                                                If _listCategory = ListCategory.Removed Then
                                                    CurrentRemarkList.Remove(remarkId)
                                                Else
                                                    If Not isPermanentRemove Then
                                                        _remarkGroup.RemovedRemarks.Add(CurrentRemarkList.Item(remarkId))
                                                    End If
                                                    CurrentRemarkList.Remove(remarkId)
                                                End If

                                            Next

                                            CurrentRemarkList.Store()
                                            ' RemovedRemarks is stored only when remarks were
                                            ' added to it, that is outside Removed and without
                                            ' isPermanentRemove. Example: a permanent remove in
                                            ' the Active category stores just CurrentRemarkList.
                                            If _listCategory <> ListCategory.Removed AndAlso Not isPermanentRemove Then _remarkGroup.RemovedRemarks.Store()

                                            DataSource.Current.CommitTransaction()

                                        Catch
                                            DataSource.Current.RollbackTransaction()
                                            ' Rollback undoes the stored data; ForceRefresh is
                                            ' called on the group since the in-memory lists were
                                            ' already changed.
                                            _remarkGroup.ForceRefresh()
                                            Throw
                                        End Try

                                        ' Success reports Nothing; without a handle only the
                                        ' loading message is reset.
                                        If IsHandleCreated Then BeginInvoke(New Action(Sub() RemoveRemarksAsyncCompleted(Nothing))) Else LoadingMessage = Nothing

                                    Catch ex As Exception
                                        If IsHandleCreated Then BeginInvoke(New Action(Of Exception)(AddressOf RemoveRemarksAsyncCompleted), ex) Else LoadingMessage = Nothing
                                    End Try
                                End Sub)

    End Sub

    ' A second ArchiveRemarks of another design (names that exist nowhere); the one built is in
    ' RemarkList.Commands.vb. Kept here out of the build.
#If False Then
    ''' <summary>
    ''' Follows the same path as RemoveSelectedRemarks but moves each remark into
    ''' _remarkGroup.ArchivedRemarks. When any selected remark has email recipients it first asks
    ''' whether to continue, then asks to confirm the number of remarks.
    ''' </summary>
    Private Sub ArchiveRemarks()
        Dim selectedRemarks = GetSelectedItems(Of Remark)().ToV2Dictionary(Function(c) c.Id).ReadOnly
        Dim MessageValidRemarks = selectedRemarks.Select(Function(remark) remark.Value).Where(Function(currentRemark) currentRemark.EmailRecipients.Any()).ToList()
        ' Answering No ends here before the empty check below, so this question is asked even for
        ' remarks that will be archived.
        If MessageValidRemarks.Any AndAlso CType((ContentContainer.Form.ShowQuestionDialog(stRemarkSendMailOmittedArchived, field1:=MessageValidRemarks.ToListString())), System.Windows.Forms.DialogResult) = DialogResult.No Then Exit Sub

        If selectedRemarks Is Nothing OrElse selectedRemarks.Count = 0 Then Exit Sub

        If ContentContainer.ShowQuestionDialog(stRemarkArchiveNotely, $"{selectedRemarks.Count} Remark(s)") = DialogResult.No Then Exit Sub

        Dim remarksToArchive = New HashSet(Of Guid)

        For Each remark In selectedRemarks.Values
            remarksToArchive.Add(remark.Id)
        Next

        LoadingMessage = stArchiveSelectedRemarksFromContent

        BackgroundThread.Invoke(Sub()

                                    Try
                                        Try
                                            DataSource.Current.BeginTransaction()

                                            For Each remarkId In remarksToArchive

                                                ' As with removal, the clipboard entry is found and
                                                ' dropped while the remark is still in
                                                ' CurrentRemarkList.
                                                If ContentContainer.Clipboard.ContainsItem(ClipboardContext.Remarks, New Clipboard(Of ClipboardContext).Item(CurrentRemarkList, CurrentRemarkList.Item(remarkId))) Then _
                                                    ContentContainer.Clipboard.RemoveItem(New Clipboard(Of ClipboardContext).Item(CurrentRemarkList, CurrentRemarkList.Item(remarkId)))

                                                _remarkGroup.ArchivedRemarks.Add(CurrentRemarkList.Item(remarkId))
                                                CurrentRemarkList.Remove(remarkId)

                                            Next

                                            ' ArchivedRemarks is stored before CurrentRemarkList,
                                            ' the reverse of the order used for removal; both run
                                            ' in one transaction.
                                            _remarkGroup.ArchivedRemarks.Store()
                                            CurrentRemarkList.Store()

                                            DataSource.Current.CommitTransaction()
                                        Catch
                                            DataSource.Current.RollbackTransaction()
                                            _remarkGroup.ForceRefresh()
                                            Throw
                                        End Try

                                        If IsHandleCreated Then BeginInvoke(New Action(Sub() ArchiveRemarksAsyncCompleted(Nothing))) Else LoadingMessage = Nothing

                                    Catch ex As Exception
                                        If IsHandleCreated Then BeginInvoke(New Action(Of Exception)(AddressOf ArchiveRemarksAsyncCompleted), ex) Else LoadingMessage = Nothing
                                    End Try
                                End Sub)

    End Sub
#End If

#End Region

End Class
