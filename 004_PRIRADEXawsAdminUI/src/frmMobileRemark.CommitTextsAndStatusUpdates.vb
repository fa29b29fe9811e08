Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Resources
Imports System.Runtime.InteropServices.WindowsRuntime
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI
Imports PRIRADEX.Utils.UI.WinForms

Partial Friend Class frmMobileRemark
    Inherits System.Windows.Forms.Form

#Region "Form initialization"

    Private Sub CommitUiChangesToRemark(targetRemark As MobileRemark)
        If Me.InvokeRequired Then
            ' Edits come from both the UI thread and worker threads, so this re-enters itself
            ' on the UI thread before it reads any control.
            Me.Invoke(New Action(Of MobileRemark)(AddressOf CommitUiChangesToRemark), targetRemark)
        Else
            'Set remark values from UI:

            'General tab:
            targetRemark.TimeSpecification = _currentTimeSpecification
            targetRemark.StartTime = dtpStartTime.Value
            targetRemark.EndTime = dtpEndTime.Value
            ' The clone keeps later edits in this dialog from changing the target remark's
            ' reason. The same goes for the message on the next line.
            targetRemark.SetReason(DirectCast(_currentReason.Clone(), MultilingualString))
            targetRemark.SetMessage(DirectCast(_currentMessage.Clone(), MultilingualString))
            targetRemark.ContentType = DirectCast(cmbRemarkContentType.SelectedItem, RemarkContentTypeItem).Value

            ' LastUpdate is taken from the remark the dialog was opened with, not from the UI.
            ' A copy committed for preview therefore keeps the stored timestamp.
            targetRemark.LastUpdate = _initialRemark.LastUpdate

            targetRemark.ShowStartTime = Not cbxHideStartTime.Checked
            targetRemark.ShowEndTime = Not cbxHideEndTime.Checked

            'Status updates tab:
            Dim statusUpdates As New List(Of MobileStatusUpdate)
            ' A hidden tab adds nothing, so the target's status updates are replaced by an
            ' empty list. The categories and registration options below follow the same rule.
            If tbcSettingsTabs.IsTabVisible(tabStatusUpdates) Then
                For Each statusUpdateRow As DataGridViewRow In dgvStatusUpdates.Rows
                    statusUpdates.Add(DirectCast(statusUpdateRow.Tag, MobileStatusUpdate))
                Next
            End If
            targetRemark.StatusUpdates.AddOrUpdate(statusUpdates)

            'Resolve message tab:
            Dim resolveMessage As MobileResolveMessage = Nothing
            If tbcSettingsTabs.IsTabVisible(tabResolveMessage) Then
                Dim resolveMessageMessage As MultilingualString
                If Not chkWithResolveMessage.Checked Then
                    resolveMessageMessage = Nothing
                Else
                    ' When "with resolve message" is unchecked, the resolve message is still
                    ' created, but its content is Nothing.
                    resolveMessageMessage = DirectCast(_currentResolveMessageMessage.Clone(), MultilingualString)
                End If
                ' The creation date is kept from the target's existing resolve message, or set
                ' to now when there is none. The last-changed date is always now.
                resolveMessage = New MobileResolveMessage(numResolveMessageDuration.DurationInMinutes,
                                                         resolveMessageMessage,
                                                         New ResolveMessageTime(GetCurrentResolveMessageStartTimeType, GetCurrentResolveMessageStartTime),
                                                         DirectCast(cmbResolveMessageContentType.SelectedItem, ResolveMessageContentTypeItem).Value,
                                                         If(targetRemark.ResolveMessage IsNot Nothing, targetRemark.ResolveMessage.CreationDate, Date.Now),
                                                         Date.Now)
            End If
            ' If the resolve message tab is hidden, this is Nothing and removes any existing
            ' resolve message from the target.
            targetRemark.ResolveMessage = resolveMessage

            'Services and regions tab:
            Dim categories As New List(Of CategoryReference)
            If tbcSettingsTabs.IsTabVisible(tabCategories) Then
                For Each categoryRow As DataGridViewRow In dgvCategories.Rows
                    categories.Add(DirectCast(categoryRow.Tag, CategoryReference))
                Next
            End If
            targetRemark.Categories.AddOrUpdate(categories)

            'Registration options tab:
            Dim registrationOptions As New List(Of RegistrationOptionReference)
            If tbcSettingsTabs.IsTabVisible(tabRegistrationOptions) Then
                For Each optionRow As DataGridViewRow In dgvRegistrationOptions.Rows
                    registrationOptions.Add(DirectCast(optionRow.Tag, RegistrationOptionReference))
                Next
            End If
            targetRemark.RegistrationOptions.AddOrUpdate(registrationOptions)

            'Finalization tab:
            targetRemark.Enabled = cbxRemarkEnabled.Checked
            targetRemark.IncludeInWebOutput = cbxIncludeInWebOutput.Checked
            ' ExternalId is stored trimmed but Notice is not. CheckRemarkModifications
            ' compares each of them the same way, so stray whitespace in the notice counts as
            ' a change.
            targetRemark.ExternalId = txtExternalId.Text.Trim
            targetRemark.Notice = txtNotice.Text
            targetRemark.Tags.AddOrUpdate((From kv In _currentTags Select kv.Value).ToList)

            'We only update the last publication date when the remark is saved
            targetRemark.LastPublicationDate = _lastPublicationDate
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as any UI value differs from _remark. Cheap scalar checks run
    ''' first, and per-row checks run last.
    ''' </summary>
    Private Function CheckRemarkModifications() As Boolean
        'Check if form should be invoked:
        If Me.InvokeRequired Then
            Return DirectCast(Me.Invoke(New Func(Of Boolean)(AddressOf CheckRemarkModifications)), Boolean)
        End If

        'General tab:
        If _remark.TimeSpecification <> _currentTimeSpecification Then Return True
        If _remark.StartTime <> dtpStartTime.Value Then Return True
        If _remark.EndTime <> dtpEndTime.Value Then Return True
        If _remark.ShowStartTime <> (Not cbxHideStartTime.Checked) Then Return True
        If _remark.ShowEndTime <> (Not cbxHideEndTime.Checked) Then Return True
        If _remark.ContentType <> DirectCast(cmbRemarkContentType.SelectedItem, RemarkContentTypeItem).Value Then Return True
        ' In Modify mode any difference in the enabled checkbox is a change. In Create mode,
        ' which follows, only an unchecked box counts.
        If _editMode = EditMode.Modify AndAlso _remark.Enabled <> cbxRemarkEnabled.Checked Then Return True
        'If new remark is disabled by default then check if the value has changed:
        If _editMode = EditMode.Create AndAlso Not cbxRemarkEnabled.Checked Then Return True
        If Not Equals(_currentReason, _remark.Reason) Then Return True
        If Not Equals(_currentMessage, _remark.Message) Then Return True

        'Status updates tab:
        If (Not tbcSettingsTabs.IsTabVisible(tabStatusUpdates) AndAlso _remark.StatusUpdates.Count > 0) OrElse
           _remark.StatusUpdates.Count <> dgvStatusUpdates.RowCount Then Return True

        'Resolve message:
        If _remark.ResolveMessage Is Nothing Then
            ' There is no stored resolve message, but the tab is visible, so committing would
            ' create one.
            If tbcSettingsTabs.IsTabVisible(tabResolveMessage) Then Return True
        Else
            If Not tbcSettingsTabs.IsTabVisible(tabResolveMessage) OrElse
               _remark.ResolveMessage.DisplayDuration <> numResolveMessageDuration.DurationInMinutes Then Return True
            If _remark.ResolveMessage.Content Is Nothing Then
                If chkWithResolveMessage.Checked Then Return True
            ElseIf Not chkWithResolveMessage.Checked OrElse
               Not Equals(_currentResolveMessageMessage, _remark.ResolveMessage.Content) Then
                Return True
            End If
            If _remark.ResolveMessage.StartTime.Type <> GetCurrentResolveMessageStartTimeType Then Return True
            ' The start time value only matters for SpecificDate. For other types the picker
            ' value is ignored.
            If GetCurrentResolveMessageStartTimeType() = ResolveMessageTime.TimeType.SpecificDate AndAlso
               Not Equals(_remark.ResolveMessage.StartTime.Value, dtpResolveMessageStartTime.Value) Then Return True
            If _remark.ResolveMessage.ContentType <> DirectCast(cmbResolveMessageContentType.SelectedItem, ResolveMessageContentTypeItem).Value Then Return True
        End If

        'Services and regions tab:
        If (Not tbcSettingsTabs.IsTabVisible(tabCategories) AndAlso _remark.Categories.Count > 0) OrElse
           _remark.Categories.Count <> dgvCategories.RowCount Then Return True

        'Registration options tab:
        If (Not tbcSettingsTabs.IsTabVisible(tabRegistrationOptions) AndAlso _remark.RegistrationOptions.Count > 0) OrElse
           _remark.RegistrationOptions.Count <> dgvRegistrationOptions.RowCount Then Return True

        'Finalization tab:
        If _remark.IncludeInWebOutput <> cbxIncludeInWebOutput.Checked Then Return True
        If _remark.ExternalId <> txtExternalId.Text.Trim Then Return True
        If _remark.Notice <> txtNotice.Text Then Return True
        If Not Equals(_remark.Tags, _currentTags) Then Return True

        'Status updates:
        If tbcSettingsTabs.IsTabVisible(tabStatusUpdates) Then
            For Each statusUpdateRow As DataGridViewRow In dgvStatusUpdates.Rows
                Dim statusUpdate As MobileStatusUpdate = DirectCast(statusUpdateRow.Tag, MobileStatusUpdate)
                ' Equal counts were checked above, so a row ID that is missing from the remark
                ' means an item was replaced.
                If Not _remark.StatusUpdates.ContainsKey(statusUpdate.ID) Then Return True
                If Not _remark.StatusUpdates(statusUpdate.ID).Equals(statusUpdate) Then Return True
            Next
        End If

        'Categories:
        If tbcSettingsTabs.IsTabVisible(tabCategories) Then
            ' Categories are compared only by ID. A changed timetable on an existing category
            ' is not detected.
            For Each row As DataGridViewRow In dgvCategories.Rows
                Dim categoryRef As CategoryReference = DirectCast(row.Tag, CategoryReference)
                If Not _remark.Categories.ContainsKey(categoryRef.Id) Then Return True
            Next
            'Note: For now we're skipping the check for category timetables
        End If

        'Registration options:
        If tbcSettingsTabs.IsTabVisible(tabRegistrationOptions) Then
            ' Registration options are also compared only by ID, not by content.
            For Each row As DataGridViewRow In dgvRegistrationOptions.Rows
                Dim registrationOptionRef As RegistrationOptionReference = DirectCast(row.Tag, RegistrationOptionReference)
                If Not _remark.RegistrationOptions.ContainsKey(registrationOptionRef.Id) Then Return True
            Next
        End If

        'No modification found
        Return False
    End Function

