Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Documents
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.aws.Admin.Core.Help
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' Saving and the event handlers of the desktop remark editor, joined in the way frmMobileRemark
''' (the mobile editor) does the same jobs.
''' </summary>
Partial Friend Class frmRemark

#Region "Save"

    ''' <summary>
    ''' The publish flag comes from IsSaveAndPublishRequested, so this one button can either save or
    ''' save and publish. The handlers below keep the button's action current by calling
    ''' UpdateSaveButtonAction on every focus, pointer and key change.
    ''' </summary>
    Private Sub btnSaveRemark_Click(sender As Object, e As EventArgs) Handles btnSaveRemark.Click
        SaveRemarkAsync(IsSaveAndPublishRequested())
    End Sub

    ''' <summary>
    ''' The dedicated save-and-publish button always passes True and does not consult
    ''' IsSaveAndPublishRequested.
    ''' </summary>
    Private Sub btnSaveAndPublish_Click(sender As Object, e As EventArgs) Handles btnSaveAndPublish.Click
        SaveRemarkAsync(True)
    End Sub

    ''' <summary>
    ''' Focus moving onto or off the save button, and the pointer entering or leaving it, all call
    ''' the same refresh. Whatever UpdateSaveButtonAction shows is therefore recomputed each time
    ''' the button's interaction state changes.
    ''' </summary>
    Private Sub btnSaveRemark_StateChanged(sender As Object, e As EventArgs) Handles btnSaveRemark.Enter, btnSaveRemark.Leave, btnSaveRemark.MouseEnter, btnSaveRemark.MouseLeave
        UpdateSaveButtonAction()
    End Sub

    ''' <summary>
    ''' Key presses and releases while the save button has focus also call UpdateSaveButtonAction.
    ''' Together with the handler above, every input the button reacts to goes through that one
    ''' method.
    ''' </summary>
    Private Sub btnSaveRemark_KeyDownOrUp(sender As Object, e As KeyEventArgs) Handles btnSaveRemark.KeyDown, btnSaveRemark.KeyUp
        UpdateSaveButtonAction()
    End Sub

    ''' <summary>
    ''' Column settings are saved here with no check of the close reason. The FormClosing handler
    ''' below returns early for an application exit; this handler has no such branch.
    ''' </summary>
    Private Sub frmRemark_Closing() Handles Me.Closing
        SaveColumnSettings()
    End Sub

    ''' <summary>
    ''' On an Application.Exit call the handler returns at once. No unsaved-changes question is
    ''' asked and the owner is not reselected.
    ''' </summary>
    Private Sub frmRemark_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub

        ' Cancel with unsaved modifications asks before the edits are dropped.
        If DialogResult = DialogResult.Cancel Then
            ' The result starts as OK. When CheckRemarkModifications finds no change, no dialog is
            ' shown and the cancel goes ahead as if the user had confirmed it.
            Dim result As DialogResult = DialogResult.OK
            ' Text typed in the current language is moved into the multilingual strings first.
            ' Without this, CheckRemarkModifications would miss edits still held only in the
            ' editors.
            UpdateCurrentTranslations()
            ' The unsaved-changes dialog appears only when modifications exist. Its answer
            ' replaces the default OK.
            If CheckRemarkModifications() Then result = New frmUnsavedChanges().ShowDialog()
            ' OK from that dialog means the edits may be dropped. The form's result is kept at
            ' Cancel, so the caller sees a cancelled edit.
            If result = DialogResult.OK Then
                DialogResult = DialogResult.Cancel
            Else
                ' Any other answer stops the close. The form stays open with all edits as they
                ' were.
                e.Cancel = True
            End If
        End If

        ' Only a close that really goes ahead hands focus back to the owner window. A form without
        ' an owner, or a cancelled close, skips this.
        If Not e.Cancel AndAlso Owner IsNot Nothing Then Owner.Select()
    End Sub

    ''' <summary>
    ''' Shows a loading form while SaveRemark runs on a background thread.
    ''' </summary>
    Private Sub SaveRemarkAsync(hasPublishRequested As Boolean)
        ' Shutdown stays blocked until SaveRemarkAsyncCompleted clears the flag on the UI thread.
        ' That happens on both the success and the failure path.
        ApplicationSettings.IsShutdownBlocked = True ' the task that saves remark data is not thread-safe!

        ' The loading form is kept in a field so that code running during the save can reach it.
        ' The completion method closes it, and the remark comparer uses it as the owner of its
        ' dialog.
        _loadingForm = New frmLoading(Me)
        _loadingForm.Text = My.Resources.Common_Message_SavingData
        ' SaveRemark runs on a thread-pool thread. Every exception it throws is caught inside the
        ' task and handed to the completion method, so no error is lost in the task.
        Task.Run(Sub()
                     Try
                         ' On a normal return the result is passed on: a DialogResult, or Nothing
                         ' to keep the form open. The exception argument is then Nothing.
                         SaveRemarkAsyncCompleted(SaveRemark(hasPublishRequested), Nothing)
                     Catch ex As Exception
                         ' A failure passes no result, only the exception. The completion method
                         ' then shows the error and leaves the form open.
                         SaveRemarkAsyncCompleted(Nothing, ex)
                     End Try
                 End Sub)

        ' ShowDialog blocks this method but keeps the message loop running. The Invoke calls made
        ' by the background save can therefore run on the UI thread. ShowDialog returns once
        ' SaveRemarkAsyncCompleted closes the loading form.
        _loadingForm.ShowDialog()
        ' The field is cleared after the loading dialog has returned, so later code that checks
        ' _loadingForm finds Nothing.
        _loadingForm = Nothing
    End Sub

    ''' <summary>
    ''' The task calls this from the background thread. The method first moves itself onto the UI
    ''' thread, because every step below touches the form.
    ''' </summary>
    Private Sub SaveRemarkAsyncCompleted(result As DialogResult?, ex As Exception)
        If InvokeRequired Then
            ' Invoke blocks the background thread until the UI-thread call has finished. The
            ' Return stops the background call from running the UI code a second time.
            Invoke(New Action(Of DialogResult?, Exception)(AddressOf SaveRemarkAsyncCompleted), result, ex)
            Return
        End If

        ' Closing the loading form ends its ShowDialog in SaveRemarkAsync. The null-conditional
        ' call does nothing when the field is already Nothing.
        _loadingForm?.Close()
        ' The shutdown block set in SaveRemarkAsync is lifted before any error dialog appears, so
        ' it is lifted on every path through this method.
        ApplicationSettings.IsShutdownBlocked = False

        ' On failure the error is logged, shown to the user and checked for severity. The method
        ' then returns without setting DialogResult, so the form stays open for another try.
        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "5D1A")
            ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
            Return
        End If

        ' The deferred action runs only after a save that did not throw. On the exception path it
        ' stays queued in _actionAfterLoading for a later call.
        RunActionAfterLoading()
        ' No value keeps the form open for further editing.
        If Not result.HasValue Then Return
        ' Setting DialogResult on the modal form closes it and raises the FormClosing handler
        ' above. OK and Ignore pass straight through there. Cancel, from a No in the duplicate
        ' check, goes through the unsaved-changes question. None leaves the form open.
        DialogResult = result.Value
    End Sub

    ''' <summary>
    ''' Runs once, after the current message, the action (a focus move) that the input check left.
    ''' </summary>
    Private Sub RunActionAfterLoading()
        ' With no queued action there is nothing to do, so calling this repeatedly is harmless.
        If _actionAfterLoading Is Nothing Then Return
        ' The action is taken into a local variable and the field is cleared before posting. A
        ' second call can therefore never run the same action again.
        Dim action = _actionAfterLoading
        _actionAfterLoading = Nothing
        ' BeginInvoke posts the action to the message queue. It runs after the current completion
        ' handling has finished and the loading form has closed, so the focus move is not undone
        ' by them.
        BeginInvoke(action)
    End Sub

    ''' <summary>
    ''' Whether the remark is limited by applications or any restriction.
    ''' </summary>
    Private Shared Function HasRestrictions(remark As Remark) As Boolean
        ' Returns True as soon as any one of the six collections has an entry; Any stops at the
        ' first non-empty one. The remark passed in is read as it stands, without the edits still
        ' in the form.
        Return remark.Applications.Any() OrElse remark.ApplicationGroups.Any() OrElse remark.NetworkRestrictions.Any() OrElse
            remark.DirectoryServiceObjectRestrictions.Any() OrElse remark.DirectoryServiceAttributeRestrictions.Any() OrElse remark.RegistryRestrictions.Any()
    End Function

    ''' <summary>
    ''' Saves the edited remark into its group and stores the group.
    ''' </summary>
    ''' <param name="hasPublishRequested">The saved remark is to be published right after.</param>
    ''' <param name="skipModificationCheck">No check against changes by other users.</param>
    ''' <returns>The dialog result, or Nothing to keep the form open.</returns>
    Private Function SaveRemark(hasPublishRequested As Boolean, Optional skipModificationCheck As Boolean = False) As DialogResult?
        ' Invalid input ends the save with Nothing, so the form stays open. Nothing has been
        ' committed or stored at this point.
        If Not IsValidUserInput() Then Return Nothing

        ' The duplicate check returns Cancel or None to end the save at once. Nothing means the
        ' check passed or did not apply.
        Dim cliIdCheckResult = CheckIdenticalCliRemarkExistence()
        If cliIdCheckResult.HasValue Then Return cliIdCheckResult.Value

        ' Nothing changed: the save stops with Ignore, but the publish request is passed on.
        If _editMode = EditMode.Modify AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) AndAlso Not skipModificationCheck AndAlso Not CheckRemarkModifications() Then
            ' An unchanged remark still reports the publish request. The caller can publish it,
            ' while Ignore tells it that nothing was stored.
            PublishRequested = hasPublishRequested
            Return DialogResult.Ignore
        End If

        If Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) Then 'no visibility check for templates
            ' The warning covers new remarks, remarks created from a template, and modified
            ' remarks that already had restrictions, but only when none of the five restriction
            ' tabs is visible. HasRestrictions reads _remark before the UI is committed. For
            ' example, a remark that had a network restriction, with every restriction tab now
            ' closed, gets the warning. HasVisibleRestrictionsTab reads the tabs through Invoke
            ' because this runs on the background thread.
            If (_editMode = EditMode.Create OrElse (_editMode = EditMode.Modify AndAlso (_editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) OrElse HasRestrictions(_remark)))) AndAlso Not HasVisibleRestrictionsTab() Then
                ' Cancel in the warning dialog keeps the form open. Any other result goes on with
                ' the save.
                If ShowUnrestrictedRemarkWarning() = DialogResult.Cancel Then Return Nothing
            End If
        End If

        ' The check against changes by others runs only for plain modifications. Template edits,
        ' remarks created from a template and pasted remarks skip it.
        If _editMode = EditMode.Modify AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsPastedRemarkEdit) Then
            ' Fetches the stored state of the remark that was loaded into the form. Nothing, or a
            ' different LastUpdate, decides which branch below runs.
            Dim databaseObject As Remark = _initialRemark.GetCurrentDatabaseObject()

            If databaseObject Is Nothing Then
                ' Removed or archived meanwhile: restore it, or save a copy as a new remark.
                Dim result As SaveRemovedRemarkResult = AskForSavingRemovedRemark()
                ' Dismissing the removed-remark dialog stores nothing and keeps the form open.
                If Not result.Confirmed Then Return Nothing
                ' Restoring needs a group. When the option is not RestoreAndUpdate, or the remark
                ' has no group, the Else branch continues with a copy instead.
                If result.SaveMode.Value = frmSaveRemovedRemark.SaveOption.RestoreAndUpdate AndAlso _remark.RemarkGroup IsNot Nothing Then
                    ' The remark is looked for in the removed list first and then in the archived
                    ' list. Only the list that holds it is changed, and that list is stored at
                    ' once, before the rest of the save.
                    If _remark.RemarkGroup.RemovedRemarks.ContainsKey(_remark.Id) Then
                        _remark.RemarkGroup.RemovedRemarks.Remove(_remark.Id)
                        _remark.RemarkGroup.RemovedRemarks.Store()
                    ElseIf _remark.RemarkGroup.ArchivedRemarks.ContainsKey(_remark.Id) Then
                        _remark.RemarkGroup.ArchivedRemarks.Remove(_remark.Id)
                        _remark.RemarkGroup.ArchivedRemarks.Store()
                    End If
                    ' The restored remark is stored under its Id again.
                    If Not _remark.RemarkGroup.Remarks.ContainsKey(_remark.Id) Then _remark.RemarkGroup.Remarks.Add(_remark)
                Else
                    ' From here the save works on a copy. The Id comparison with _initialRemark
                    ' further down decides whether the copy is added to the group's remarks.
                    _remark = _remark.Copy()
                End If
            ElseIf Not String.Equals(databaseObject.LastUpdate, _initialRemark.LastUpdate) Then
                ' Another user saved since this form was loaded.
                Dim myData As Remark = _remark.Clone()
                ' Pending edits go into a clone, not into _remark. A cancelled comparison or a
                ' merge therefore leaves _remark as it was.
                CommitUiChangesToRemark(myData)

                ' Both diffs are taken against the remark as first loaded: one for this user's
                ' edits, one for what the database gained since.
                Dim myChanges As RemarkPropertyCollection = Remark.GetDiff(_initialRemark, myData)
                Dim databaseChanges As RemarkPropertyCollection = Remark.GetDiff(_initialRemark, databaseObject)

                ' When LastUpdate differs but no property does, no comparer is shown. The save
                ' then continues with this user's data.
                If databaseChanges.Count > 0 Then
                    ' The comparer is shown through Invoke on the UI thread, because SaveRemark
                    ' runs on the background thread.
                    Dim answer As RemarkComparerResult = ShowRemarkComparer(databaseObject, databaseChanges, myChanges)
                    ' Cancelling the comparer stores nothing and keeps the form open.
                    If Not answer.Confirmed Then Return Nothing

                    ' SaveAsNewRemark continues the save with a copy. The other option merges
                    ' values into the UI and ends the save.
                    If answer.SaveMode.Value = frmRemarkComparer.SaveOption.SaveAsNewRemark Then
                        _remark = _remark.Copy()
                    Else
                        ' The chosen database values go into the UI and the database object
                        ' becomes the new base; the user reviews and saves again.
                        UpdateUiWithDatabaseChanges(answer.PropertiesToMerge, databaseObject)
                        ' The database object becomes the new baseline. The next save compares
                        ' against it, so the same conflict is not reported again.
                        _initialRemark = databaseObject
                        ' Nothing keeps the form open, so the merged values can be reviewed before
                        ' the user saves again.
                        Return Nothing
                    End If
                End If
            End If
        End If

        ' Only here are the form's edits written into _remark. Every earlier return left _remark
        ' without them; only the clones and copies above carried them.
        CommitUiChangesToRemark(_remark)

        ' Templates and pasted remarks are stored by the caller.
        If Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsPastedRemarkEdit) Then
            ' A remark is added to the group when it is new, created from a template, or its Id no
            ' longer matches the loaded one after the copy branches above.
            If _editMode = EditMode.Create OrElse (_editMode = EditMode.Modify AndAlso (_editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) OrElse _remark.Id <> _initialRemark.Id)) Then
                ' The ContainsKey guard prevents a second Add when the retry below runs this path
                ' again.
                If Not _remark.RemarkGroup.Remarks.ContainsKey(_remark.Id) Then _remark.RemarkGroup.Remarks.Add(_remark)
            End If
            Try
                ' The whole remark collection of the group is stored, not only this remark.
                _remark.RemarkGroup.Remarks.Store()
            Catch dataEx As DataSourceException
                ' Another instance stored the group first: the save starts again without the
                ' modification check.
                If dataEx.MessageID = DataSourceException.ExMsg.DataItemChangedOutsideInstance Then
                    ' The retry runs validation, the duplicate check and the visibility warning
                    ' again. It only skips the unchanged-remark check. The concurrent-change check
                    ' still runs, so the fresh database state is compared again and the comparer
                    ' may appear.
                    Return SaveRemark(hasPublishRequested, True)
                Else
                    ' Any other data error is thrown on to the task's Catch, and
                    ' SaveRemarkAsyncCompleted logs and shows it.
                    Throw
                End If
            End Try
        End If

        ' PublishRequested is set only on the two paths that end with Ignore or OK.
        PublishRequested = hasPublishRequested
        ' OK makes SaveRemarkAsyncCompleted close the form as saved.
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' With the options the list passes for a command-line create, asks before a second active
    ''' remark with the same external id or origin is saved; No ends the save with Cancel, and
    ''' Cancel ends it with None, which keeps the form open.
    ''' </summary>
    ''' <returns>Nothing to go on with the save, else the dialog result.</returns>
    Private Function CheckIdenticalCliRemarkExistence() As DialogResult?
        ' The check reads text boxes and the start time picker. When called from the background
        ' save, it runs itself through Invoke on the UI thread.
        If InvokeRequired Then Return CType(Invoke(New Func(Of DialogResult?)(AddressOf CheckIdenticalCliRemarkExistence)), DialogResult?)

        ' The external id is checked only when its option is set and the trimmed text box value is
        ' not blank. Whitespace alone counts as no id.
        Dim checkCliId As Boolean = _editOptions.HasFlag(RemarkEditOptions.RequiresConfirmationIfActiveRemarkWithSameExternalIdExists) AndAlso Not String.IsNullOrWhiteSpace(txtExternalId.Text.Trim())
        ' The origin comes from _remark, not from a control. It is checked only when its option is
        ' set and the origin is not blank.
        Dim checkOrigin As Boolean = _editOptions.HasFlag(RemarkEditOptions.RequiresConfirmationIfActiveRemarkWithSameOriginExists) AndAlso Not String.IsNullOrWhiteSpace(_remark.Origin)
        ' With neither check active, the method returns Nothing and the save continues without
        ' looking at other remarks.
        If Not (checkCliId OrElse checkOrigin) Then Return Nothing

        ' Another enabled remark of the group that is shown at the chosen start time; external
        ' ids compare case-sensitively, origins ignore case.
        Dim startTime As Date = dtpStartTime.Value
        ' The remark matches when its start is at or before the chosen start and its current end
        ' is after it. For example, with a start of 10:00, a remark from 09:00 to 11:00 matches,
        ' but one ending at exactly 10:00 does not. The remark being edited is excluded by its Id.
        If Not _remark.RemarkGroup.Remarks.Any(Function(p) p.Key <> _remark.Id AndAlso p.Value.Enabled AndAlso
                                                   p.Value.StartTime <= startTime AndAlso startTime < p.Value.CurrentEndTime AndAlso
                                                   ((checkCliId AndAlso p.Value.ExternalId IsNot Nothing AndAlso String.Equals(p.Value.ExternalId, txtExternalId.Text.Trim())) OrElse
                                                    (checkOrigin AndAlso p.Value.Origin IsNot Nothing AndAlso String.Equals(p.Value.Origin, _remark.Origin, StringComparison.OrdinalIgnoreCase)))) Then Return Nothing

        ' The question names only the properties that were checked. They are joined with the
        ' separator "', '".
        Dim options As New List(Of String)
        If checkCliId Then options.Add(My.Resources.Common_ExternalId)
        If checkOrigin Then options.Add(My.Resources.Common_Origin)
        ' The third button, Cancel, is the default, so pressing Enter keeps the form open instead
        ' of saving.
        Dim answer As DialogResult = MessageBox.Show(Owner, String.Format(My.Resources.frmRemark_OverlappingRemarkWithIdenticalPropertiesExsting, String.Join("', '", options)),
                                                     My.Resources.Common_ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)
        ' No returns Cancel. SaveRemarkAsyncCompleted sets it as the dialog result, which closes
        ' the form through the unsaved-changes question.
        If answer = DialogResult.No Then Return DialogResult.Cancel
        ' None is returned for Cancel. Setting None as the result leaves the modal form open for
        ' editing.
        If answer = DialogResult.Cancel Then Return DialogResult.None
        ' Yes returns Nothing, so the save goes on despite the matching remark.
        Return Nothing
    End Function

    Private Function ShowRemarkComparer(databaseObject As Remark, databaseChangedProperties As RemarkPropertyCollection, myChangedProperties As RemarkPropertyCollection) As RemarkComparerResult
        ' From the background thread the method runs itself through Invoke with all three
        ' arguments and returns the result structure from the UI thread.
        If InvokeRequired Then Return CType(Invoke(New Func(Of Remark, RemarkPropertyCollection, RemarkPropertyCollection, RemarkComparerResult)(AddressOf ShowRemarkComparer), databaseObject, databaseChangedProperties, myChangedProperties), RemarkComparerResult)

        ' The comparer gets both change sets and the ModifiedBy value of the database copy.
        Dim comparer As New frmRemarkComparer(myChangedProperties, databaseChangedProperties, databaseObject.ModifiedBy)
        ' The loading form, the modal window open during the save, owns the comparer dialog.
        comparer.ShowDialog(_loadingForm)

        ' SaveMode and PropertiesToMerge stay unset unless the dialog ended with OK. SaveRemark
        ' reads SaveMode.Value only after checking Confirmed.
        Dim result As New RemarkComparerResult With {.Confirmed = comparer.DialogResult = DialogResult.OK}
        If result.Confirmed Then
            result.SaveMode = comparer.SaveMode
            result.PropertiesToMerge = comparer.PropertiesToMerge
        End If
        Return result
    End Function

    Private Function AskForSavingRemovedRemark() As SaveRemovedRemarkResult
        ' The same marshalling as above: from the background thread the dialog is shown through
        ' Invoke.
        If InvokeRequired Then Return CType(Invoke(New Func(Of SaveRemovedRemarkResult)(AddressOf AskForSavingRemovedRemark)), SaveRemovedRemarkResult)

        Dim dialog As New frmSaveRemovedRemark()
        ' This dialog is owned by the remark form, unlike the comparer, which is owned by the
        ' loading form.
        dialog.ShowDialog(Me)

        Dim result As New SaveRemovedRemarkResult With {.Confirmed = dialog.DialogResult = DialogResult.OK}
        ' SaveMode is filled only on OK, so SaveRemark's SaveMode.Value is reached only after
        ' Confirmed is True.
        If result.Confirmed Then result.SaveMode = dialog.SaveMode
        Return result
    End Function

    Private Function ShowUnrestrictedRemarkWarning() As DialogResult
        ' From the background thread the warning is shown through Invoke, and its result is
        ' returned as a DialogResult.
        If InvokeRequired Then Return CType(Invoke(New Func(Of DialogResult)(AddressOf ShowUnrestrictedRemarkWarning)), DialogResult)
        Dim warningDialog As New frmEntryConfirmation(My.Resources.Common_Warning_UnrestrictedRemark_Body,
                                                      My.Resources.Common_Save,
                                                      My.Resources.Common_Warning_UnrestrictedRemark_Title,
                                                      My.Resources.WarningRemark,
                                                      Nothing)
        ' The dialog shows the warning body, a save button, title and image, with Nothing for the
        ' last argument.
        warningDialog.ShowDialog(Me)
        ' The caller stops the save only on Cancel. Every other result the dialog closes with lets
        ' the save continue.
        Return warningDialog.DialogResult
    End Function

    ''' <summary>
    ''' Puts the database values of the chosen properties into the UI.
    ''' </summary>
    Private Sub UpdateUiWithDatabaseChanges(databaseChangedProperties As RemarkPropertyCollection, databaseObject As Remark)
        ' The UI controls are updated through Invoke when this is called from the background save.
        If InvokeRequired Then
            Invoke(New Action(Of RemarkPropertyCollection, Remark)(AddressOf UpdateUiWithDatabaseChanges), databaseChangedProperties, databaseObject)
            Return
        End If

        ' Only the properties picked in the comparer are taken from the database object. Every
        ' other control keeps this user's edits.
        For Each prop In databaseChangedProperties
            Select Case prop
                Case RemarkProperty.StartTime : UpdateStartTime(databaseObject.StartTime)
                Case RemarkProperty.EndTime : UpdateEndTime(databaseObject.EndTime)
                Case RemarkProperty.TimeSpecification : UpdateTimeSpecification(databaseObject.TimeSpecification)
                Case RemarkProperty.Reason : UpdateReason(databaseObject.Reason)
                Case RemarkProperty.Message : UpdateMessage(databaseObject.Message)
                Case RemarkProperty.ContentType : UpdateRemarkContentType(databaseObject.ContentType)
                Case RemarkProperty.ShowStartTime : UpdateShowStartTime(databaseObject.ShowStartTime)
                Case RemarkProperty.ShowEndTime : UpdateShowEndTime(databaseObject.ShowEndTime)
                Case RemarkProperty.EarlyWarning : UpdateWarnings(databaseObject.Warnings)
                Case RemarkProperty.StatusUpdate : UpdateStatusUpdates(databaseObject.StatusUpdates)
                Case RemarkProperty.ResolveMessage : UpdateResolveMessage(databaseObject.ResolveMessage)
                Case RemarkProperty.Applications : UpdateApplications(databaseObject.Applications, databaseObject.ApplicationGroups)
                Case RemarkProperty.NetworkRestrictions : UpdateNetworkRestrictions(databaseObject.NetworkRestrictions)
                Case RemarkProperty.DirectoryServiceObjectRestrictions : UpdateDirectoryServiceObjectsRestrictions(databaseObject.DirectoryServiceObjectRestrictions)
                Case RemarkProperty.DirectoryServiceAttributeRestrictions : UpdateDirectoryServiceAttributeRestrictions(databaseObject.DirectoryServiceAttributeRestrictions)
                Case RemarkProperty.RegistryRestrictions : UpdateRegistryRestrictions(databaseObject.RegistryRestrictions)
                Case RemarkProperty.ExternalRecipients : UpdateExternalRecipients(databaseObject.EmailRecipients, databaseObject.MicrosoftTeamsRecipients)
                Case RemarkProperty.Enabled : UpdateRemarkEnabled(databaseObject.Enabled)
                Case RemarkProperty.IncludeInWebOutput : UpdateIncludeInWebOutput(databaseObject.IncludeInWebOutput)
                Case RemarkProperty.ExternalId : UpdateExternalId(databaseObject.ExternalId)
                Case RemarkProperty.Origin : UpdateOrigin(databaseObject.Origin)
                Case RemarkProperty.Tags : UpdateRemarkTags(databaseObject.Tags)
                Case RemarkProperty.Notice : UpdateNotice(databaseObject.Notice)
                Case RemarkProperty.PresentationType : UpdateRemarkPresentationType(databaseObject.PresentationType)
                Case RemarkProperty.AutoClose : UpdateAutoClose(databaseObject.AutoClose)
                Case RemarkProperty.WarnOnceOnly : UpdateWarnOnlyOnce(databaseObject.WarnOnceOnly)
                Case RemarkProperty.InsertionDuration : UpdateInsertionDuration(databaseObject.InsertionDuration)
                Case RemarkProperty.FullscreenCountdown : UpdateFullscreenCountdown(databaseObject.FullscreenCountdown)
                Case RemarkProperty.IgnoreGlobalRestrictions : UpdateIgnoreGlobalRestrictions(databaseObject.IgnoreGlobalRestrictions)
                Case RemarkProperty.KillType : UpdateRemarkKillType(databaseObject.KillType)
                Case RemarkProperty.ShowOnlyOncePerApplication : UpdateShowOnlyOncePerApplication(databaseObject.ShowOnlyOncePerApplication)
                Case RemarkProperty.LastPublicationDate : UpdateLastPublicationDate(databaseObject.LastPublicationDate)
                ' Available cultures are taken from the database reason's multilingual string.
                Case RemarkProperty.AvailableCultures : UpdateAvailableCultures(databaseObject.Reason.AvailableCultures)
                Case RemarkProperty.Type
                    ' The type is the applications tab: an application-specific remark shows it.
                    _initialRemarkType = databaseObject.Type
                    UpdateApplications(databaseObject.Applications, databaseObject.ApplicationGroups)
                Case RemarkProperty.RequiredConfirmation
                    ' Not edited in the form; it is kept on the remark and shown by the impact chart.
                    _remark.RequiredConfirmation = databaseObject.RequiredConfirmation
                    ' The impact chart is redrawn at once, with the new confirmation requirement
                    ' and the remark's current impact data.
                    UpdateRemarkImpactChart(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.Impact?.RemarkImpact, _remark.GetReadingConfirmationCountState(DateTime.Now))
                Case Else
                    ' A RemarkProperty value with no case here throws. Through SaveRemark that
                    ' ends the save with an error dialog.
                    Throw New NotImplementedException(prop.ToString)
            End Select
        Next

        ' The modification date and the modifier are taken from the database object after every
        ' merge, even when no property was picked.
        UpdateModificationDate(databaseObject.ModificationDate)
        UpdateRemarkModifier(databaseObject.ModifiedBy)

        ' A callout tells the user that some values were replaced by stored ones before the next
        ' save.
        ShowCalloutProvider(My.Resources.Common_DataRefreshed, My.Resources.Common_RemarkLoadedModifiedPropertiesFromDatabase, "", Nothing, False, Nothing, Nothing)
    End Sub

#End Region

#Region "Impact"

    ''' <summary>
    ''' All four refresh buttons share this handler, so clicking any one of them refreshes every
    ''' impact chart.
    ''' </summary>
    Private Sub arbImpactRefresh_Executed(sender As Object, e As EventArgs) Handles arbRemarkImpactRefresh.Executed, arbResolveMessageImpactRefresh.Executed, arbStatusUpdateImpactRefresh.Executed, arbWarningImpactRefresh.Executed
        RefreshImpactAsync()
    End Sub

    ''' <summary>
    ''' Queries the impact in the background while the refresh buttons spin.
    ''' </summary>
    Private Sub RefreshImpactAsync()
        ' Each button spins and its chart legend shows a refreshing text. UpdateImpactCharts stops
        ' all four buttons when the query ends.
        arbRemarkImpactRefresh.StartLoading()
        bclRemarkImpact.ChartLegend = My.Resources.RefreshingImpact
        arbWarningImpactRefresh.StartLoading()
        bclWarningImpact.ChartLegend = My.Resources.RefreshingImpact
        arbStatusUpdateImpactRefresh.StartLoading()
        bclStatusUpdateImpact.ChartLegend = My.Resources.RefreshingImpact
        arbResolveMessageImpactRefresh.StartLoading()
        bclResolveMessageImpact.ChartLegend = My.Resources.RefreshingImpact

        ' The Boolean delegate runs RefreshImpact asynchronously. RefreshImpactCallback gets the
        ' IAsyncResult and ends the call.
        Dim caller = New Func(Of Boolean)(AddressOf RefreshImpact)
        ' No state object is passed. The callback gets the delegate back from the AsyncResult.
        caller.BeginInvoke(AddressOf RefreshImpactCallback, Nothing)
    End Sub

    ''' <returns>True when impact data has changed.</returns>
    Private Function RefreshImpact() As Boolean
        ' Calls within the timeout of the previous one do not query again.
        If DateTime.UtcNow - _lastServiceCheck < _impactRefreshTimeout Then
            ' The timestamp is moved on even when the query is skipped. Repeated clicks therefore
            ' keep extending the quiet period: with a 10-second timeout, clicks every 5 seconds
            ' would never query.
            _lastServiceCheck = DateTime.UtcNow
            ' The 200 ms pause keeps the spinning state on screen briefly before the callback
            ' stops it.
            Threading.Thread.Sleep(200)
            Return False
        End If

        ' The timestamp is set before the query, so a click during a slow query already falls
        ' inside the timeout.
        _lastServiceCheck = DateTime.UtcNow
        ' Only this remark is queried, against the reading-confirmation URL of its group.
        Dim result = CountService.GetImpacts(New List(Of IReadingConfirmationRemark) From {_remark}, Impacts.GetReadingConfirmationUrl(_remark.RemarkGroup))
        ' The entry for this remark's Id is handed to UpdateImpact, and its return value becomes
        ' this method's changed flag.
        Return _remark.UpdateImpact(result.TryGetValue(_remark.Id))
    End Function

#End Region

#Region "Time and dates"

    ''' <summary>
    ''' Forwards to the Click handler, so link clicks and plain clicks open the same menu.
    ''' </summary>
    Private Sub lnkTimeSpecification_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkTimeSpecification.LinkClicked
        lnkTimeSpecification_Click(sender, e)
    End Sub

    Private Sub lnkTimeSpecification_Click(sender As Object, e As EventArgs) Handles lnkTimeSpecification.Click
        ' The menu opens at the link's left edge, just below it.
        cmsTimeSpecification.Show(lnkTimeSpecification, New Point(0, lnkTimeSpecification.Height), ToolStripDropDownDirection.BelowRight)
    End Sub

    Private Sub tsmTimeSpecificationLocal_Click(sender As Object, e As EventArgs) Handles tsmTimeSpecificationLocal.Click
        ' The choice is kept in a field and shown through UpdateRemarkTimeSpecificationControl.
        _currentTimeSpecification = TimeSpecification.Local
        UpdateRemarkTimeSpecificationControl()
    End Sub

    Private Sub tsmTimeSpecificationUTC_Click(sender As Object, e As EventArgs) Handles tsmTimeSpecificationUTC.Click
        _currentTimeSpecification = TimeSpecification.UTC
        UpdateRemarkTimeSpecificationControl()
    End Sub

    ''' <summary>
    ''' Changing the start time moves the dates shown in the warning and status update lists, and
    ''' then every variable preview.
    ''' </summary>
    Private Sub dtpStartTime_ValueChanged(sender As Object, e As EventArgs) Handles dtpStartTime.ValueChanged
        ' Warnings and status updates with an offset are shown relative to the start time.
        RefreshWarningListDates()
        ' The status update list dates are recomputed the same way as the warning dates above.
        RefreshStatusUpdateListDates()
        ' Variables that depend on the start time get new preview values in both editors and both
        ' lists.
        UpdateVariableValues()
    End Sub

    Private Sub dtpEndTime_ValueChanged(sender As Object, e As EventArgs) Handles dtpEndTime.ValueChanged, dtpResolveMessageStartTime.ValueChanged
        ' The resolve message start can stand in for the current end in GetRemarkCurrentEndTime.
        ' Both pickers therefore refresh the variable previews.
        UpdateVariableValues()
    End Sub

