' Checks the remark editor's input by gathering the current state of the form's controls and
' collections into a single call to Remark.Validate. That call returns at most one error, and the
' code turns it into feedback for the user. On success it hides the callout and returns True. On
' failure it switches to the tab that holds the faulty setting and marks a label or control with
' the error provider. It also announces the message through the accessibility notifier and shows a
' callout. For localization errors it switches the editing language to the culture at fault. Focus
' moves at once when a matching grid row is found; otherwise a focus action is stored in
' _actionAfterLoading instead of selecting the control directly.
Imports PRIRADEX.aws.Admin.Core
Imports System.IO
Imports PRIRADEX.UI.Common
Imports PRIRADEX.UI.Extensions
Imports PRIRADEX.aws.Admin.Utility
Imports PRIRADEX.aws.Admin.Extensions
Imports PRIRADEX.aws.Admin.Resources

Partial Friend Class frmRemark
    Inherits System.Windows.Forms.Form

#Region "Private methods"

    ''' <summary>
    ''' Returns True only when Remark.Validate reports no error. When isPreview is True, warnings
    ''' and status updates are passed to Validate as not in use. In that mode the resolve message
    ''' section counts only while its tab is the selected one, so a preview opened from another tab
    ''' skips it.
    ''' </summary>
    Private Function IsValidUserInput(Optional ByVal isPreview As Boolean = False) As Boolean

        ' WinForms controls may only be touched on the thread that created them. A call from
        ' another thread re-enters this method on the UI thread through Invoke with the same
        ' isPreview argument. The boxed Boolean result is then unboxed and returned to that
        ' caller.
        If InvokeRequired Then
            Return DirectCast(Invoke(New Func(Of Boolean, Boolean)(AddressOf IsValidUserInput), isPreview), Boolean)
        End If

        ' Runs before _currentReason, _currentMessage and _currentResolveMessageMessage are read
        ' in the Validate call below, so they are passed in their refreshed state.
        UpdateCurrentTranslations()
        ' Markers and accessibility errors from an earlier run are removed first, so that only the
        ' error found by this run stays visible.
        errProvider.Clear()
        ResetAccessibilityControlError()

        ' The warnings are taken from the grid's cell values in row order. Each clmWarning cell
        ' must hold a Warning; any other object makes DirectCast throw InvalidCastException. An
        ' empty cell adds Nothing to the list.
        Dim warnings As New List(Of Warning)
        For Each row As DataGridViewRow In dgvWarnings.Rows
            warnings.Add(DirectCast(row.Cells(clmWarning.Index).Value, Warning))
        Next
        ' Same collection as for warnings, but over the status update grid. Each clmStatusUpdate
        ' cell must hold a StatusUpdate object.
        Dim statusUpdates As New List(Of StatusUpdate)
        For Each row As DataGridViewRow In dgvStatusUpdates.Rows
            statusUpdates.Add(DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate))
        Next

        ' Each optional section is passed together with a flag telling whether its tab is
        ' currently visible. The resolve message flag also requires either a non-preview run or
        ' that tab being selected; a preview with tabCommon selected therefore passes False. The
        ' resolve start time type is passed only when IsResolveMessageStartTimeSelected is True,
        ' otherwise as Nothing. Pool entities are split by runtime type into Application and
        ' ApplicationGroup lists, and entities of any other type are left out of both. The
        ' remark's enabled state and the template-edit flag from _editOptions come last.
        Dim validationResult As ValidationError(Of RemarkValidationErrorType) = Remark.Validate(dtpStartTime.Value, dtpEndTime.Value, _currentReason, _currentMessage, GetCurrentRemarkPresentationType(), Not isPreview AndAlso tbcSettingsTabs.IsTabVisible(tabWarning), warnings, Not isPreview AndAlso tbcSettingsTabs.IsTabVisible(tabStatusUpdates), statusUpdates, tbcSettingsTabs.IsTabVisible(tabResolveMessage) AndAlso (Not isPreview OrElse tbcSettingsTabs.SelectedTab Is tabResolveMessage), numResolveMessageDuration.DurationInMinutes, GetCurrentResolveMessagePresentationType(), If(IsResolveMessageStartTimeSelected(), CType(GetCurrentResolveMessageStartTimeType(), ResolveMessageTime.TimeType?), Nothing), dtpResolveMessageStartTime.Value, chkWithResolveMessage.Checked, _currentResolveMessageMessage, tbcSettingsTabs.IsTabVisible(tabApplications), dgvApplications.ApplicationPoolEntities.Values.Where(Function(item As ApplicationPoolEntity) (TypeOf item Is Application)).Cast(Of Application).ToList(), dgvApplications.ApplicationPoolEntities.Values.Where(Function(item As ApplicationPoolEntity) (TypeOf item Is ApplicationGroup)).Cast(Of ApplicationGroup).ToList(), tbcSettingsTabs.IsTabVisible(tabNetwork), _networkRestrictions, tbcSettingsTabs.IsTabVisible(tabDirectoryServiceObjects), _directoryServiceObjectRestrictions.Values.ToList(), tbcSettingsTabs.IsTabVisible(tabDirectoryServiceAttributes), _directoryServiceAttributeRestrictions.Values.ToList(), tbcSettingsTabs.IsTabVisible(tabRegistry), _registryRestrictions.Values.ToList(), tbcSettingsTabs.IsTabVisible(tabExternalRecipients), _emailRecipients.Values.ToList(), _microsoftTeamsRecipients.Values.ToList(), cbxRemarkEnabled.Checked, _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit))
        ' Nothing from Validate means the input passed. The callout shown after an earlier failure
        ' is hidden before reporting success.
        If validationResult Is Nothing Then
            _cp.Hide()
            Return True
        End If

        ' Each case follows the same order: select the tab, mark the control, notify
        ' accessibility, show the callout, and return False. Only the one error returned by
        ' Validate is reported per call, so the user sees problems one at a time.
        Select Case validationResult.Error

            ' The start and end time pair is at fault as a whole, so both labels get the same
            ' error text.
            Case RemarkValidationErrorType.StartTimeAfterEndTime
                tbcSettingsTabs.SelectedTab = tabCommon
                ' Focus is not moved here. The lambda is stored in _actionAfterLoading, and the
                ' same pattern is used in most cases below.
                _actionAfterLoading = Sub() dtpStartTime.Select()
                Dim errorStartTimeAfterEndTime As String = My.Resources.frmRemark_IsValidUserInput_ErrorStartTimeAfterEndTime
                errProvider.SetError(lblStartTime, errorStartTimeAfterEndTime)
                errProvider.SetError(lblEndTime, errorStartTimeAfterEndTime)
                NotifyAccessibilityControlError(errorStartTimeAfterEndTime)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorStartTimeAfterEndTime)
                Return False

            ' Equal times are reported only on the end time label, and focus goes to the end time
            ' picker.
            Case RemarkValidationErrorType.StartTimeAndEndTimeEqual
                tbcSettingsTabs.SelectedTab = tabCommon
                _actionAfterLoading = Sub() dtpEndTime.Select()
                Dim errorStartTimeEqualEndTime As String = My.Resources.frmRemark_IsValidUserInput_ErrorEndTimeEqualsStartTime
                errProvider.SetError(lblEndTime, errorStartTimeEqualEndTime)
                NotifyAccessibilityControlError(errorStartTimeEqualEndTime)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorStartTimeEqualEndTime)
                Return False

            ' The required-field text is built from the label caption without its trailing colon;
            ' a caption of "Reason:" is inserted as "Reason".
            Case RemarkValidationErrorType.ReasonMissingDefaultLocalization
                tbcSettingsTabs.SelectedTab = tabCommon
                _actionAfterLoading = Sub() txtReason.Select()
                Dim errorRequired As String = String.Format(My.Resources.Common_RequiredField, lblReason.Text.TrimEnd(":"c))
                errProvider.SetError(lblReason, errorRequired)
                NotifyAccessibilityControlError(errorRequired)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorRequired)
                ' ChangeLanguage is called without a culture here. The cases that name a specific
                ' culture pass that culture instead.
                ChangeLanguage()
                Return False

            Case RemarkValidationErrorType.ReasonMissingLocalization
                ' This case needs the offending LocalizedString in Item. The type check is an
                ' exact match, so a derived type also throws. The bracketed code in the message
                ' tells each throw site apart.
                If validationResult.ItemType IsNot GetType(LocalizedString) Then Throw New InvalidDataException("Incorrect data type. (EBDF)")
                Dim reasonLocalization As LocalizedString = DirectCast(validationResult.Item, LocalizedString)
                tbcSettingsTabs.SelectedTab = tabCommon
                _actionAfterLoading = Sub() txtReason.Select()
                ' The culture's DisplayName goes into the message, so the user learns which
                ' language is missing.
                Dim errorMissingLocalization As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingReasonLocalization, reasonLocalization.Culture.DisplayName)
                errProvider.SetError(lblReason, errorMissingLocalization)
                NotifyAccessibilityControlError(errorMissingLocalization)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMissingLocalization)
                ' Switches the editor to the missing culture so the user can fill it in directly.
                ChangeLanguage(reasonLocalization.Culture)
                Return False

            Case RemarkValidationErrorType.MessageMissingDefaultLocalization
                tbcSettingsTabs.SelectedTab = tabCommon
                _actionAfterLoading = Sub() rtbMessage.Select()
                Dim errorRequired As String = String.Format(My.Resources.Common_RequiredField, lblMessage.Text.TrimEnd(":"c))
                errProvider.SetError(lblMessage, errorRequired)
                NotifyAccessibilityControlError(errorRequired)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorRequired)
                ChangeLanguage()
                Return False

            Case RemarkValidationErrorType.MessageMissingLocalization
                ' Same exact-type guard as for the reason, here for the message localization.
                If validationResult.ItemType IsNot GetType(LocalizedString) Then Throw New InvalidDataException("Incorrect data type. (E160)")
                Dim messageLocalization As LocalizedString = DirectCast(validationResult.Item, LocalizedString)
                tbcSettingsTabs.SelectedTab = tabCommon
                _actionAfterLoading = Sub() rtbMessage.Select()
                Dim errorMissingLocalization As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingMessageLocalization, messageLocalization.Culture.DisplayName)
                errProvider.SetError(lblMessage, errorMissingLocalization)
                NotifyAccessibilityControlError(errorMissingLocalization)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMissingLocalization)
                ChangeLanguage(messageLocalization.Culture)
                Return False

            ' Culture may be Nothing. The message then names the default culture through
            ' Common_Culture_Default, and ChangeLanguage receives Nothing.
            Case RemarkValidationErrorType.MessageLocalizationContainsInvalidVariable
                tbcSettingsTabs.SelectedTab = tabCommon
                _actionAfterLoading = Sub() rtbMessage.Select()
                Dim errorInvalidVariable As String = String.Format(My.Resources.frmRemark_IsValidUserInput_LocalizationInvalidVariable, If(validationResult.Culture Is Nothing, My.Resources.Common_Culture_Default, validationResult.Culture.DisplayName))
                errProvider.SetError(lblMessage, errorInvalidVariable)
                NotifyAccessibilityControlError(errorInvalidVariable)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorInvalidVariable)
                ChangeLanguage(validationResult.Culture)
                Return False

            ' The presentation type errors carry no item, so their text comes from the error type.
            Case RemarkValidationErrorType.PresentationTypeInvalid
                ' The full-screen option gets focus, and the error marker goes on Label1.
                tbcSettingsTabs.SelectedTab = tabAppereance
                _actionAfterLoading = Sub() irbFullscreen.Select()
                Dim errorPresentationTypeInvalid As String = validationResult.Error.GetCaption()
                errProvider.SetError(Label1, errorPresentationTypeInvalid)
                NotifyAccessibilityControlError(errorPresentationTypeInvalid)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorPresentationTypeInvalid)
                Return False

            ' Raised when no warning is listed. Only the grid gets focus, because there is no
            ' single row to point at.
            Case RemarkValidationErrorType.WarningsMissing
                tbcSettingsTabs.SelectedTab = tabWarning
                _actionAfterLoading = Sub() dgvWarnings.Select()
                Dim errorNoWarnings As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoWarnings
                errProvider.SetError(lblDescWarning, errorNoWarnings)
                NotifyAccessibilityControlError(errorNoWarnings)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoWarnings)
                Return False

            ' Item must be the offending Warning. Its ID is used to find the grid row again.
            Case RemarkValidationErrorType.WarningTimeAfterStartTime
                If validationResult.ItemType IsNot GetType(Warning) Then Throw New InvalidDataException("Incorrect data type. (712C)")
                Dim warningRow As DataGridViewRow = GetWarningRow(DirectCast(validationResult.Item, Warning).ID)
                tbcSettingsTabs.SelectedTab = tabWarning
                ' When the row is found, it is selected and the grid is focused at once, without
                ' _actionAfterLoading. When no row matches the ID, only the tab changes.
                If warningRow IsNot Nothing Then
                    dgvWarnings.ClearSelection()
                    warningRow.Selected = True
                    dgvWarnings.Select()
                End If
                Dim errorWarningTimeAfterStartTime As String = My.Resources.frmRemark_IsValidUserInput_ErrorWarningTimeAfterStartTime
                errProvider.SetError(lblDescWarning, errorWarningTimeAfterStartTime)
                NotifyAccessibilityControlError(errorWarningTimeAfterStartTime)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorWarningTimeAfterStartTime)
                Return False

            Case RemarkValidationErrorType.WarningMessageMissingDefaultLocalization
                ' Same lookup and row selection as the warning time case. The message names no
                ' culture because the default localization is the one missing.
                If validationResult.ItemType IsNot GetType(Warning) Then Throw New InvalidDataException("Incorrect data type. (4C62)")
                Dim warningRow As DataGridViewRow = GetWarningRow(DirectCast(validationResult.Item, Warning).ID)
                tbcSettingsTabs.SelectedTab = tabWarning
                If warningRow IsNot Nothing Then
                    dgvWarnings.ClearSelection()
                    warningRow.Selected = True
                    dgvWarnings.Select()
                End If
                Dim errorMissingDefaultLocalization As String = My.Resources.frmRemark_IsValidUserInput_MissingWarningMessageDefaultLocalization
                errProvider.SetError(lblDescWarning, errorMissingDefaultLocalization)
                NotifyAccessibilityControlError(errorMissingDefaultLocalization)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMissingDefaultLocalization)
                ChangeLanguage()
                Return False

            Case RemarkValidationErrorType.WarningMessageMissingLocalization
                If validationResult.ItemType IsNot GetType(Warning) Then Throw New InvalidDataException("Incorrect data type. (05B9)")
                Dim warningRow As DataGridViewRow = GetWarningRow(DirectCast(validationResult.Item, Warning).ID)
                ' The missing culture comes from validationResult.Culture and not from the
                ' Warning. Its DisplayName is read without a Nothing check, so this case requires
                ' Validate to set Culture.
                Dim culture As Globalization.CultureInfo = validationResult.Culture
                tbcSettingsTabs.SelectedTab = tabWarning
                If warningRow IsNot Nothing Then
                    dgvWarnings.ClearSelection()
                    warningRow.Selected = True
                    dgvWarnings.Select()
                End If
                Dim errorMissingLocalization As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingWarningMessageLocalization, culture.DisplayName)
                errProvider.SetError(lblDescWarning, errorMissingLocalization)
                NotifyAccessibilityControlError(errorMissingLocalization)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMissingLocalization)
                ChangeLanguage(culture)
                Return False

            ' The text comes from the error type's caption, as in the remark presentation type
            ' case. Focus goes to the whole warning grid, not to a row.
            Case RemarkValidationErrorType.WarningPresentationTypeInvalid
                tbcSettingsTabs.SelectedTab = tabWarning
                _actionAfterLoading = Sub() dgvWarnings.Select()
                Dim errorWarningPresentationTypeInvalid As String = validationResult.Error.GetCaption()
                errProvider.SetError(lblDescWarning, errorWarningPresentationTypeInvalid)
                NotifyAccessibilityControlError(errorWarningPresentationTypeInvalid)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorWarningPresentationTypeInvalid)
                Return False

            ' No focus action is stored for this case. Only the tab and the description label show
            ' the problem.
            Case RemarkValidationErrorType.StatusUpdatesMissing
                tbcSettingsTabs.SelectedTab = tabStatusUpdates
                Dim errorNoStatusUpdates As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoStatusUpdates
                errProvider.SetError(lblDescStatusUpdate, errorNoStatusUpdates)
                NotifyAccessibilityControlError(errorNoStatusUpdates)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoStatusUpdates)
                Return False

            ' Item must be the offending StatusUpdate. Its ID is used to find and select its row,
            ' the same way as for warnings.
            Case RemarkValidationErrorType.StatusUpdateTimeInvalid
                If validationResult.ItemType IsNot GetType(StatusUpdate) Then Throw New InvalidDataException("Incorrect data type. (7CAE)")
                Dim statusUpdateRow As DataGridViewRow = GetStatusUpdateRow(DirectCast(validationResult.Item, StatusUpdate).ID)
                tbcSettingsTabs.SelectedTab = tabStatusUpdates
                If statusUpdateRow IsNot Nothing Then
                    dgvStatusUpdates.ClearSelection()
                    statusUpdateRow.Selected = True
                    dgvStatusUpdates.Select()
                End If
                Dim errorStatusUpdateTimeInvalid As String = My.Resources.frmRemark_IsValidUserInput_ErrorStatusUpdateTimeInvalid
                errProvider.SetError(lblDescStatusUpdate, errorStatusUpdateTimeInvalid)
                NotifyAccessibilityControlError(errorStatusUpdateTimeInvalid)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorStatusUpdateTimeInvalid)
                Return False

            Case RemarkValidationErrorType.StatusUpdateMessageMissingDefaultLocalization
                ' Same row lookup as the status update time case, for a status update with no
                ' default-language message.
                If validationResult.ItemType IsNot GetType(StatusUpdate) Then Throw New InvalidDataException("Incorrect data type. (15D1)")
                Dim statusUpdateRow As DataGridViewRow = GetStatusUpdateRow(DirectCast(validationResult.Item, StatusUpdate).ID)
                tbcSettingsTabs.SelectedTab = tabStatusUpdates
                If statusUpdateRow IsNot Nothing Then
                    dgvStatusUpdates.ClearSelection()
                    statusUpdateRow.Selected = True
                    dgvStatusUpdates.Select()
                End If
                Dim errorMissingDefaultLocalization As String = My.Resources.frmRemark_IsValidUserInput_MissingStatusUpdateMessageDefaultLocalization
                errProvider.SetError(lblDescStatusUpdate, errorMissingDefaultLocalization)
                NotifyAccessibilityControlError(errorMissingDefaultLocalization)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMissingDefaultLocalization)
                ChangeLanguage()
                Return False

            Case RemarkValidationErrorType.StatusUpdateMessageMissingLocalization
                If validationResult.ItemType IsNot GetType(StatusUpdate) Then Throw New InvalidDataException("Incorrect data type. (0C15)")
                Dim statusUpdateRow As DataGridViewRow = GetStatusUpdateRow(DirectCast(validationResult.Item, StatusUpdate).ID)
                ' As with warnings, the culture comes from validationResult.Culture and must not
                ' be Nothing here, because its DisplayName is read directly.
                Dim culture As Globalization.CultureInfo = validationResult.Culture
                tbcSettingsTabs.SelectedTab = tabStatusUpdates
                If statusUpdateRow IsNot Nothing Then
                    dgvStatusUpdates.ClearSelection()
                    statusUpdateRow.Selected = True
                    dgvStatusUpdates.Select()
                End If
                Dim errorMissingLocalization As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingStatusUpdateMessageLocalization, culture.DisplayName)
                errProvider.SetError(lblDescStatusUpdate, errorMissingLocalization)
                NotifyAccessibilityControlError(errorMissingLocalization)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMissingLocalization)
                ChangeLanguage(culture)
                Return False

            ' The text comes from the error type's caption, and focus goes to the status update
            ' grid.
            Case RemarkValidationErrorType.StatusUpdatePresentationTypeInvalid
                tbcSettingsTabs.SelectedTab = tabStatusUpdates
                _actionAfterLoading = Sub() dgvStatusUpdates.Select()
                Dim errorStatusUpdatePresentationTypeInvalid As String = validationResult.Error.GetCaption()
                errProvider.SetError(lblDescStatusUpdate, errorStatusUpdatePresentationTypeInvalid)
                NotifyAccessibilityControlError(errorStatusUpdatePresentationTypeInvalid)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorStatusUpdatePresentationTypeInvalid)
                Return False

            ' The invalid-field text uses the duration label caption without its colon. No focus
            ' action is stored.
            Case RemarkValidationErrorType.ResolveMessageDisplayDurationInvalid
                tbcSettingsTabs.SelectedTab = tabResolveMessage
                Dim stringInInvalidInputInFieldMessage As String = String.Format(My.Resources.Common_InvalidInputInField, lblResolveMessageDisplayDuration.Text.TrimEnd(":"c))
                errProvider.SetError(lblResolveMessageDisplayDuration, stringInInvalidInputInFieldMessage)
                NotifyAccessibilityControlError(stringInInvalidInputInFieldMessage)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, stringInInvalidInputInFieldMessage)
                Return False

            ' This case uses the required-field text built from the presentation type label, not
            ' the error caption used for the other presentation type errors. Focus goes to the
            ' resolve message editor.
            Case RemarkValidationErrorType.ResolveMessagePresentationTypeInvalid
                tbcSettingsTabs.SelectedTab = tabResolveMessage
                _actionAfterLoading = Sub() rtbResolveMessage.Select()
                Dim errorRequired As String = String.Format(My.Resources.Common_RequiredField, lblResolveMessagePresentationType.Text.TrimEnd(":"c))
                errProvider.SetError(lblResolveMessagePresentationType, errorRequired)
                NotifyAccessibilityControlError(errorRequired)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorRequired)
                ChangeLanguage()
                Return False

            ' A missing start time type is marked on its label, while the missing time itself
            ' below is marked on the picker. Both store the same focus action.
            Case RemarkValidationErrorType.ResolveMessageMissingStartTimeType
                tbcSettingsTabs.SelectedTab = tabResolveMessage
                _actionAfterLoading = Sub() dtpResolveMessageStartTime.Select()
                Dim errorRequired As String = String.Format(My.Resources.Common_RequiredField, lblResolveMessageStartTime.Text.TrimEnd(":"c))
                errProvider.SetError(lblResolveMessageStartTime, errorRequired)
                NotifyAccessibilityControlError(errorRequired)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorRequired)
                ChangeLanguage()
                Return False

            Case RemarkValidationErrorType.ResolveMessageMissingStartTime
                tbcSettingsTabs.SelectedTab = tabResolveMessage
                _actionAfterLoading = Sub() dtpResolveMessageStartTime.Select()
                Dim errorRequired As String = String.Format(My.Resources.Common_RequiredField, lblResolveMessageStartTime.Text.TrimEnd(":"c))
                errProvider.SetError(dtpResolveMessageStartTime, errorRequired)
                NotifyAccessibilityControlError(errorRequired)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorRequired)
                ChangeLanguage()
                Return False

            ' A resolve start time after the remark end, or before the start of the first remark
            ' fragment, shares one message and one marker on the picker.
            Case RemarkValidationErrorType.ResolveMessageStartTimeAfterRemarkEndTime,
                 RemarkValidationErrorType.ResolveMessageStartTimeBeforeFirstRemarkFragmentStartTime
                tbcSettingsTabs.SelectedTab = tabResolveMessage
                _actionAfterLoading = Sub() dtpResolveMessageStartTime.Select()
                Dim errorInvalidResolveMessageStartTime As String = String.Format(My.Resources.frmRemark_IsValidUserInput_ErrorInvalidResolveMessageStartTime, lblResolveMessageStartTime.Text.TrimEnd(":"c))
                errProvider.SetError(dtpResolveMessageStartTime, errorInvalidResolveMessageStartTime)
                NotifyAccessibilityControlError(errorInvalidResolveMessageStartTime)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorInvalidResolveMessageStartTime)
                ChangeLanguage()
                Return False

            Case RemarkValidationErrorType.ResolveMessageMessageMissingDefaultLocalization
                tbcSettingsTabs.SelectedTab = tabResolveMessage
                _actionAfterLoading = Sub() rtbResolveMessage.Select()
                Dim errorRequired As String = String.Format(My.Resources.Common_RequiredField, lblResolveMessageMessage.Text.TrimEnd(":"c))
                errProvider.SetError(lblResolveMessageMessage, errorRequired)
                NotifyAccessibilityControlError(errorRequired)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorRequired)
                ChangeLanguage()
                Return False

            ' No ItemType check is made here. The culture is taken from validationResult.Culture
            ' and must not be Nothing. The message reuses the resource of the main message's
            ' missing localization.
            Case RemarkValidationErrorType.ResolveMessageMessageMissingLocalization
                Dim culture As Globalization.CultureInfo = validationResult.Culture
                tbcSettingsTabs.SelectedTab = tabResolveMessage
                _actionAfterLoading = Sub() rtbResolveMessage.Select()
                Dim errorMissingLocalization As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingMessageLocalization, culture.DisplayName)
                errProvider.SetError(lblResolveMessageMessage, errorMissingLocalization)
                NotifyAccessibilityControlError(errorMissingLocalization)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMissingLocalization)
                ChangeLanguage(culture)
                Return False

            ' Handled like the main message's invalid-variable case. A culture of Nothing stands
            ' for the default culture, both in the text and in the ChangeLanguage call.
            Case RemarkValidationErrorType.ResolveMessageLocalizationContainsInvalidVariable
                tbcSettingsTabs.SelectedTab = tabResolveMessage
                _actionAfterLoading = Sub() rtbResolveMessage.Select()
                Dim errorInvalidVariable As String = String.Format(My.Resources.frmRemark_IsValidUserInput_LocalizationInvalidVariable, If(validationResult.Culture Is Nothing, My.Resources.Common_Culture_Default, validationResult.Culture.DisplayName))
                errProvider.SetError(lblResolveMessageMessage, errorInvalidVariable)
                NotifyAccessibilityControlError(errorInvalidVariable)
                ShowCalloutProvider(My.Resources.Common_InvalidInput, errorInvalidVariable)
                ChangeLanguage(validationResult.Culture)
                Return False

            ' Raised when neither an application nor a group is selected. The next case covers a
            ' group that contains no applications.
            Case RemarkValidationErrorType.ApplicationRestrictionMissing
                tbcSettingsTabs.SelectedTab = tabApplications
                Dim errorNoApplicationOrGroup As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoApplicationOrGroup
                errProvider.SetError(lblDescApplications, errorNoApplicationOrGroup)
                NotifyAccessibilityControlError(errorNoApplicationOrGroup)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoApplicationOrGroup)
                Return False

            ' Shares the applications description label with the missing-restriction case; only
            ' the text differs.
            Case RemarkValidationErrorType.NoApplicationGroupWithApplication
                tbcSettingsTabs.SelectedTab = tabApplications
                Dim errorNoApplicationsInGroup As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoApplicationInGroup
                errProvider.SetError(lblDescApplications, errorNoApplicationsInGroup)
                NotifyAccessibilityControlError(errorNoApplicationsInGroup)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoApplicationsInGroup)
                Return False

            ' Network restrictions are reported on the network description label, with no focus
            ' action.
            Case RemarkValidationErrorType.NetworkRestrictionMissing
                tbcSettingsTabs.SelectedTab = tabNetwork
                Dim errorNoNetworkRestriction As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoNetworkRestriction
                errProvider.SetError(lblDescNetworkRestrictions, errorNoNetworkRestriction)
                NotifyAccessibilityControlError(errorNoNetworkRestriction)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoNetworkRestriction)
                Return False

            ' Raised for a network group that holds no network objects, with the same marker as a
            ' missing restriction.
            Case RemarkValidationErrorType.NoNetworkGroupWithNetworkObjects
                tbcSettingsTabs.SelectedTab = tabNetwork
                Dim errorNoNetworkObjectsInGroup As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoNetworkObjectInGroup
                errProvider.SetError(lblDescNetworkRestrictions, errorNoNetworkObjectsInGroup)
                NotifyAccessibilityControlError(errorNoNetworkObjectsInGroup)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoNetworkObjectsInGroup)
                Return False

            ' Directory service object restrictions have a single error, with no empty-group
            ' variant.
            Case RemarkValidationErrorType.DirectoryServiceObjectRestrictionMissing
                tbcSettingsTabs.SelectedTab = tabDirectoryServiceObjects
                Dim errorNoDirectoryServiceObjectRestriction As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoDirectoryServiceObjectRestriction
                errProvider.SetError(lblDirectoryServiceObjectRestrictionsDescription, errorNoDirectoryServiceObjectRestriction)
                NotifyAccessibilityControlError(errorNoDirectoryServiceObjectRestriction)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoDirectoryServiceObjectRestriction)
                Return False

            ' Reported for missing attribute restrictions. The next case covers an attribute group
            ' with no attributes, and both use one label.
            Case RemarkValidationErrorType.DirectoryServiceAttributeRestrictionMissing
                tbcSettingsTabs.SelectedTab = tabDirectoryServiceAttributes
                Dim errorNoDirectoryServiceAttributeRestriction As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoDirectoryServiceAttributeRestriction
                errProvider.SetError(lblDirectoryServiceAttributeRestrictionsDescription, errorNoDirectoryServiceAttributeRestriction)
                NotifyAccessibilityControlError(errorNoDirectoryServiceAttributeRestriction)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoDirectoryServiceAttributeRestriction)
                Return False

            Case RemarkValidationErrorType.NoDirectoryServiceAttributeGroupWithAttributes
                tbcSettingsTabs.SelectedTab = tabDirectoryServiceAttributes
                Dim errorNoDirectoryServiceAttributeInGroup As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoDirectoryServiceAttributeInGroup
                errProvider.SetError(lblDirectoryServiceAttributeRestrictionsDescription, errorNoDirectoryServiceAttributeInGroup)
                NotifyAccessibilityControlError(errorNoDirectoryServiceAttributeInGroup)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoDirectoryServiceAttributeInGroup)
                Return False

            ' Registry errors follow the same pattern: one for a missing restriction and one for
            ' an empty group.
            Case RemarkValidationErrorType.RegistryRestrictionMissing
                tbcSettingsTabs.SelectedTab = tabRegistry
                Dim errorNoRegistryRestriction As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoRegistryRestriction
                errProvider.SetError(lblRegistryRestrictionsDescription, errorNoRegistryRestriction)
                NotifyAccessibilityControlError(errorNoRegistryRestriction)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoRegistryRestriction)
                Return False

            Case RemarkValidationErrorType.NoRegistryGroupWithRegistryEntries
                tbcSettingsTabs.SelectedTab = tabRegistry
                Dim errorNoRegistryEntriesInGroup As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoRegistryEntriesInGroup
                errProvider.SetError(lblRegistryRestrictionsDescription, errorNoRegistryEntriesInGroup)
                NotifyAccessibilityControlError(errorNoRegistryEntriesInGroup)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoRegistryEntriesInGroup)
                Return False

            ' Email and Microsoft Teams recipients share the external recipients tab and label.
            ' The two cases after this one name the empty group type.
            Case RemarkValidationErrorType.ExternalRecipientsMissing
                tbcSettingsTabs.SelectedTab = tabExternalRecipients
                Dim errorNoExternalRecipient As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoExternalRecipient
                errProvider.SetError(lblExternalRecipientsDescription, errorNoExternalRecipient)
                NotifyAccessibilityControlError(errorNoExternalRecipient)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoExternalRecipient)
                Return False

            ' Raised for an email recipient group that holds no addresses.
            Case RemarkValidationErrorType.NoEmailRecipientGroupWithRecipients
                tbcSettingsTabs.SelectedTab = tabExternalRecipients
                Dim errorNoEmailAddressInGroup As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoEmailAddressInGroup
                errProvider.SetError(lblExternalRecipientsDescription, errorNoEmailAddressInGroup)
                NotifyAccessibilityControlError(errorNoEmailAddressInGroup)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoEmailAddressInGroup)
                Return False

            ' Raised for a Microsoft Teams group that holds no channels.
            Case RemarkValidationErrorType.NoMicrosoftTeamsGroupWithChannels
                tbcSettingsTabs.SelectedTab = tabExternalRecipients
                Dim errorNoMicrosoftTeamsChannelInGroup As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoMicrosoftTeamsChannelInGroup
                errProvider.SetError(lblExternalRecipientsDescription, errorNoMicrosoftTeamsChannelInGroup)
                NotifyAccessibilityControlError(errorNoMicrosoftTeamsChannelInGroup)
                ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorNoMicrosoftTeamsChannelInGroup)
                Return False

        End Select

        ' Reached only for an error type not listed above. Input is then rejected without any
        ' marker, callout or tab change, and the callout from an earlier failure stays as it was.
        Return False

    End Function

#End Region '"Private methods"

End Class