#End Region

#Region "General tab"

    Private Sub UpdateRemarkTimeSpecificationControl()
        ' Any specification other than UTC is shown as local time.
        If _currentTimeSpecification = TimeSpecification.UTC Then
            tsmTimeSpecificationLocal.Checked = False
            tsmTimeSpecificationUTC.Checked = True
            lnkTimeSpecification.Text = My.Resources.Common_TimeSpecification_UTC
            lnkTimeSpecification.Image = My.Resources.ClockUTCSelected
        Else
            tsmTimeSpecificationLocal.Checked = True
            tsmTimeSpecificationUTC.Checked = False
            lnkTimeSpecification.Text = My.Resources.Common_TimeSpecification_Local
            lnkTimeSpecification.Image = My.Resources.ClockLocalSelected
        End If
    End Sub

#End Region

#Region "Callout provider"

    Private Sub ShowCalloutProvider(title As String, message As String, Optional linkText As String = "", Optional linkTarget As Uri = Nothing, Optional autoClose As Boolean = False, Optional backColor As Color = Nothing, Optional linkColor As Color = Nothing)
        ' A default (empty) Color means no colour was passed, so the dialog's default callout
        ' colours are used.
        _cp.BackColor = If(backColor = Nothing, _calloutProviderDefaultBackColor, backColor)
        _cp.LinkColor = If(linkColor = Nothing, _calloutProviderDefaultLinkColor, linkColor)
        _cp.Show(Me, title, message, linkText, linkTarget, autoClose)
    End Sub