#End Region

#Region "Texts and languages"

    Private Sub txtReason_SelectingExistingText(sender As Object, e As EventArgs) Handles txtReason.SelectingExistingTextClicked
        ' The reason text box asks for existing texts. ApplyText merges the chosen text only into
        ' the reason's multilingual string.
        ApplyText(TextFragment.RemarkReason)
    End Sub

    Private Sub rtbMessage_SelectingExistingText(sender As Object, e As EventArgs) Handles rtbMessage.SelectingExistingTextClicked
        ApplyText(TextFragment.RemarkMessage)
    End Sub

    Private Sub rtbResolveMessage_SelectingExistingText(sender As Object, e As EventArgs) Handles rtbResolveMessage.SelectingExistingTextClicked
        ApplyText(TextFragment.ResolveMessageMessage)
    End Sub

    Private Sub rtbMessage_AddVariableClicked(sender As Object, e As EventArgs) Handles rtbMessage.AddVariableClicked
        ' Only the two message editors offer variables, so AddVariable is never called with the
        ' reason fragment.
        AddVariable(TextFragment.RemarkMessage)
    End Sub

    Private Sub rtbResolveMessage_AddVariableClicked(sender As Object, e As EventArgs) Handles rtbResolveMessage.AddVariableClicked
        AddVariable(TextFragment.ResolveMessageMessage)
    End Sub

    Private Sub rtbMessage_EditVariableClicked(variable As Variable, isValid As Boolean) Handles rtbMessage.EditVariableClicked
        ' The variable and its validity come from the editor's event. EditVariable passes on only
        ' DateTime variables.
        EditVariable(TextFragment.RemarkMessage, variable, isValid)
    End Sub

    Private Sub rtbResolveMessage_EditVariableClicked(variable As Variable, isValid As Boolean) Handles rtbResolveMessage.EditVariableClicked
        EditVariable(TextFragment.ResolveMessageMessage, variable, isValid)
    End Sub

    Private Sub rtbMessage_NavigationRequested(e As Uri) Handles rtbMessage.NavigationRequested, rtbResolveMessage.NavigationRequested
        Try
            ' Opening the link and hiding the callout are in one Try. A failure shows the
            ' navigation-failed callout instead.
            e.Open
            _cp.Hide()
        Catch ex As Exception
            ShowCalloutProvider(My.Resources.Common_LinkNavigationFailed, My.Resources.Common_LinkNavigationFailed_NoAvailable, "", Nothing, False, Nothing, Nothing)
        End Try
    End Sub

    Private Sub rtbMessage_ResolveVariablesRequested(textElement As Inline, affectedText As String, variableParseResults As List(Of VariableParseResult)) Handles rtbMessage.ResolveVariablesRequested
        ' False makes the message's variables resolve against the start time.
        ResolveVariables(rtbMessage, textElement, affectedText, variableParseResults, False)
    End Sub

    Private Sub rtbResolveMessage_ResolveVariablesRequested(textElement As Inline, affectedText As String, variableParseResults As List(Of VariableParseResult)) Handles rtbResolveMessage.ResolveVariablesRequested
        ' True makes the resolve message's variables resolve against the current end time.
        ResolveVariables(rtbResolveMessage, textElement, affectedText, variableParseResults, True)
    End Sub

    ''' <summary>
    ''' Messages resolve against the start time, resolve messages against the current end time.
    ''' </summary>
    Private Sub ResolveVariables(editor As WpfRichTextBoxWithActions, textElement As Inline, affectedText As String, variableParseResults As List(Of VariableParseResult), isResolveMessage As Boolean)
        ' A copy with the form's edits is used, so variables resolve against the times being
        ' edited, not the saved ones.
        Dim tempRemark = _remark.Copy()
        CommitUiChangesToRemark(tempRemark)
        For Each parseResult In variableParseResults
            ' Each parse result gets its resolved variable before the editor replaces any text.
            ' The default date follows the same rule as AddVariable.
            parseResult.ResolvedVariable = VariableResolver.Resolve(parseResult.Variable, parseResult.IsValid, parseResult.ParsedText,
                tempRemark.StartTime, tempRemark.EndTime, tempRemark.CurrentEndTime,
                If(isResolveMessage, tempRemark.CurrentEndTime, tempRemark.StartTime),
                New Func(Of Date, Boolean, String, String)(AddressOf ToLiteralDateTime))
        Next
        ' The editor swaps the affected text for the resolved variables in one call, after every
        ' result has been resolved.
        editor.ReplaceVariables(textElement, affectedText, variableParseResults)
    End Sub

    Private Sub lnkLanguage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLanguage.LinkClicked
        lnkLanguage_Click(sender, e)
    End Sub

    Private Sub lnkLanguage_Click(sender As Object, e As EventArgs) Handles lnkLanguage.Click
        cmsLanguage.Show(lnkLanguage, New Point(0, lnkLanguage.Height), ToolStripDropDownDirection.BelowRight)
    End Sub

    Private Sub cmsLanguage_Opening(sender As Object, e As CancelEventArgs) Handles cmsLanguage.Opening
        ' The default language is never removable.
        tsmRemoveLanguage.Enabled = Not tsmDefaultLanguage.Checked
    End Sub

    Private Sub cmsLanguage_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmsLanguage.ItemClicked
        If e.ClickedItem Is tsmDefaultLanguage Then
            ' The default language item passes Nothing as the culture.
            ChangeLanguage(Nothing, True)
        ElseIf TypeOf e.ClickedItem.Tag Is CultureInfo Then
            ' Items that carry a CultureInfo in their Tag switch to that language. Other items,
            ' such as add and remove, have their own Click handlers.
            ChangeLanguage(DirectCast(e.ClickedItem.Tag, CultureInfo), True)
        End If
    End Sub

    Private Sub tsmAddLanguage_Click(sender As Object, e As EventArgs) Handles tsmAddLanguage.Click
        ' Pending edits are saved into the multilingual strings first, so nothing typed is lost
        ' when the language changes below.
        UpdateCurrentTranslations()
        ' The dialog gets the cultures that are already available.
        If frmContentLanguages.ShowDialog(Me, AvailableCultures, Nothing) = DialogResult.OK Then
            ' The new culture is added to the form first and then selected, so the editors switch
            ' to it.
            AddLanguage(frmContentLanguages.Culture)
            ChangeLanguage(frmContentLanguages.Culture, True)
        End If
    End Sub

    Private Sub tsmRemoveLanguage_Click(sender As Object, e As EventArgs) Handles tsmRemoveLanguage.Click
        ' The confirmation names the current culture by its display name.
        Dim frm As New frmEntryConfirmation(String.Format(My.Resources.Common_Culture_RemoveLanguage, _currentCulture.DisplayName), Nothing, Nothing, Nothing, Nothing)
        If frm.ShowDialog = DialogResult.OK Then
            For Each item As ToolStripItem In cmsLanguage.Items
                ' The menu item is found by reference equality of its Tag with the current
                ' culture.
                If item.Tag Is _currentCulture Then
                    ' The loop stops after the one removal, because changing the Items collection
                    ' while For Each runs over it would break the loop.
                    cmsLanguage.Items.Remove(item)
                    Exit For
                End If
            Next

            ' The culture is removed from the reason, the message, the resolve message, and the
            ' message of every warning and status update row.
            _currentReason.RemoveLocalization(_currentCulture)
            _currentMessage.RemoveLocalization(_currentCulture)
            _currentResolveMessageMessage.RemoveLocalization(_currentCulture)
            For Each row As DataGridViewRow In dgvWarnings.Rows
                DirectCast(row.Cells(clmWarning.Index).Value, Warning).Message.RemoveLocalization(_currentCulture)
            Next
            For Each row As DataGridViewRow In dgvStatusUpdates.Rows
                DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate).Message.RemoveLocalization(_currentCulture)
            Next

            ' The view falls back to the default language, and the default menu item gets the
            ' check mark.
            ChangeLanguage(Nothing, False)
            tsmDefaultLanguage.Checked = True
        End If
    End Sub

    Private Sub lnkReason_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkReason.LinkClicked
        EditTranslations(_currentReason, TextFragment.RemarkReason)
        ' After the translation dialog the text box is reloaded in the current culture, because
        ' the dialog may have changed it.
        txtReason.Text = _currentReason.GetLocalization(_currentCulture)
    End Sub

    Private Sub lnkMessage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMessage.LinkClicked
        EditTranslations(_currentMessage, TextFragment.RemarkMessage)
        ' The message editor is reloaded from the edited string in the current culture.
        rtbMessage.SetContent(_currentMessage.GetLocalization(_currentCulture))
    End Sub

    Private Sub lnkResolveMessage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkResolveMessage.LinkClicked
        EditTranslations(_currentResolveMessageMessage, TextFragment.ResolveMessageMessage)
        ' The resolve message editor is reloaded the same way.
        rtbResolveMessage.SetContent(_currentResolveMessageMessage.GetLocalization(_currentCulture))
    End Sub

    ''' <summary>
    ''' Edits all translations of one text in frmTextTranslation; the reason in text mode.
    ''' </summary>
    Private Sub EditTranslations(target As MultilingualString, fragment As TextFragment)
        ' Pending edits are committed first, so the dialog starts from what is on screen.
        UpdateCurrentTranslations()
        Dim tempRemark = _remark.Copy()
        CommitUiChangesToRemark(tempRemark)

        Dim isReason = fragment = TextFragment.RemarkReason
        Dim frm As frmTextTranslation
        If isReason Then
            ' The reason is edited as plain text, limited to the reason text box's MaxLength, with
            ' no times passed.
            frm = New frmTextTranslation(False, True, False, tempRemark, fragment, Nothing, Nothing, Nothing, Nothing) With {.TextMode = True, .MaxLength = txtReason.MaxLength}
        Else
            ' Messages get the remark's times so variables resolve. The default date is the
            ' current end for resolve messages and the start otherwise, as in ResolveVariables.
            frm = New frmTextTranslation(True, True, True, tempRemark, fragment, tempRemark.StartTime, tempRemark.EndTime, tempRemark.CurrentEndTime,
                                         If(fragment = TextFragment.ResolveMessageMessage, tempRemark.CurrentEndTime, tempRemark.StartTime))
        End If
        ' The dialog works on a clone, so Cancel leaves the target string untouched.
        frm.Localization = DirectCast(target.Clone(), MultilingualString)
        frm.Culture = _currentCulture
        frm.AvailableCultures = AvailableCultures

        If frm.ShowDialog(Me) = DialogResult.OK Then
            ' On OK the default text is always replaced.
            target.Default = frm.Localization.Default
            ' Only cultures in AvailableCultures that the dialog's string contains are written. A
            ' culture the dialog's string lacks keeps its old text in the target.
            For Each culture In AvailableCultures
                If frm.Localization.Contains(culture) Then target.SetLocalization(culture, frm.Localization.GetLocalization(culture))
            Next
        End If
    End Sub