#End Region

#Region "Remark message and resolve message"

    ''' <summary>
    ''' Opens the text selector for one fragment. It merges the chosen default text and
    ''' translations straight into the dialog's current MultilingualString for that fragment.
    ''' </summary>
    Private Sub ApplyText(textFragment As TextFragment)
        'Update current translations so that they aren't lost when a tranlsation is added
        'through the text selector with a resource fing "culture" that's not the current one
        'and is not yet in frmMobileRemark.
        UpdateCurrentTranslations(Nothing, False)

        'Create a copy of the current remark. This is necessary in case template text is applied
        'to the remark because in these cases, we have to modify a remark object but don't want
        'to modify this one in the current dialog box.
        Dim remark As MobileRemark = _remark.Copy
        ' The selector works on this committed copy, so choosing a template never changes
        ' _remark or the template held by the dialog.
        CommitUiChangesToRemark(remark)

        'Create copy of template for the same reason as for the remark (see above)
        Dim targetTemplate As RemarkTemplate = Nothing
        If _currentRemarkTemplate IsNot Nothing Then
            targetTemplate = DirectCast(_currentRemarkTemplate.Copy, RemarkTemplate)
            targetTemplate.MobileRemark = remark
        End If

        Dim targetText As MultilingualString
        Dim textSelector As frmTextSelector 'don't declare As New because it would enter the loop on several occasions (see below)
        Select Case textFragment

            Case TextFragment.RemarkReason
                ' targetText is the dialog's own instance, not a copy. The assignments below
                ' change the dialog's current text directly.
                targetText = _currentReason

            Case TextFragment.RemarkMessage
                targetText = _currentMessage

            Case TextFragment.ResolveMessageMessage
                targetText = _currentResolveMessageMessage

            Case Else
                Throw New ArgumentException("Unexpected text fragment (C7C3)")

        End Select
        If targetTemplate IsNot Nothing Then
            ' A reason can only be taken from reason texts. Message and resolve message texts
            ' can be taken from either of the two, because the flags are combined.
            textSelector = New frmTextSelector(targetTemplate, textFragment, If(textFragment = TextFragment.RemarkReason, TextFragment.RemarkReason, TextFragment.RemarkMessage Or TextFragment.ResolveMessageMessage))
        Else
            textSelector = New frmTextSelector(remark, textFragment, If(textFragment = TextFragment.RemarkReason, TextFragment.RemarkReason, TextFragment.RemarkMessage Or TextFragment.ResolveMessageMessage))
        End If

        If textSelector.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            'Note: Upon text selection, existing translations for the current language are not overwritten unless the
            'target remark has no existing translations (for this language) or they are only whitespace
            'WEBADMIN-253,WEBADMIN-271: Keep existing translations for the current language even if the user requests
            'to overwrite other existing translations
            If textSelector.OverwriteExistingTranslations OrElse
               String.IsNullOrWhiteSpace(targetText.Default) Then
                ' A blank default from the selector never replaces existing text, even when
                ' overwriting is requested.
                If Not String.IsNullOrWhiteSpace(textSelector.MultilingualString.Default) Then
                    targetText.Default = textSelector.MultilingualString.Default
                End If
            End If
            'Update target text in all other languages
            'WEBADMIN-242:
            'Note: We now update existing localized text in all cases, not only when requested by the user
            'WEBADMIN-253,WEBADMIN-271: Keep existing translations for the current language even if the user requests
            'to overwrite other existing translations
            For Each kv As KeyValuePair(Of CultureInfo, LocalizedString) In textSelector.MultilingualString.Localizations
                'Add language if it doesn't exist
                If Not AvailableCultures.Any(Function(ci) ci.Equals(kv.Key)) Then
                    ' An unknown culture is added to the dialog and its translations are saved
                    ' before the new text is written. Otherwise switching language would drop
                    ' them.
                    AddLanguage(kv.Key)
                    UpdateCurrentTranslations(kv.Key, True)
                End If
                'Add/update translation only if the culture isn't the current culture or
                'the selected text has no localization for the target culture or it is
                'only whitespace yet
                If (textSelector.OverwriteExistingTranslations AndAlso Not kv.Key.Equals(_currentCulture)) OrElse
                   Not targetText.Localizations.ContainsKey(kv.Key) OrElse
                   String.IsNullOrWhiteSpace(targetText.Localizations(kv.Key).Value) Then
                    ' Translations that are missing or only whitespace are always filled in.
                    ' Non-blank translations are only replaced when the user asks to
                    ' overwrite and the culture is not the current one.
                    targetText.Localizations(kv.Key) = kv.Value
                End If
            Next
            'Update UI
            ChangeLanguage(_currentCulture, False)
            Select Case textFragment
                Case TextFragment.RemarkReason
                    txtReason.Text = targetText.GetLocalization(_currentCulture)
                Case TextFragment.RemarkMessage
                    rtbMessage.SetContent(targetText.GetLocalization(_currentCulture))
                Case TextFragment.ResolveMessageMessage
                    rtbResolveMessage.SetContent(targetText.GetLocalization(_currentCulture))
                Case Else
                    Throw New ArgumentException("Unexpected text fragment (8FA2)")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Inserts a date/time variable into the message or resolve message. Preview values are
    ''' resolved against a committed copy of the current UI state.
    ''' </summary>
    Private Sub AddVariable(textFragment As TextFragment)
        'Create a copy of the current remark. This is necessary in case template text is applied
        'to the remark because in these cases, we have to modify a remark object but don't want
        'to modify this one in the current dialog box.
        Dim remark As MobileRemark = _remark.Copy
        CommitUiChangesToRemark(remark)

        'NOTE: When dates are added, start and end date are currently based on the information
        'in this dialog box regardless of whether__the text is being added to  the remark or
        'resolve message. In the past, this was done in the same way but lead to date inconsistencies
        'in display texts, for example when a remark was set active: In such cases, the remark
        'start time switched to the current time but the time was displayed according to the dates
        'entered in this dialog box. For now, the current implementation seems to make more sense.
        'Note though that we should highlight this in the user manual so that users don't get
        'confused by this either!

        'Get reference date time for relative display of start time
        Dim refDateTimeForStartTime As Date
        ' Relative start times in the remark message are measured from the remark start. In
        ' the resolve message they are measured from the current end time.
        Select Case textFragment
            Case TextFragment.RemarkMessage
                refDateTimeForStartTime = remark.StartTime
            Case TextFragment.ResolveMessageMessage
                refDateTimeForStartTime = remark.CurrentEndTime
        End Select
        Dim dateTimeVariableDialog As New frmDateTimeVariable(RemarkGroupType.Mobile, remark.StartTime, remark.EndTime, remark.CurrentEndTime, refDateTimeForStartTime)
        If dateTimeVariableDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            'Pass start and end date to resolve function to allow relative mode for preview;
            'then add variable to appropriate text field
            Select Case textFragment
                ' Only the two message fragments receive a variable. For any other fragment
                ' the dialog's result is discarded.
                Case TextFragment.RemarkMessage
                    rtbMessage.AddVariable(dateTimeVariableDialog.Variable, VariableResolver.Resolve(dateTimeVariableDialog.Variable, True, dateTimeVariableDialog.Variable.ToString, remark.StartTime, remark.EndTime, remark.CurrentEndTime, refDateTimeForStartTime, AddressOf ExtensionMethods.ToLiteralDateTime))
                Case TextFragment.ResolveMessageMessage
                    rtbResolveMessage.AddVariable(dateTimeVariableDialog.Variable, VariableResolver.Resolve(dateTimeVariableDialog.Variable, True, dateTimeVariableDialog.Variable.ToString, remark.StartTime, remark.EndTime, remark.CurrentEndTime, refDateTimeForStartTime, AddressOf ExtensionMethods.ToLiteralDateTime))
            End Select
        End If
    End Sub

    Private Sub EditVariable(textFragment As TextFragment, variable As Variable, isValid As Boolean)
        ' Only date/time variables can be edited. Other variable types are ignored.
        Select Case variable.Type
            Case VariableType.DateTime
                EditDateTimeVariable(textFragment, DirectCast(variable, DateTimeVariable), isValid)
        End Select
    End Sub

    Private Sub EditDateTimeVariable(textFragment As TextFragment, variable As DateTimeVariable, isValid As Boolean)
        'Create a copy of the current remark. This is necessary in case template text is applied
        'to the remark because in these cases, we have to modify a remark object but don't want
        'to modify this one in the current dialog box.
        Dim remark As MobileRemark = _remark.Copy
        CommitUiChangesToRemark(remark)

        'Get reference date time for relative display of start time
        Dim refDateTimeForStartTime As Date
        Select Case textFragment
            Case TextFragment.RemarkMessage
                refDateTimeForStartTime = remark.StartTime
            Case TextFragment.ResolveMessageMessage
                refDateTimeForStartTime = remark.CurrentEndTime
        End Select
        Dim dateTimeVariableDialog As New frmDateTimeVariable(RemarkGroupType.Mobile, variable, isValid, remark.StartTime, remark.EndTime, remark.CurrentEndTime, refDateTimeForStartTime)
        If dateTimeVariableDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            'Update variable in appropriate text field
            Select Case textFragment
                Case TextFragment.RemarkMessage
                    rtbMessage.EditVariable(dateTimeVariableDialog.Variable, VariableResolver.Resolve(dateTimeVariableDialog.Variable, True, dateTimeVariableDialog.Variable.ToString, remark.StartTime, remark.EndTime, remark.CurrentEndTime, refDateTimeForStartTime, AddressOf ExtensionMethods.ToLiteralDateTime))
                Case TextFragment.ResolveMessageMessage
                    rtbResolveMessage.EditVariable(dateTimeVariableDialog.Variable, VariableResolver.Resolve(dateTimeVariableDialog.Variable, True, dateTimeVariableDialog.Variable.ToString, remark.StartTime, remark.EndTime, remark.CurrentEndTime, refDateTimeForStartTime, AddressOf ExtensionMethods.ToLiteralDateTime))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Variable previews depend on the start and end pickers, so the message boxes and the
    ''' status update list are all re-resolved together.
    ''' </summary>
    Private Sub UpdateVariableValues()
        rtbMessage.UpdateVariableValues()
        rtbResolveMessage.UpdateVariableValues()
        RefreshStatusUpdateListMessages(_currentCulture)
    End Sub

#End Region

#Region "Status updates"

    ''' <summary>
    ''' While the resolve message tab is visible, its start time, when it has one, acts as the
    ''' remark's effective end. Otherwise the end picker is used.
    ''' </summary>
    Private Function GetRemarkCurrentEndTime() As Date
        If tbcSettingsTabs.IsTabVisible(tabResolveMessage) Then
            Dim newEndTime As Date? = GetCurrentResolveMessageStartTime()
            Return If(newEndTime.HasValue, newEndTime.Value, dtpEndTime.Value)
        Else
            Return dtpEndTime.Value
        End If
    End Function

    Private Sub AddStatusUpdate()
        'Update current translations so that they aren't lost when a tranlsation is added
        'through the status update dialog box with a resource fing "culture" that's not the
        'current one and is not yet in frmMobileRemark.
        UpdateCurrentTranslations(Nothing, False)

        'Create a copy of the current remark. This is necessary in case template text is applied
        'to the remark because in these cases, we have to modify a remark object but don't want
        'to modify this one in the current dialog box.
        Dim remark As MobileRemark = _remark.Copy
        CommitUiChangesToRemark(remark)

        ' The status update dialog gets a committed copy of the remark, so it can resolve
        ' variables against unsaved dates without touching _remark.
        Dim statusUpdateDialog As New frmMobileRemarkStatusUpdate(_currentCulture, AvailableCultures, remark)
        If statusUpdateDialog.ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then
            'WEBADMIN-237:
            'Enforce unique time part in date for the status update to make sure
            'that the new status update has an unqiue creation date. This is necessary
            'as creation date is used as key for updating status updates. Consequently
            'it needs to be unique on one hand (= 1 status update per creation date /
            'per grid row) and stable on the other hand (= date of an existing status
            'update added by the user is treated as immutable - otherwise it could
            'easily lead to conflicts with an existing other status update created at
            'the same time).
            Dim existingCreationDates As List(Of Date) = (From r In dgvStatusUpdates.Rows.OfType(Of DataGridViewRow)()
                                                         Select DirectCast(r.Cells(clmStatusUpdateCreationDateValue.Index).Value, Date)).Distinct.ToList
            ' Only creation dates already in the grid are considered, including rows that have
            ' not been saved yet.
            statusUpdateDialog.StatusUpdate.ChangeCreationDateToUniqueTime(existingCreationDates)
            AddStatusUpdateRow(statusUpdateDialog.StatusUpdate)
            HighlightActiveStatusUpdateRow()
            'WEBADMIN-242:
            'Make sure the management console-wide languages used by web admin and mobile admin which are defined in web admin are always kept in sync.
            'This needs to be done before ChangeLanguage is called which refreshes the helper contict menu for RTF boxes
            UpdateAvailableCultures(statusUpdateDialog.StatusUpdate.Message.AvailableCultures)
            ChangeLanguage(_currentCulture, True)
        End If
    End Sub

    Private Sub EditStatusUpdate(statusUpdate As MobileStatusUpdate)
        'Update current translations so that they aren't lost when a tranlsation is added
        'through the status update dialog box with a resource fing "culture" that's not the
        'current one and is not yet in frmMobileRemark.
        UpdateCurrentTranslations(Nothing, False)

        'Create a copy of the current remark. This is necessary in case template text is applied
        'to the remark because in these cases, we have to modify a remark object but don't want
        'to modify this one in the current dialog box.
        Dim remark As MobileRemark = _remark.Copy
        CommitUiChangesToRemark(remark)

        ' A clone is edited, so cancelling leaves the row's tagged status update unchanged.
        Dim statusUpdateDialog As New frmMobileRemarkStatusUpdate(DirectCast(statusUpdate.Clone(), MobileStatusUpdate), _currentCulture, AvailableCultures, remark)
        If statusUpdateDialog.ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then
            For Each statusUpdateRow As DataGridViewRow In dgvStatusUpdates.Rows
                Dim thisStatusUpdate As MobileStatusUpdate = DirectCast(statusUpdateRow.Tag, MobileStatusUpdate)
                ' Rows are matched by ID, not by creation date. The date can change in the
                ' dialog while the ID stays the same.
                If thisStatusUpdate.ID.Equals(statusUpdateDialog.StatusUpdate.ID) Then
                    EditStatusUpdateRow(statusUpdateRow, statusUpdateDialog.StatusUpdate)
                    ' Edited content can move the row under the current sort order, so the
                    ' sort is applied again.
                    dgvStatusUpdates.RestoreGridSort()
                    Exit For
                End If
            Next
            'Make sure the management console-wide languages used by web admin and mobile admin which are defined in web admin are always kept in sync.
            'This needs to be done before ChangeLanguage is called which refreshes the helper contict menu for RTF boxes
            UpdateAvailableCultures(statusUpdateDialog.StatusUpdate.Message.AvailableCultures)
            ChangeLanguage(_currentCulture, True)
        End If
    End Sub

    Private Sub RemoveStatusUpdates()
        If dgvStatusUpdates.SelectedRows.Count > 0 Then
            ' The confirmation shows how many rows are selected. Nothing is removed unless the
            ' user confirms.
            Dim confirmDeletionDialog As New frmEntryConfirmation(dgvStatusUpdates.SelectedRows.Count)
            If confirmDeletionDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                For Each row As DataGridViewRow In dgvStatusUpdates.SelectedRows
                    dgvStatusUpdates.RemoveRow(row)
                Next
                ' The removed rows may have included the active status update, so the
                ' highlight is recalculated.
                HighlightActiveStatusUpdateRow()
            End If
        End If
    End Sub

    Private Sub AddStatusUpdateRow(statusUpdate As MobileStatusUpdate)
        Dim row As DataGridViewRow = CreateStatusUpdateRow(statusUpdate)
        ' Rows are registered in the grid under the status update ID.
        dgvStatusUpdates.AddRow(statusUpdate.ID, row)

        'Highlight added status update:
        dgvStatusUpdates.ClearSelection()
        ' The new row becomes the only selection, and the grid gets focus so the user can see
        ' where it was inserted.
        row.Selected = True
        dgvStatusUpdates.Select()

        'Re-apply the latest sorting settings defined by the user
        'so that the added status update appears at the correct position.
        'Start time is the only case where we automatically sort by another,
        'internal field (that is not visible to the user, i.e. the effective
        'start time). In all other cases, the row can simply be inserted.
        dgvStatusUpdates.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Cells are created from the grid's columns before values are set, so the column indexes
    ''' used in EditStatusUpdateRow exist.
    ''' </summary>
    Private Function CreateStatusUpdateRow(statusUpdate As MobileStatusUpdate) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvStatusUpdates)

        'Set values of individual cells and tag
        EditStatusUpdateRow(row, statusUpdate)

        Return row
    End Function

    Private Function EditStatusUpdateRow(row As DataGridViewRow, statusUpdate As MobileStatusUpdate) As DataGridViewRow
        Return EditStatusUpdateRow(row, statusUpdate, _currentCulture)
    End Function

    ''' <summary>
    ''' The row's Tag holds the status update itself. The commit and the change check read the
    ''' status update from the Tag, not from the cell values.
    ''' </summary>
    Private Function EditStatusUpdateRow(row As DataGridViewRow, statusUpdate As MobileStatusUpdate, culture As CultureInfo) As DataGridViewRow
        row.Tag = statusUpdate
        ' The hidden value column stores the raw Date. AddStatusUpdate reads it for uniqueness
        ' and sorting, while the visible column only holds formatted text.
        row.Cells(clmStatusUpdateCreationDateValue.Index).ValueType = GetType(Date)
        row.Cells(clmStatusUpdateCreationDateValue.Index).Value = statusUpdate.CreationDate
        row.Cells(clmStatusUpdateCreationDate.Index).Value = statusUpdate.CreationDate.GetDateAndTimeString(True, "d")
        'WAUI-139: Display variables instead of their raw content
        row.Cells(clmStatusUpdateMessage.Index).Value = VariableResolver.Resolve(TextConverter.XmlToPlainText(statusUpdate.Message.GetLocalization(culture), True), dtpStartTime.Value, dtpEndTime.Value, GetRemarkCurrentEndTime, statusUpdate.CreationDate, AddressOf ExtensionMethods.ToLiteralDateTime)
        Return row
    End Function

    Private Sub EditStatusUpdateRowState(row As DataGridViewRow, isActive As Boolean)
        ' A ForeColor of Nothing lets active rows use the grid's default colour. Inactive rows
        ' are shown in gray.
        row.DefaultCellStyle.ForeColor = If(isActive, Nothing, Color.Gray)
    End Sub

    Private Function GetStatusUpdateRow(statusUpdateId As Guid) As DataGridViewRow
        For Each row As DataGridViewRow In dgvStatusUpdates.Rows
            If DirectCast(row.Tag, MobileStatusUpdate).ID = statusUpdateId Then Return row
        Next
        ' Returns Nothing when no row has that ID.
        Return Nothing
    End Function

#End Region

End Class