#End Region

#Region "Tabs"

    Private Sub tbcSettingsTabs_NewTabAdding(sender As Object, e As TabAddingEventArgs) Handles tbcSettingsTabs.NewTabAdding
        ' Clicking the add button opens the tab menu at the button's bottom-left corner.
        cmsTabs.Show(e.AddButtonRect.Left, e.AddButtonRect.Bottom)
        ' Tabs are added through the menu items.
        e.Cancel = True
    End Sub

    Private Sub cmsTabs_Opening(sender As Object, e As CancelEventArgs) Handles cmsTabs.Opening
        ' A title is shown only while one of its tabs can still be added.
        Dim titles As New Dictionary(Of ToolStripMenuItem, Boolean) From {
            {tsmTitleMessageTypes, tsmWarnings.Visible OrElse tsmStatusUpdates.Visible OrElse tsmResolveMessage.Visible},
            {tsmTitleRestrictions, tsmApplications.Visible OrElse tsmNetwork.Visible OrElse tsmDirectoryServiceObjects.Visible OrElse tsmDirectoryServiceAttributes.Visible OrElse tsmRegistry.Visible},
            {tsmTitleOther, tsmExternalRecipients.Visible}}
        ' The first visible title gets no top margin, and each later visible title gets 10. If no
        ' message type can be added, the restrictions title becomes the first one, with margin 0.
        Dim isFirst As Boolean = True
        For Each pair In titles
            pair.Key.Visible = pair.Value
            Dim itemMargin As Padding = pair.Key.Margin
            itemMargin.Top = If(isFirst AndAlso pair.Value, 0, 10)
            If pair.Value Then isFirst = False
            pair.Key.Margin = itemMargin
        Next
        ' The menu does not open when no title is visible, that is, when no tab can be added.
        e.Cancel = Not titles.Values.Any(Function(v) v)
    End Sub

    ''' <summary>
    ''' Shows a tab from the tab menu, hides its menu entry and focuses the given control.
    ''' </summary>
    Private Sub OpenTab(tab As TabPage, menuItem As ToolStripMenuItem, focusControl As Control)
        ' The menu entry is hidden while its tab is shown. TabClosing makes it visible again.
        menuItem.Visible = False
        tbcSettingsTabs.ShowTab(tab)
        tbcSettingsTabs.SelectTab(tab)
        ' The null-conditional call allows a tab to be opened with no control to focus.
        focusControl?.Select()
    End Sub

    Private Sub tsmWarnings_Click(sender As Object, e As EventArgs) Handles tsmWarnings.Click
        OpenTab(tabWarning, tsmWarnings, dgvWarnings)
    End Sub

    Private Sub tsmStatusUpdates_Click(sender As Object, e As EventArgs) Handles tsmStatusUpdates.Click
        OpenTab(tabStatusUpdates, tsmStatusUpdates, dgvStatusUpdates)
    End Sub

    Private Sub tsmResolveMessage_Click(sender As Object, e As EventArgs) Handles tsmResolveMessage.Click
        OpenTab(tabResolveMessage, tsmResolveMessage, numResolveMessageDuration)
    End Sub

    Private Sub tsmApplications_Click(sender As Object, e As EventArgs) Handles tsmApplications.Click
        ' Opening the applications tab also shows the warn-once checkbox and updates the kill type
        ' state.
        OpenTab(tabApplications, tsmApplications, dgvApplications)
        ' The warn-once checkbox and the kill type belong to application-specific remarks.
        cbxWarnOnceOnly.Visible = True
        UpdateRemarkKillTypeState()
    End Sub

    Private Sub tsmNetwork_Click(sender As Object, e As EventArgs) Handles tsmNetwork.Click
        OpenTab(tabNetwork, tsmNetwork, dgvNetwork)
    End Sub

    Private Sub tsmDirectoryServiceObjects_Click(sender As Object, e As EventArgs) Handles tsmDirectoryServiceObjects.Click
        OpenTab(tabDirectoryServiceObjects, tsmDirectoryServiceObjects, dgvDirectoryServiceObjects)
    End Sub

    Private Sub tsmDirectoryServiceAttributes_Click(sender As Object, e As EventArgs) Handles tsmDirectoryServiceAttributes.Click
        OpenTab(tabDirectoryServiceAttributes, tsmDirectoryServiceAttributes, dgvDirectoryServiceAttributes)
    End Sub

    Private Sub tsmRegistry_Click(sender As Object, e As EventArgs) Handles tsmRegistry.Click
        OpenTab(tabRegistry, tsmRegistry, dgvRegistry)
    End Sub

    Private Sub tsmExternalRecipients_Click(sender As Object, e As EventArgs) Handles tsmExternalRecipients.Click
        OpenTab(tabExternalRecipients, tsmExternalRecipients, dgvExternalRecipients)
    End Sub

    ''' <summary>
    ''' Closing an optional tab that holds data asks first (No is the default); a closed tab is
    ''' offered again in the tab menu.
    ''' </summary>
    Private Sub tbcSettingsTabs_TabClosing(sender As Object, e As TabControlCancelEventArgs) Handles tbcSettingsTabs.TabClosing
        ' hasData decides whether the user must confirm, and menuItem is the entry offered again
        ' after the close.
        Dim hasData As Boolean
        Dim menuItem As ToolStripMenuItem
        Select Case True
            Case e.TabPage Is tabWarning : hasData = dgvWarnings.RowCount > 0 : menuItem = tsmWarnings
            Case e.TabPage Is tabStatusUpdates : hasData = dgvStatusUpdates.RowCount > 0 : menuItem = tsmStatusUpdates
            ' The resolve message tab counts as holding data when its checkbox is checked,
            ' whatever the fields contain.
            Case e.TabPage Is tabResolveMessage : hasData = chkWithResolveMessage.Checked : menuItem = tsmResolveMessage
            Case e.TabPage Is tabApplications : hasData = dgvApplications.ApplicationPoolEntities.Count > 0 : menuItem = tsmApplications
            Case e.TabPage Is tabNetwork : hasData = _networkRestrictions.Count > 0 : menuItem = tsmNetwork
            Case e.TabPage Is tabDirectoryServiceObjects : hasData = _directoryServiceObjectRestrictions.Count > 0 : menuItem = tsmDirectoryServiceObjects
            Case e.TabPage Is tabDirectoryServiceAttributes : hasData = _directoryServiceAttributeRestrictions.Count > 0 : menuItem = tsmDirectoryServiceAttributes
            Case e.TabPage Is tabRegistry : hasData = _registryRestrictions.Count > 0 : menuItem = tsmRegistry
            Case e.TabPage Is tabExternalRecipients : hasData = dgvExternalRecipients.RowCount > 0 : menuItem = tsmExternalRecipients
            ' Any other tab closes without a question and has no menu entry to restore.
            Case Else : Return
        End Select

        ' Trailing '#' characters are trimmed from the tab text for the question. No is the
        ' default button, and any answer but Yes keeps the tab open.
        If hasData AndAlso MessageBox.Show(Owner, String.Format(My.Resources.frmRemark_TabClosingMessage, e.TabPage.Text.TrimEnd("#"c)),
                                           My.Resources.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            e.Cancel = True
            Return
        End If

        ' The closed tab's menu entry becomes visible again.
        menuItem.Visible = True
        If e.TabPage Is tabApplications Then
            cbxWarnOnceOnly.Visible = False
            ' BeginInvoke posts the kill type update, so it runs after the closing has finished.
            BeginInvoke(New Action(AddressOf UpdateRemarkKillTypeState))
        End If
    End Sub

    Private Sub tbcSettingsTabs_Selected(sender As Object, e As TabControlEventArgs) Handles tbcSettingsTabs.Selected
        ' The help link follows the selected tab. Unlisted tabs fall back to the general help
        ' topic.
        Dim selected = tbcSettingsTabs.SelectedTab
        Select Case True
            Case selected Is tabAppereance : lnkHelp.Target = HelpLinkType.RemarkAppereance
            Case selected Is tabWarning : lnkHelp.Target = HelpLinkType.RemarkWarning
            Case selected Is tabStatusUpdates : lnkHelp.Target = HelpLinkType.RemarkStatusUpdates
            Case selected Is tabResolveMessage
                lnkHelp.Target = HelpLinkType.RemarkResolveMessage
                ' The radio button's caption shows the end time in the short general format. It is
                ' rebuilt each time this tab is selected.
                rdbResolveMessageStartTimeRemarkEndTime.Text = String.Format(My.Resources.frmRemark_ResolveMessageStartTime_MessageEndTime, dtpEndTime.Value.ToString("g"))
                ' The picker is enabled only for the specific-time option, as in its
                ' CheckedChanged handler.
                dtpResolveMessageStartTime.Enabled = rdbResolveMessageStartTimeSpecific.Checked
            Case selected Is tabApplications : lnkHelp.Target = HelpLinkType.RemarkApplications
            Case selected Is tabNetwork : lnkHelp.Target = HelpLinkType.RemarkNetwork
            Case selected Is tabDirectoryServiceObjects : lnkHelp.Target = HelpLinkType.RemarkDirectoryServiceObjects
            Case selected Is tabDirectoryServiceAttributes : lnkHelp.Target = HelpLinkType.RemarkDirectoryServiceAttributes
            Case selected Is tabRegistry : lnkHelp.Target = HelpLinkType.RemarkRegistry
            Case selected Is tabExternalRecipients : lnkHelp.Target = HelpLinkType.RemarkExternalRecipients
            Case selected Is tabExtended : lnkHelp.Target = HelpLinkType.RemarkExtended
            Case Else : lnkHelp.Target = HelpLinkType.RemarkGeneral
        End Select
    End Sub

#End Region

#Region "Appearance, kill type, resolve message"

    ' The image radio buttons and the text radio buttons beside them stand for the same choice.
    Private Sub irbPresentationType_CheckedChanged(sender As Object, e As EventArgs) Handles irbFullscreen.CheckedChanged, irbInsertion.CheckedChanged, irbSilent.CheckedChanged
        ' Setting a text radio button to its current value raises no CheckedChanged, so the two
        ' handlers do not loop.
        rdbFullscreen.Checked = irbFullscreen.Checked
        rdbInsertion.Checked = irbInsertion.Checked
        rdbSilent.Checked = irbSilent.Checked
        ' Each settings link is enabled only for its own presentation type. Silent has no settings
        ' link.
        lnkFullscreenSettings.Enabled = irbFullscreen.Checked
        lnkInsertionSettings.Enabled = irbInsertion.Checked
    End Sub

    Private Sub rdbPresentationType_CheckedChanged(sender As Object, e As EventArgs) Handles rdbFullscreen.CheckedChanged, rdbInsertion.CheckedChanged, rdbSilent.CheckedChanged
        Dim radioButton = DirectCast(sender, RadioButton)
        ' Events for buttons becoming unchecked are ignored. Each change acts once, on the button
        ' that became checked.
        If Not radioButton.Checked Then Return
        If radioButton Is rdbFullscreen Then
            irbFullscreen.Checked = True
        ElseIf radioButton Is rdbInsertion Then
            irbInsertion.Checked = True
        Else
            irbSilent.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The pop-ups set the remark's own insertion duration or fullscreen countdown; without one
    ''' the group's value applies.
    ''' </summary>
    Private Sub lnkInsertionSettings_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkInsertionSettings.LinkClicked
        ' The pop-up is created once and reused. Its Disposed handler clears the field, so the
        ' next click builds a new one.
        If _insertionSettings Is Nothing Then
            _insertionSettings = New InsertionSettings
            AddHandler _insertionSettings.SettingsChanged, AddressOf InsertionSettings_SettingsChanged
            AddHandler _insertionSettings.Disposed, Sub() _insertionSettings = Nothing
        End If
        ' The default value is set again on each opening: the group's duration, or an empty value
        ' when there is no group.
        _insertionSettings.DefaultValueOrigin = InsertionSettings.Origin.RemarkGroup
        _insertionSettings.DefaultValue = If(_remark.RemarkGroup Is Nothing, New Duration?, _remark.RemarkGroup.InsertionDuration)
        ' The pop-up starts from the remark's own duration, which may be empty.
        _insertionSettings.InsertionDuration = _insertionDuration
        _insertionSettings.Show(lnkInsertionSettings)
    End Sub

    Private Sub InsertionSettings_SettingsChanged(sender As Object, e As EventArgs)
        ' The pop-up's value is copied back and the link caption refreshed.
        _insertionDuration = _insertionSettings.InsertionDuration
        RefreshInsertionSettings()
    End Sub

    Private Sub lnkFullscreenSettings_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFullscreenSettings.LinkClicked
        ' The fullscreen pop-up is created and cleared the same way as the insertion pop-up.
        If _fullscreenSettings Is Nothing Then
            _fullscreenSettings = New FullscreenSettings
            AddHandler _fullscreenSettings.SettingsChanged, AddressOf FullscreenSettings_SettingsChanged
            AddHandler _fullscreenSettings.Disposed, Sub() _fullscreenSettings = Nothing
        End If
        _fullscreenSettings.DefaultValueOrigin = FullscreenSettings.Origin.RemarkGroup
        ' An empty Integer? stands for no group value when the remark has no group.
        _fullscreenSettings.DefaultValue = If(_remark.RemarkGroup Is Nothing, New Integer?, _remark.RemarkGroup.FullscreenCountdown)
        _fullscreenSettings.FullscreenCountdown = _fullscreenCountdown
        _fullscreenSettings.Show(lnkFullscreenSettings)
    End Sub

    Private Sub FullscreenSettings_SettingsChanged(sender As Object, e As EventArgs)
        ' The countdown is copied back and the link caption refreshed.
        _fullscreenCountdown = _fullscreenSettings.FullscreenCountdown
        RefreshFullscreenSettings()
    End Sub

    ''' <summary>
    ''' Ending the applications' processes rules out limiting the remark to one showing per
    ''' application; the previous choice comes back when the kill type is reset.
    ''' </summary>
    Private Sub tkbKillType_ValueChanged(value As KillType) Handles tkbKillType.ValueChanged
        ' Every kill type except None counts as terminating.
        Dim terminates = value <> KillType.None
        ' The choice is cached only on the change into a terminating type, while the checkbox is
        ' still enabled. Moving between two terminating types does not overwrite the cache with
        ' False.
        If terminates AndAlso cbxShowOnlyOncePerApplication.Enabled Then
            _cachedShowOnlyOncePerApplication = cbxShowOnlyOncePerApplication.Checked
            cbxShowOnlyOncePerApplication.Checked = False
        ElseIf Not terminates AndAlso Not cbxShowOnlyOncePerApplication.Enabled Then
            ' Back at None, the cached choice returns. For example, checked, then a kill type,
            ' then None gives checked again.
            cbxShowOnlyOncePerApplication.Checked = _cachedShowOnlyOncePerApplication
        End If
        cbxShowOnlyOncePerApplication.Enabled = Not terminates
        pbxLimitUsage.Enabled = Not terminates
        ' The last kill type value is kept in _cachedKillType.
        _cachedKillType = value

    End Sub

    Private Sub dgvApplications_ApplicationsChanged(sender As Object, e As EventArgs) Handles dgvApplications.ApplicationsChanged
        ' A change to the applications list can change whether the kill type applies, so its state
        ' is recomputed.
        UpdateRemarkKillTypeState()
    End Sub

    Private Sub chkWithResolveMessage_CheckedChanged(sender As Object, e As EventArgs) Handles chkWithResolveMessage.CheckedChanged
        ' Disabling keeps the contents, so unchecking and rechecking loses nothing.
        pnlResolveMessage.Enabled = chkWithResolveMessage.Checked
    End Sub

    Private Sub rdbResolveMessageStartTimeSpecific_CheckedChanged(sender As Object, e As EventArgs) Handles rdbResolveMessageStartTimeSpecific.CheckedChanged
        ' Choosing the specific start time enables its picker. The variable previews update
        ' because the current end may change.
        dtpResolveMessageStartTime.Enabled = rdbResolveMessageStartTimeSpecific.Checked
        UpdateVariableValues()
    End Sub

#End Region

#Region "Tags"

    Private Sub btnAddTag_Click(sender As Object, e As EventArgs) Handles btnAddTag.Click
        ' The tag selector is created once. Its Disposed handler detaches both handlers and clears
        ' the field.
        If _tagSelector Is Nothing Then
            _tagSelector = New TagSelector
            AddHandler _tagSelector.TagSelected, AddressOf TagSelector_TagSelected
            AddHandler _tagSelector.Disposed, AddressOf TagSelector_Disposed
        End If
        ' The selector is shown at the add button, brought to the front and selected, so it takes
        ' keyboard input.
        _tagSelector.Show(btnAddTag)
        _tagSelector.BringToFront()
        _tagSelector.Select()
    End Sub

    Private Sub TagSelector_TagSelected(sender As Object, e As EventArgs)
        ' Each selection adds the selector's selected tag. The selector can stay open for more
        ' picks.
        AddTag(_tagSelector.SelectedTag)
    End Sub

    Private Sub TagSelector_Disposed(sender As Object, e As EventArgs)
        ' Both handlers are removed before the field is cleared, and focus goes back to the add
        ' button.
        RemoveHandler _tagSelector.TagSelected, AddressOf TagSelector_TagSelected
        RemoveHandler _tagSelector.Disposed, AddressOf TagSelector_Disposed
        _tagSelector = Nothing
        btnAddTag.Select()
    End Sub

#End Region

#Region "Warnings and status updates"

    Private Sub tabWarning_Enter(sender As Object, e As EventArgs) Handles tabWarning.Enter
        ' Pasting warnings is enabled only when the clipboard holds warnings.
        tmiWarningInsert.Enabled = _clipboard.Context = ClipboardContext.Warnings
    End Sub

    Private Sub tabStatusUpdates_Enter(sender As Object, e As EventArgs) Handles tabStatusUpdates.Enter
        ' The status update list accepts both desktop and mobile status updates from the
        ' clipboard.
        tmiStatusUpdateInsert.Enabled = _clipboard.Context = ClipboardContext.StatusUpdates OrElse _clipboard.Context = ClipboardContext.MobileStatusUpdates
    End Sub

    Private Function SelectedWarning() As Warning
        ' Exactly one selected row is required. With none or several, edit and preview do nothing.
        If dgvWarnings.SelectedRows.Count <> 1 Then Return Nothing
        Return DirectCast(dgvWarnings.SelectedRows(0).Cells(clmWarning.Index).Value, Warning)
    End Function

    Private Function SelectedStatusUpdate() As StatusUpdate
        If dgvStatusUpdates.SelectedRows.Count <> 1 Then Return Nothing
        Return DirectCast(dgvStatusUpdates.SelectedRows(0).Cells(clmStatusUpdate.Index).Value, StatusUpdate)
    End Function

    Private Sub tmiWarningAddItem_Click(sender As Object, e As EventArgs) Handles tmiWarningAddItem.Click
        AddWarning()
    End Sub

    Private Sub tmiWarningEditItem_Click(sender As Object, e As EventArgs) Handles tmiWarningEditItem.Click
        ' SelectedWarning is called twice. The selection does not change between the two calls.
        If SelectedWarning() IsNot Nothing Then EditWarning(SelectedWarning())
    End Sub

    ''' <summary>
    ''' The menu command and the grid's deletion request both go through RemoveWarnings.
    ''' </summary>
    Private Sub tmiWarningRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiWarningRemoveItem.Click, dgvWarnings.ItemDeletionRequest
        RemoveWarnings()
    End Sub

    Private Sub tmiWarningCopy_Click(sender As Object, e As EventArgs) Handles tmiWarningCopy.Click
        CopyWarnings()
    End Sub

    Private Sub tmiWarningInsert_Click(sender As Object, e As EventArgs) Handles tmiWarningInsert.Click
        PasteWarnings()
    End Sub

    Private Sub tmiWarningPreview_Click(sender As Object, e As EventArgs) Handles tmiWarningPreview.Click
        If SelectedWarning() IsNot Nothing Then Preview(SelectedWarning())
    End Sub

    Private Sub dgvWarnings_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvWarnings.ItemSelectionRequest
        ' A row request edits that row's warning directly, without the single-selection check.
        EditWarning(DirectCast(e.Row.Cells(clmWarning.Index).Value, Warning))
    End Sub

    Private Sub dgvWarnings_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvWarnings.KeyDown
        ' Ctrl+C copies and Ctrl+V pastes the selected warnings in the grid.
        If e.Control AndAlso e.KeyCode = Keys.C Then
            CopyWarnings()
        ElseIf e.Control AndAlso e.KeyCode = Keys.V Then
            PasteWarnings()
        End If
    End Sub

    Private Sub tmiStatusUpdateAddItem_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateAddItem.Click
        AddStatusUpdate()
    End Sub

    Private Sub tmiStatusUpdateEditItem_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateEditItem.Click
        ' Editing needs exactly one selected status update, like warnings.
        If SelectedStatusUpdate() IsNot Nothing Then EditStatusUpdate(SelectedStatusUpdate())
    End Sub

    Private Sub tmiStatusUpdateRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateRemoveItem.Click, dgvStatusUpdates.ItemDeletionRequest
        RemoveStatusUpdates()
    End Sub

    Private Sub tmiStatusUpdateCopy_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateCopy.Click
        CopyStatusUpdates()
    End Sub

    Private Sub tmiStatusUpdateInsert_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateInsert.Click
        PasteStatusUpdates()
    End Sub

    Private Sub tmiStatusUpdatePreview_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdatePreview.Click
        If SelectedStatusUpdate() IsNot Nothing Then Preview(SelectedStatusUpdate())
    End Sub

    Private Sub dgvStatusUpdates_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvStatusUpdates.ItemSelectionRequest
        ' A row request edits that row's status update directly.
        EditStatusUpdate(DirectCast(e.Row.Cells(clmStatusUpdate.Index).Value, StatusUpdate))
    End Sub

    Private Sub dgvStatusUpdates_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvStatusUpdates.KeyDown
        ' Ctrl+C copies and Ctrl+V pastes status updates, as in the warning grid.
        If e.Control AndAlso e.KeyCode = Keys.C Then
            CopyStatusUpdates()
        ElseIf e.Control AndAlso e.KeyCode = Keys.V Then
            PasteStatusUpdates()
        End If
    End Sub

    Private Sub CopyStatusUpdates()
        ' With nothing selected the clipboard is left unchanged.
        If dgvStatusUpdates.SelectedRows.Count = 0 Then Return
        Dim items As New List(Of Clipboard(Of ClipboardContext).Item)
        For Each row As DataGridViewRow In dgvStatusUpdates.SelectedRows
            ' The source carries the start time shown in the form; pasting keeps the offset to it.
            Dim remark As Remark = _remark.Copy()
            ' Each item's source is a remark copy with the start time shown in the form, so
            ' unsaved start time edits count for the offset.
            remark.StartTime = dtpStartTime.Value
            items.Add(New Clipboard(Of ClipboardContext).Item(remark, DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate)))
        Next
        ' The clipboard context becomes StatusUpdates, which the paste and Enter handlers check.
        _clipboard.AddItems(ClipboardContext.StatusUpdates, items, False)
        ' Pasting is enabled at once, without leaving and re-entering the tab.
        tmiStatusUpdateInsert.Enabled = True
    End Sub

    ''' <summary>
    ''' Pastes desktop status updates, or mobile ones converted, keeping their offset to the start.
    ''' </summary>
    Private Sub PasteStatusUpdates()
        ' Any other clipboard content is ignored.
        If _clipboard.Context <> ClipboardContext.StatusUpdates AndAlso _clipboard.Context <> ClipboardContext.MobileStatusUpdates Then Return
        ' Pending translations are committed so that _currentMessage.AvailableCultures is current
        ' for the copies.
        UpdateCurrentTranslations()
        ' The selection is cleared, so only the pasted rows end up selected.
        dgvStatusUpdates.ClearSelection()

        Dim target As Remark = _remark.Copy()
        ' The committed copy is the target remark for converting mobile status updates.
        CommitUiChangesToRemark(target)
        For Each item As Clipboard(Of ClipboardContext).Item In _clipboard.Items
            Dim statusUpdate As StatusUpdate
            If _clipboard.Context = ClipboardContext.StatusUpdates Then
                ' The item's source is the remark copy stored by CopyStatusUpdates. Its start time
                ' and the form's current start are both passed in.
                statusUpdate = DirectCast(item.Value, StatusUpdate).CopyAndKeepTimeDelta(DirectCast(item.Source, Remark).StartTime, dtpStartTime.Value, _currentMessage.AvailableCultures)
            Else
                statusUpdate = StatusUpdate.ConvertAndKeepTimeDelta(DirectCast(item.Value, MobileStatusUpdate), DirectCast(item.Source, MobileRemark), target, _currentMessage.AvailableCultures)
            End If
            Dim row As DataGridViewRow = CreateStatusUpdateRow(statusUpdate)
            dgvStatusUpdates.Rows.Add(row)
            row.Selected = True
        Next
        ' The grid's sort is restored after all rows have been added.
        dgvStatusUpdates.RestoreGridSort()
    End Sub

#End Region

#Region "Restrictions"

    Private Sub cbxIgnoreGlobalRestrictions_CheckedChanged(sender As Object, e As EventArgs) Handles cbxIgnoreGlobalRestrictions.CheckedChanged
        ' Ignoring global restrictions shows a hint label on each restriction tab and disables the
        ' global restrictions menu items.
        Dim ignore = cbxIgnoreGlobalRestrictions.Checked
        lblNetworkIgnoreGlobalRestrictions.Visible = ignore
        lblDirectoryServiceObjectIgnoreGlobalRestrictions.Visible = ignore
        lblDirectoryServiceAttributeIgnoreGlobalRestrictions.Visible = ignore
        lblRegistryIgnoreGlobalRestrictions.Visible = ignore
        tmiNetworkGlobalRestrictions.Enabled = Not ignore
        tmiDirectoryServiceObjectGlobalRestrictions.Enabled = Not ignore
        tmiDirectoryServiceAttributeGlobalRestrictions.Enabled = Not ignore
        tmiRegistryGlobalRestrictions.Enabled = Not ignore
        ' The global rows are then shown or hidden to match.
        RefreshGlobalRestrictionRows()
    End Sub

    ''' <summary>
    ''' Global rows are hidden when the remark ignores global restrictions or a list shows only
    ''' its local restrictions.
    ''' </summary>
    Private Sub RefreshGlobalRestrictionRows()
        Dim ignore = cbxIgnoreGlobalRestrictions.Checked
        ' For example, with ignore unchecked but local-and-global unchecked on the network tab,
        ' only the network grid hides its global rows. With ignore checked, all four hide them.
        ToggleGlobalRestrictions(dgvNetwork, ignore OrElse Not tmiNetworkLocalAndGlobal.Checked, clmNetworkIsGlobalRestriction)
        ToggleGlobalRestrictions(dgvDirectoryServiceObjects, ignore OrElse Not tmiDirectoryServiceObjectLocalAndGlobal.Checked, clmDirectoryServiceObjectIsGlobalRestriction)
        ToggleGlobalRestrictions(dgvDirectoryServiceAttributes, ignore OrElse Not tmiDirectoryServiceAttributeLocalAndGlobal.Checked, clmDirectoryServiceAttributeIsGlobalRestriction)
        ToggleGlobalRestrictions(dgvRegistry, ignore OrElse Not tmiRegistryLocalAndGlobal.Checked, clmRegistryIsGlobalRestriction)
    End Sub

    Private Sub tmiLocalAndGlobal_Click(sender As Object, e As EventArgs) Handles tmiNetworkLocalAndGlobal.Click, tmiDirectoryServiceObjectLocalAndGlobal.Click, tmiDirectoryServiceAttributeLocalAndGlobal.Click, tmiRegistryLocalAndGlobal.Click
        Dim item = DirectCast(sender, ToolStripMenuItem)
        ' The handler flips the check mark itself, then refreshes all four grids.
        item.Checked = Not item.Checked
        RefreshGlobalRestrictionRows()
    End Sub

    ''' <summary>
    ''' Adds the picked entities as restrictions of the given scope; a global row of the same
    ''' entity gives way to the remark's own restriction.
    ''' </summary>
    Private Sub AddRestrictions(Of T As {IObjectIdentity, INeedPublication})(entities As IEnumerable(Of T), scope As RestrictionScope, restrictions As IDictionary(Of Guid, Restriction(Of T)),
                                                                             grid As GuidKeyDataGridView, getContent As Func(Of T, String), getDescription As Func(Of T, String),
                                                                             clmScope As DataGridViewColumn, clmId As DataGridViewColumn, clmName As DataGridViewColumn, clmContent As DataGridViewColumn, clmDescription As DataGridViewColumn,
                                                                             clmScopeValue As DataGridViewColumn, clmIsGlobal As DataGridViewColumn, clmType As DataGridViewColumn, clmTypeValue As DataGridViewColumn)
        ' The selection is cleared, so only the added rows end up selected.
        grid.ClearSelection()
        For Each entity In entities
            ' Entities the remark already restricts are skipped, so Add never changes an existing
            ' scope.
            If restrictions.ContainsKey(entity.ID) Then Continue For
            restrictions(entity.ID) = New Restriction(Of T)(entity, scope)
            ' A global row with the same Id is removed before the remark's own row is added.
            If grid.ContainsRowIdentifier(entity.ID) Then grid.RemoveRow(entity.ID)
            ' False marks the new row as one of the remark's own restrictions.
            AddRestrictionRow(grid, entity.ID, scope, entity, getContent(entity), getDescription(entity), False,
                              clmScope, clmId, clmName, clmContent, clmDescription, clmScopeValue, clmIsGlobal, clmType, clmTypeValue)
            grid.GetRow(entity.ID).Selected = True
        Next
        ' The grid's sort is restored after the rows are added.
        grid.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Removes the selected own restrictions; global rows belong to the group and stay.
    ''' </summary>
    Private Sub RemoveRestrictions(Of T As {IObjectIdentity, INeedPublication})(grid As GuidKeyDataGridView, restrictions As IDictionary(Of Guid, Restriction(Of T)), clmIsGlobal As DataGridViewColumn)
        ' A missing global flag counts as False. Global rows are filtered out before the question,
        ' so the count covers only removable rows. ToList lets rows be removed while looping.
        Dim rows = grid.SelectedRows.Cast(Of DataGridViewRow).Where(Function(r) Not CBool(If(r.Cells(clmIsGlobal.Index).Value, False))).ToList()
        ' When only global rows are selected, no dialog appears and nothing changes.
        If rows.Count = 0 Then Return
        ' The confirmation states how many rows will be removed.
        If New frmEntryConfirmation(rows.Count).ShowDialog() <> DialogResult.OK Then Return
        For Each row In rows
            restrictions.Remove(grid.GetRowIdentifier(row))
            grid.RemoveRow(row)
        Next
    End Sub

    ''' <summary>
    ''' Turns the selected own restrictions into includes or excludes.
    ''' </summary>
    Private Sub ConvertRestrictionScope(Of T As {IObjectIdentity, INeedPublication})(grid As GuidKeyDataGridView, restrictions As IDictionary(Of Guid, Restriction(Of T)), scope As RestrictionScope,
                                                                                     clmScope As DataGridViewColumn, clmScopeValue As DataGridViewColumn, clmIsGlobal As DataGridViewColumn)
        For Each row As DataGridViewRow In grid.SelectedRows
            ' Global rows keep their scope.
            If CBool(If(row.Cells(clmIsGlobal.Index).Value, False)) Then Continue For
            Dim id = grid.GetRowIdentifier(row)
            Dim restriction As Restriction(Of T) = Nothing
            ' Rows with no entry in the dictionary are skipped.
            If Not restrictions.TryGetValue(id, restriction) Then Continue For
            ' A new object, so the remark itself only changes on save.
            restrictions(id) = New Restriction(Of T)(restriction.Value, scope)
            ' The row's scope image is updated to the new scope.
            SetImage(row, clmScope, clmScopeValue, scope.GetTypeImage())
        Next
        grid.RestoreGridSort()
    End Sub

    Private Function ScopeOf(item As ToolStripItem, includeItem As ToolStripItem) As RestrictionScope
        ' Any item other than the include item means Exclude.
        Return If(item Is includeItem, RestrictionScope.Include, RestrictionScope.Exclude)
    End Function

    ''' <summary>
    ''' Opens the pool browser, skipping the entries already listed; Nothing when cancelled.
    ''' </summary>
    Private Function BrowsePool(poolType As frmPoolBrowser.PoolType, present As IEnumerable(Of Guid)) As frmPoolBrowser
        Dim dlg As New frmPoolBrowser(poolType)
        ' Entries already listed are passed in so the browser skips them.
        dlg.ItemsToSkip.AddRange(present)
        ' Nothing is returned when the browser is cancelled, and each caller then returns.
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
        Return dlg
    End Function

    ' Network

    Private Sub tmiNetworkAddItem_Click(sender As Object, e As EventArgs) Handles tmiNetworkAddIncludeItem.Click, tmiNetworkAddExcludeItem.Click
        Dim dlg = BrowsePool(frmPoolBrowser.PoolType.Network, _networkRestrictions.Keys)
        If dlg Is Nothing Then Return
        ' Network entities get their content and description from the shared helpers.
        AddRestrictions(dlg.SelectedNetworkEntities, ScopeOf(DirectCast(sender, ToolStripItem), tmiNetworkAddIncludeItem), _networkRestrictions, dgvNetwork, Function(x) GetContent(x), Function(x) GetDescription(x),
                        clmNetworkRestrictionType, clmNetworkID, clmNetworkName, clmNetworkContent, clmNetworkDescription, clmNetworkRestrictionTypeValue, clmNetworkIsGlobalRestriction, clmNetworkType, clmNetworkTypeValue)
    End Sub

    Private Sub tmiNetworkRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiNetworkRemoveItem.Click, dgvNetwork.ItemDeletionRequest
        RemoveRestrictions(dgvNetwork, _networkRestrictions, clmNetworkIsGlobalRestriction)
    End Sub

    Private Sub tmiNetworkConvertScope_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tmiNetworkConvertScope.DropDownItemClicked
        ConvertRestrictionScope(dgvNetwork, _networkRestrictions, ScopeOf(e.ClickedItem, tmiNetworkConvertScopeToInclude), clmNetworkRestrictionType, clmNetworkRestrictionTypeValue, clmNetworkIsGlobalRestriction)
    End Sub

    Private Sub dgvNetwork_SelectionChanged(sender As Object, e As EventArgs) Handles dgvNetwork.SelectionChanged
        tmiNetworkRemoveItem.Enabled = dgvNetwork.SelectedRows.Count > 0
        tmiNetworkConvertScope.Enabled = dgvNetwork.SelectedRows.Count > 0
    End Sub

    ' Directory service objects

    Private Sub tmiDirectoryServiceObjectAddItem_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceObjectAddIncludeItem.Click, tmiDirectoryServiceObjectAddExcludeItem.Click
        ' Without a default directory service source, nothing can be browsed and the handler
        ' returns.
        Dim source = DirectoryServiceSources.List.GetDefault()
        If source Is Nothing Then Return
        Dim scope = ScopeOf(DirectCast(sender, ToolStripItem), tmiDirectoryServiceObjectAddIncludeItem)
        ' The browser opens on its search tab with the chosen scope. Using disposes it after the
        ' entities are read.
        Using dlg As New frmDirectoryServiceBrowser(True, scope, source.GetEntryPoint(), frmDirectoryServiceBrowser.InitialTab.Search)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            AddDirectoryServiceObjects(dlg.SelectedEntities, scope)
        End Using
    End Sub

    Private Sub tmiDirectoryServiceObjectImportItem_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceObjectImportIncludeItem.Click, tmiDirectoryServiceObjectImportExcludeItem.Click
        Dim scope = ScopeOf(DirectCast(sender, ToolStripItem), tmiDirectoryServiceObjectImportIncludeItem)
        ' Imported directory items go through the same path as browsed ones.
        Using dlg As New frmActiveDirectoryImport(scope)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            AddDirectoryServiceObjects(dlg.GetImportedDirectoryItems(), scope)
        End Using
    End Sub

    ''' <summary>
    ''' Lists the directory service favorites in a menu; the picked one is added.
    ''' </summary>
    Private Sub tmiDirectoryServiceObjectFavoritesAddItem_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceObjectFavoritesAddIncludeItem.Click, tmiDirectoryServiceObjectFavoritesAddExcludeItem.Click
        Dim scope = ScopeOf(DirectCast(sender, ToolStripItem), tmiDirectoryServiceObjectFavoritesAddIncludeItem)
        ' Favorites the remark already restricts are left out. With none left, no menu opens.
        Dim favorites = DirectoryServiceObjectFavorites.List.Values.Where(Function(f) Not _directoryServiceObjectRestrictions.ContainsKey(f.ID)).ToList()
        If favorites.Count = 0 Then Return
        Dim menu As New ContextMenuStrip()
        For Each favorite In favorites
            Dim entity = favorite
            ' Each menu item's lambda adds its own favorite with the scope chosen for this menu.
            menu.Items.Add(GetCaption(entity), Nothing, Sub() AddDirectoryServiceObjects({entity}, scope))
        Next
        ' Disposal is posted with BeginInvoke, so the menu is not disposed inside its own Closed
        ' event.
        AddHandler menu.Closed, Sub() BeginInvoke(New Action(AddressOf menu.Dispose))
        menu.Show(MousePosition)
    End Sub

    Private Sub AddDirectoryServiceObjects(entities As IEnumerable(Of Entity), scope As RestrictionScope)
        ' For directory objects, the content column shows the distinguished name and the domain
        ' column shows the source caption.
        AddRestrictions(entities, scope, _directoryServiceObjectRestrictions, dgvDirectoryServiceObjects, Function(x) x.DistinguishedName, Function(x) x.Source.GetCaption(),
                        clmDirectoryServiceObjectRestrictionType, clmDirectoryServiceObjectID, clmDirectoryServiceObjectName, clmDirectoryServiceObjectPath, clmDirectoryServiceObjectDomain,
                        clmDirectoryServiceObjectRestrictionTypeValue, clmDirectoryServiceObjectIsGlobalRestriction, clmDirectoryServiceObjectType, clmDirectoryServiceObjectTypeValue)
    End Sub

    Private Sub tmiDirectoryServiceObjectRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceObjectRemoveItem.Click, dgvDirectoryServiceObjects.ItemDeletionRequest
        RemoveRestrictions(dgvDirectoryServiceObjects, _directoryServiceObjectRestrictions, clmDirectoryServiceObjectIsGlobalRestriction)
    End Sub

    Private Sub tmiDirectoryServiceObjectConvertScope_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tmiDirectoryServiceObjectConvertScope.DropDownItemClicked
        ConvertRestrictionScope(dgvDirectoryServiceObjects, _directoryServiceObjectRestrictions, ScopeOf(e.ClickedItem, tmiDirectoryServiceObjectConvertScopeToInclude),
                                clmDirectoryServiceObjectRestrictionType, clmDirectoryServiceObjectRestrictionTypeValue, clmDirectoryServiceObjectIsGlobalRestriction)
    End Sub

    Private Sub dgvDirectoryServiceObjects_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDirectoryServiceObjects.SelectionChanged
        tmiDirectoryServiceObjectRemoveItem.Enabled = dgvDirectoryServiceObjects.SelectedRows.Count > 0
        tmiDirectoryServiceObjectConvertScope.Enabled = dgvDirectoryServiceObjects.SelectedRows.Count > 0
    End Sub

    Private Sub dgvDirectoryServiceObjects_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvDirectoryServiceObjects.ItemSelectionRequest
        ' Only rows whose Tag is an Entity open the details view.
        Dim entity = TryCast(e.Row.Tag, Entity)
        If entity IsNot Nothing Then
            Dim frmEntity As New frmEntityDetails
            frmEntity.ShowDialog(Me, entity, Nothing, frmEntityDetails.ActionType.View)
        End If
    End Sub

    ' Directory service attributes

    Private Sub tmiDirectoryServiceAttributeAddItem_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceAttributeAddIncludeItem.Click, tmiDirectoryServiceAttributeAddExcludeItem.Click
        Dim dlg = BrowsePool(frmPoolBrowser.PoolType.Attribute, _directoryServiceAttributeRestrictions.Keys)
        If dlg Is Nothing Then Return
        AddRestrictions(dlg.SelectedAttributeEntities, ScopeOf(DirectCast(sender, ToolStripItem), tmiDirectoryServiceAttributeAddIncludeItem), _directoryServiceAttributeRestrictions, dgvDirectoryServiceAttributes,
                        Function(x) GetContent(x), Function(x) GetSource(x),
                        clmDirectoryServiceAttributeRestrictionType, clmDirectoryServiceAttributeID, clmDirectoryServiceAttributeName, clmDirectoryServiceAttributeContent, clmDirectoryServiceAttributeSource,
                        clmDirectoryServiceAttributeRestrictionTypeValue, clmDirectoryServiceAttributeIsGlobalRestriction, clmDirectoryServiceAttributeType, clmDirectoryServiceAttributeTypeValue)
    End Sub

    Private Sub tmiDirectoryServiceAttributeRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceAttributeRemoveItem.Click, dgvDirectoryServiceAttributes.ItemDeletionRequest
        RemoveRestrictions(dgvDirectoryServiceAttributes, _directoryServiceAttributeRestrictions, clmDirectoryServiceAttributeIsGlobalRestriction)
    End Sub

    Private Sub tmiDirectoryServiceAttributeConvertScope_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tmiDirectoryServiceAttributeConvertScope.DropDownItemClicked
        ConvertRestrictionScope(dgvDirectoryServiceAttributes, _directoryServiceAttributeRestrictions, ScopeOf(e.ClickedItem, tmiDirectoryServiceAttributeConvertScopeToInclude),
                                clmDirectoryServiceAttributeRestrictionType, clmDirectoryServiceAttributeRestrictionTypeValue, clmDirectoryServiceAttributeIsGlobalRestriction)
    End Sub

    Private Sub dgvDirectoryServiceAttributes_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDirectoryServiceAttributes.SelectionChanged
        tmiDirectoryServiceAttributeRemoveItem.Enabled = dgvDirectoryServiceAttributes.SelectedRows.Count > 0
        tmiDirectoryServiceAttributeConvertScope.Enabled = dgvDirectoryServiceAttributes.SelectedRows.Count > 0
    End Sub

    ' Registry

    Private Sub tmiRegistryAddItem_Click(sender As Object, e As EventArgs) Handles tmiRegistryAddIncludeItem.Click, tmiRegistryAddExcludeItem.Click
        Dim dlg = BrowsePool(frmPoolBrowser.PoolType.Registry, _registryRestrictions.Keys)
        If dlg Is Nothing Then Return
        AddRestrictions(dlg.SelectedRegistryEntities, ScopeOf(DirectCast(sender, ToolStripItem), tmiRegistryAddIncludeItem), _registryRestrictions, dgvRegistry, Function(x) GetContent(x), Function(x) GetDescription(x),
                        clmRegistryRestrictionType, clmRegistryID, clmRegistryName, clmRegistryContent, clmRegistryDescription, clmRegistryRestrictionTypeValue, clmRegistryIsGlobalRestriction, clmRegistryType, clmRegistryTypeValue)
    End Sub

    Private Sub tmiRegistryRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiRegistryRemoveItem.Click, dgvRegistry.ItemDeletionRequest
        RemoveRestrictions(dgvRegistry, _registryRestrictions, clmRegistryIsGlobalRestriction)
    End Sub

    Private Sub tmiRegistryConvertScope_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tmiRegistryConvertScope.DropDownItemClicked
        ConvertRestrictionScope(dgvRegistry, _registryRestrictions, ScopeOf(e.ClickedItem, tmiRegistryConvertScopeToInclude), clmRegistryRestrictionType, clmRegistryRestrictionTypeValue, clmRegistryIsGlobalRestriction)
    End Sub

    Private Sub dgvRegistry_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRegistry.SelectionChanged
        tmiRegistryRemoveItem.Enabled = dgvRegistry.SelectedRows.Count > 0
        tmiRegistryConvertScope.Enabled = dgvRegistry.SelectedRows.Count > 0
    End Sub

    ''' <summary>
    ''' Shows the details dialog of a pool entry.
    ''' </summary>
    Private Sub dgvPoolEntity_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvNetwork.ItemSelectionRequest, dgvDirectoryServiceAttributes.ItemSelectionRequest, dgvRegistry.ItemSelectionRequest, dgvExternalRecipients.ItemSelectionRequest
        Dim details As Form
        Select Case True
            ' The Tag's type picks the details dialog. Rows of any other type are ignored.
            Case TypeOf e.Row.Tag Is Address : details = New frmAddressDetails With {.Address = DirectCast(e.Row.Tag, Address)}
            Case TypeOf e.Row.Tag Is AddressGroup : details = New frmAddressGroupDetails With {.AddressGroup = DirectCast(e.Row.Tag, AddressGroup)}
            Case TypeOf e.Row.Tag Is Attribute : details = New frmAttributeDetails With {.Attribute = DirectCast(e.Row.Tag, Attribute)}
            Case TypeOf e.Row.Tag Is AttributeGroup : details = New frmAttributeGroupDetails With {.AttributeGroup = DirectCast(e.Row.Tag, AttributeGroup)}
            Case TypeOf e.Row.Tag Is RegistryEntry : details = New frmRegistryEntryDetails With {.RegistryEntry = DirectCast(e.Row.Tag, RegistryEntry)}
            Case TypeOf e.Row.Tag Is RegistryGroup : details = New frmRegistryGroupDetails With {.RegistryGroup = DirectCast(e.Row.Tag, RegistryGroup)}
            Case TypeOf e.Row.Tag Is EmailAddress : details = New frmEmailAddressDetails With {.EmailAddress = DirectCast(e.Row.Tag, EmailAddress)}
            Case TypeOf e.Row.Tag Is EmailAddressGroup : details = New frmEmailAddressGroupDetails With {.EmailAddressGroup = DirectCast(e.Row.Tag, EmailAddressGroup)}
            Case TypeOf e.Row.Tag Is MicrosoftTeamsChannel : details = New frmMicrosoftTeamsChannelDetails(DirectCast(e.Row.Tag, MicrosoftTeamsChannel))
            Case TypeOf e.Row.Tag Is MicrosoftTeamsGroup : details = New frmMicrosoftTeamsGroupDetails(DirectCast(e.Row.Tag, MicrosoftTeamsGroup))
            Case Else : Return
        End Select
        details.ShowDialog(Me)
    End Sub

    ' External recipients

    Private Sub tmiAddEmailRecipient_Click(sender As Object, e As EventArgs) Handles tmiAddEmailRecipient.Click
        Dim dlg = BrowsePool(frmPoolBrowser.PoolType.EmailAddress, _emailRecipients.Keys)
        If dlg Is Nothing Then Return
        ' Recipients already present are filtered out again, in addition to the browser's skip
        ' list.
        For Each entity In dlg.SelectedEmailEntities.Where(Function(x) Not _emailRecipients.ContainsKey(x.ID))
            ' Email recipients are keyed by Id in their own dictionary, separate from the Teams
            ' recipients.
            _emailRecipients(entity.ID) = entity
            AddRecipientRow(entity.ID, entity)
        Next
    End Sub

    Private Sub tmiAddMicrosoftTeamsRecipient_Click(sender As Object, e As EventArgs) Handles tmiAddMicrosoftTeamsRecipient.Click
        Dim dlg = BrowsePool(frmPoolBrowser.PoolType.MicrosoftTeams, _microsoftTeamsRecipients.Keys)
        If dlg Is Nothing Then Return
        For Each entity In dlg.SelectedMicrosoftTeamsEntities.Where(Function(x) Not _microsoftTeamsRecipients.ContainsKey(x.ID))
            ' Teams recipients are stored the same way in their dictionary.
            _microsoftTeamsRecipients(entity.ID) = entity
            AddRecipientRow(entity.ID, entity)
        Next
    End Sub

    Private Sub AddRecipientRow(id As Guid, entity As Object)
        ' A row already present for this Id is not added again.
        If dgvExternalRecipients.ContainsRowIdentifier(id) Then Return
        Dim row As New DataGridViewRow()
        row.CreateCells(dgvExternalRecipients)
        row.Cells(clmID.Index).Value = id
        ' The type image comes from the global restrictions list, with False as its second
        ' argument.
        SetImage(row, clmType, clmTypeValue, GlobalRestrictionsList.GetTypeImage(entity, False))
        row.Cells(clmName.Index).Value = GetCaption(entity)
        row.Cells(clmContent.Index).Value = GetContent(entity)
        ' Language and timezone are filled only for the four recipient types listed here. Any
        ' other entity leaves those cells empty.
        Select Case True
            Case TypeOf entity Is EmailAddress
                row.Cells(clmLanguage.Index).Value = DirectCast(entity, EmailAddress).GetLanguageString()
                row.Cells(clmTimezone.Index).Value = DirectCast(entity, EmailAddress).GetTimezoneString()
            Case TypeOf entity Is EmailAddressGroup
                row.Cells(clmLanguage.Index).Value = DirectCast(entity, EmailAddressGroup).GetLanguageString()
                row.Cells(clmTimezone.Index).Value = DirectCast(entity, EmailAddressGroup).GetTimezoneString()
            Case TypeOf entity Is MicrosoftTeamsChannel
                row.Cells(clmLanguage.Index).Value = DirectCast(entity, MicrosoftTeamsChannel).GetLanguageString()
                row.Cells(clmTimezone.Index).Value = DirectCast(entity, MicrosoftTeamsChannel).GetTimezoneString()
            Case TypeOf entity Is MicrosoftTeamsGroup
                row.Cells(clmLanguage.Index).Value = DirectCast(entity, MicrosoftTeamsGroup).GetLanguageString()
                row.Cells(clmTimezone.Index).Value = DirectCast(entity, MicrosoftTeamsGroup).GetTimezoneString()
        End Select
        row.Cells(clmDescription.Index).Value = GetDescription(entity)
        ' The Tag keeps the entity for the details dialog and for removal.
        row.Tag = entity
        dgvExternalRecipients.AddRow(id, row)
    End Sub

    Private Sub tmiRemoveRecipient_Click(sender As Object, e As EventArgs) Handles tmiRemoveRecipient.Click, dgvExternalRecipients.ItemDeletionRequest
        If dgvExternalRecipients.SelectedRows.Count = 0 Then Return
        ' The confirmation states how many rows are selected.
        If New frmEntryConfirmation(dgvExternalRecipients.SelectedRows.Count).ShowDialog() <> DialogResult.OK Then Return
        ' ToList makes a copy, so rows can be removed while looping.
        For Each row In dgvExternalRecipients.SelectedRows.Cast(Of DataGridViewRow).ToList()
            Dim id = dgvExternalRecipients.GetRowIdentifier(row)
            ' A Tag that is an EmailPoolEntity is removed from the email dictionary. Every other
            ' Tag is removed from the Teams dictionary.
            If TypeOf row.Tag Is EmailPoolEntity Then _emailRecipients.Remove(id) Else _microsoftTeamsRecipients.Remove(id)
            dgvExternalRecipients.RemoveRow(row)
        Next
    End Sub

    Private Sub dgvExternalRecipients_SelectionChanged(sender As Object, e As EventArgs) Handles dgvExternalRecipients.SelectionChanged
        ' Remove is enabled only while at least one row is selected.
        tmiRemoveRecipient.Enabled = dgvExternalRecipients.SelectedRows.Count > 0
    End Sub

#End Region

End Class
