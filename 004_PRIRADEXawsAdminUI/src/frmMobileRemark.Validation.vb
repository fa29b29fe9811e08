' Loads the resolve-message settings into a mobile remark editing form, keeps the culture list and
' last publication date, and switches the save button between Save and Save and Publish while
' Shift is held. IsValidUserInput gathers the objects stored in each grid row's Tag and passes
' them, with the date pickers, edited translations and tab visibility, to MobileRemark.Validate.
' It turns the single error that comes back into a tab switch, error-provider marks, an
' accessibility announcement, a callout and, where a language is involved, a switch of the editing
' culture. Many error cases also store a focus action in _actionAfterLoading that selects the
' faulty control.
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Partial Friend Class frmMobileRemark
    Inherits System.Windows.Forms.Form

#Region " Member Variables "

#End Region

#Region " Methods "

    ''' <summary>Initializes Resolve Message specific fields.</summary>
    Private Sub InitializeResolveMessage(ByVal resolveMessage As MobileResolveMessage)
        ' The display duration is copied as is, in minutes, and is not range-checked here;
        ' MobileRemark.Validate reports an invalid duration later.
        numResolveMessageDuration.DurationInMinutes = resolveMessage.DisplayDuration

        ' The start-time type sets the radio button and decides whether the date picker can be
        ' edited: only SpecificDate enables it. Any other type value throws ArgumentException, so
        ' a new TimeType member needs its own case here.
        Select Case resolveMessage.StartTime.Type

            Case ResolveMessageTime.TimeType.RemarkEndTime

                rdbResolveMessageStartTimeRemarkEndTime.Checked = True
                dtpResolveMessageStartTime.Enabled = False

            Case ResolveMessageTime.TimeType.SpecificDate

                rdbResolveMessageStartTimeSpecific.Checked = True
                dtpResolveMessageStartTime.Enabled = True

            Case Else

                Throw New System.ArgumentException("Unexpected resolve message start time type (1747)")

        End Select

        ' Date.Now is read once so that every part of the default value comes from the same
        ' instant. When the start time is not a specific date, the picker shows the current time
        ' with seconds dropped, e.g. 14:37:52 becomes 14:37:00.
        Dim now = Date.Now()
        dtpResolveMessageStartTime.Value = If(resolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate,
                                              resolveMessage.StartTime.Value, New Date(now.Year, now.Month, now.Day, now.Hour, now.Minute, 0))

        ' The form edits a clone of the content, not the instance passed in. ChangeLanguage is
        ' then called with the current culture and False so the editor picks up the loaded text.
        ' When Content is Nothing, _currentResolveMessageMessage is left as it was.
        If resolveMessage.Content IsNot Nothing Then
            Me._currentResolveMessageMessage = DirectCast(resolveMessage.Content.Clone(), MultilingualString)
            Me.ChangeLanguage(Me._currentCulture, False)
        End If
        ' The checkbox records whether a resolve message text exists, so missing content unchecks
        ' it.
        chkWithResolveMessage.Checked = resolveMessage.Content IsNot Nothing

        ' Each combo item's Value is compared with the message's content type. If no item matches,
        ' the selection is left unchanged. If several match, the last one wins, because the loop
        ' does not exit early.
        For Each it As ResolveMessageContentTypeItem In cmbResolveMessageContentType.Items
            If it.Value = resolveMessage.ContentType Then
                cmbResolveMessageContentType.SelectedItem = it
            End If
        Next

    End Sub

    ''' <summary>Updates <see cref="_lastPublicationDate"/>.</summary>
    Private Sub UpdateLastPublicationDate(ByVal value As DateTime?)
        ' Nothing is accepted and stored as is, meaning no publication date is known.
        _lastPublicationDate = value
    End Sub

    ''' <summary>Updates languages used in the grids.</summary>
    Private Sub UpdateAvailableCultures(ByVal cultures As IEnumerable(Of CultureInfo))
        For Each culture In cultures
            ' Cultures are compared by value (Equals), not by reference. Another CultureInfo
            ' instance for the same culture counts as already present.
            If Not AvailableCultures.Any(Function(c) Object.Equals(c, culture)) Then
                ' The culture is added to the language list before its translations are updated
                ' with True, so the update finds the new language already present.
                AddLanguage(culture)
                UpdateCurrentTranslations(culture, True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Updates and displays the corresponding button caption depending on Shift modifier key state.
    ''' This is necessary to avoid unnecessary language initializations to save time, as well as avoid instability risks.
    ''' </summary>
    Private Sub UpdateSaveButtonAction()
        ' The screen mouse position is converted to button client coordinates to test whether the
        ' pointer is over the button.
        Dim mouseOver = btnSaveRemark.ClientRectangle.Contains(btnSaveRemark.PointToClient(MousePosition()))
        ' The combined caption appears only while Shift is held and the button has focus or the
        ' mouse is over it. The separate Save and Publish button is hidden meanwhile, so only one
        ' control offers that action.
        If IsSaveAndPublishRequested() AndAlso
            (btnSaveRemark.Focused OrElse mouseOver) Then
            btnSaveRemark.Text = My.Resources.Common_SaveAndPublish
            btnSaveAndPublish.Visible = False

        Else
            ' Without the Shift condition the caption reverts to Save, and the separate button's
            ' visibility is decided by UpdateSaveAndPublishButtonVisibility.
            btnSaveRemark.Text = My.Resources.Common_Save
            UpdateSaveAndPublishButtonVisibility()
        End If
    End Sub

    ''' <summary>
    ''' Indicates whether Save and Publish option is requested by the user.
    ''' </summary>
    ''' <returns>True, if option is allowed and requested to be used, False otherwise.</returns>
    Private Function IsSaveAndPublishRequested() As Boolean
        ' Template edits and pasted-remark edits never get Save and Publish. ModifierKeys is read
        ' at call time, so the result reflects the Shift state at the moment of the call, not at
        ' the last key event.
        Return Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) AndAlso
                Not _editOptions.HasFlag(RemarkEditOptions.IsPastedRemarkEdit) AndAlso
                ModifierKeys.HasFlag(Keys.Shift)
    End Function

    ''' <summary>
    ''' Returns True and hides the callout when MobileRemark.Validate finds no problem. Otherwise it
    ''' shows the one reported error on the relevant tab and returns False.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean

        ' Calls from another thread are run on the UI thread through Invoke, which blocks until
        ' done. The boxed result is converted back with CBool.
        If InvokeRequired Then
            Return CBool(Invoke(New Func(Of Boolean)(AddressOf IsValidUserInput)))
        End If

        ' The current translations are updated before any field is read, and previous error marks
        ' and the accessible name are cleared, so only the error from this run is shown.
        UpdateCurrentTranslations(Nothing, False)
        errProvider.Clear()
        ResetAccessibilityControlError()

        ' 1. Grab data from all grids

        Dim statusUpdates As New List(Of MobileStatusUpdate)
        ' Each row's Tag must hold a MobileStatusUpdate, or DirectCast throws
        ' InvalidCastException. Grid order is kept in the list passed to validation. The category
        ' and registration option grids below follow the same rule with their own types.
        For Each row As DataGridViewRow In dgvStatusUpdates.Rows
            statusUpdates.Add(DirectCast(row.Tag, MobileStatusUpdate))
        Next

        Dim categories As New List(Of CategoryReference)()
        For Each row As DataGridViewRow In dgvCategories.Rows
            categories.Add(DirectCast(row.Tag, CategoryReference))
        Next

        Dim registrationOptions As New List(Of RegistrationOptionReference)()
        For Each row As DataGridViewRow In dgvRegistrationOptions.Rows
            registrationOptions.Add(DirectCast(row.Tag, RegistrationOptionReference))
        Next

        ' 2. Validate

        Dim validationError = MobileRemark.Validate(dtpStartTime.Value, dtpEndTime.Value, Me._currentReason, Me._currentMessage,
                                                    tbcSettingsTabs.IsTabVisible(tabStatusUpdates), statusUpdates,
                                                    tbcSettingsTabs.IsTabVisible(tabResolveMessage),
                                                    numResolveMessageDuration.DurationInMinutes,
                                                    If(Not IsResolveMessageStartTimeSelected(), DirectCast(Nothing, ResolveMessageTime.TimeType?), GetCurrentResolveMessageStartTimeType()),
                                                    dtpResolveMessageStartTime.Value, chkWithResolveMessage.Checked, Me._currentResolveMessageMessage,
                                                    tbcSettingsTabs.IsTabVisible(tabCategories), categories,
                                                    tbcSettingsTabs.IsTabVisible(tabRegistrationOptions), registrationOptions,
                                                    _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit))

        ' The resolve-message start-time type is passed to Validate as Nothing when no radio
        ' button is selected. Each optional section gets its tab's IsTabVisible flag along with
        ' its data.
        If validationError Is Nothing Then

            _cp.Hide()
            Return True

        Else

            ' Every handled case selects the tab that holds the problem, sets the error text on a
            ' label or control, announces it, shows a callout and returns False. The callout title
            ' is Common_InvalidInput for wrong values and Common_IncompleteInput for missing ones.
            Select Case validationError.Error

                ' Both time labels are marked because either value could be the one to change.
                ' Focus is set on the start picker.
                Case MobileRemarkValidationErrorType.StartTimeAfterEndTime

                    tbcSettingsTabs.SelectedTab = Me.tabCommon
                    Me._actionAfterLoading =
                    Sub()
                        dtpStartTime.Select()
                    End Sub
                    Dim errorMessage As String = My.Resources.frmRemark_IsValidUserInput_ErrorStartTimeAfterEndTime
                    errProvider.SetError(lblStartTime, errorMessage)
                    errProvider.SetError(lblEndTime, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    Return False

                Case MobileRemarkValidationErrorType.StartTimeAndEndTimeEqual

                    tbcSettingsTabs.SelectedTab = Me.tabCommon
                    Me._actionAfterLoading =
                    Sub()
                        dtpEndTime.Select()
                    End Sub
                    Dim errorMessage As String = My.Resources.frmRemark_IsValidUserInput_ErrorEndTimeEqualsStartTime
                    errProvider.SetError(lblEndTime, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    Return False

                Case MobileRemarkValidationErrorType.ReasonMissingDefaultLocalization

                    tbcSettingsTabs.SelectedTab = Me.tabCommon
                    Me._actionAfterLoading =
                    Sub()
                        txtReason.Select()
                    End Sub
                    ' The field name comes from the label text with trailing colons trimmed, e.g.
                    ' "Reason:" becomes "Reason".
                    Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblReason.Text.TrimEnd(":"c))
                    errProvider.SetError(lblReason, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ' Nothing switches the editor to the default localization, where the required
                    ' text is missing.
                    ChangeLanguage(Nothing, True)
                    Return False

                Case MobileRemarkValidationErrorType.ReasonMissingLocalization
                    ' The payload type is checked before the cast, so a mismatched item raises
                    ' InvalidDataException instead of InvalidCastException.
                    If validationError.ItemType IsNot GetType(LocalizedString) Then
                        Throw New InvalidDataException("Incorrect data type. (0993)")
                    End If
                    Dim row = DirectCast(validationError.Item, LocalizedString)

                    tbcSettingsTabs.SelectedTab = Me.tabCommon
                    Me._actionAfterLoading =
                    Sub()
                        txtReason.Select()
                    End Sub
                    Dim errorMessage As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingReasonLocalization, row.Culture.DisplayName)
                    errProvider.SetError(lblReason, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ' The editor switches to the culture whose reason translation is missing, so
                    ' the user lands on the empty entry.
                    ChangeLanguage(row.Culture, True)
                    Return False

                Case MobileRemarkValidationErrorType.MessageMissingDefaultLocalization

                    tbcSettingsTabs.SelectedTab = Me.tabCommon
                    Me._actionAfterLoading =
                    Sub()
                        rtbMessage.Select()
                    End Sub
                    Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblMessage.Text.TrimEnd(":"c))
                    errProvider.SetError(lblMessage, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(Nothing, True)
                    Return False

                Case MobileRemarkValidationErrorType.MessageMissingLocalization
                    If validationError.ItemType IsNot GetType(LocalizedString) Then
                        Throw New InvalidDataException("Incorrect data type. (65D3)")
                    End If
                    Dim row = DirectCast(validationError.Item, LocalizedString)

                    tbcSettingsTabs.SelectedTab = Me.tabCommon
                    Me._actionAfterLoading =
                    Sub()
                        rtbMessage.Select()
                    End Sub
                    Dim errorMessage As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingMessageLocalization, row.Culture.DisplayName)
                    errProvider.SetError(lblMessage, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(row.Culture, True)
                    Return False

                Case MobileRemarkValidationErrorType.MessageLocalizationContainsInvalidVariable

                    tbcSettingsTabs.SelectedTab = Me.tabCommon
                    Me._actionAfterLoading =
                    Sub()
                        rtbMessage.Select()
                    End Sub
                    ' A Nothing culture here means the default localization and is shown with the
                    ' Common_Culture_Default text. The same Nothing is then passed to
                    ' ChangeLanguage.
                    Dim localeDisplayName = If(validationError.Culture Is Nothing, My.Resources.Common_Culture_Default, validationError.Culture.DisplayName)
                    Dim errorMessage As String = String.Format(My.Resources.frmRemark_IsValidUserInput_LocalizationInvalidVariable, localeDisplayName)
                    errProvider.SetError(lblMessage, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(validationError.Culture, True)
                    Return False

                ' No focus action is stored for this case. Only the status update tab is shown and
                ' its description label is marked.
                Case MobileRemarkValidationErrorType.StatusUpdatesMissing

                    tbcSettingsTabs.SelectedTab = Me.tabStatusUpdates
                    Dim errorMessage As String = My.Resources.frmRemark_IsValidUserInput_ErrorNoStatusUpdates
                    errProvider.SetError(lblDescStatusUpdate, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    Return False

                Case MobileRemarkValidationErrorType.StatusUpdateMessageMissingDefaultLocalization
                    If validationError.ItemType IsNot GetType(MobileStatusUpdate) Then
                        Throw New InvalidDataException("Incorrect data type. (9500)")
                    End If
                    ' The offending update is found by ID among the grid rows. If no row matches,
                    ' the tab still switches but no row is selected.
                    Dim subjectUpdateRow = GetStatusUpdateRow(DirectCast(validationError.Item, MobileStatusUpdate).ID)

                    tbcSettingsTabs.SelectedTab = Me.tabStatusUpdates

                    If subjectUpdateRow IsNot Nothing Then
                        dgvStatusUpdates.ClearSelection()
                        subjectUpdateRow.Selected = True
                        dgvStatusUpdates.Select()
                    End If

                    Dim errorMessage As String = My.Resources.frmRemark_IsValidUserInput_MissingStatusUpdateMessageDefaultLocalization
                    errProvider.SetError(lblDescStatusUpdate, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(Nothing, True)
                    Return False

                Case MobileRemarkValidationErrorType.StatusUpdateMessageMissingLocalization
                    If validationError.ItemType IsNot GetType(MobileStatusUpdate) Then
                        Throw New InvalidDataException("Incorrect data type. (E914)")
                    End If
                    Dim subjectUpdateRow = GetStatusUpdateRow(DirectCast(validationError.Item, MobileStatusUpdate).ID)
                    ' Culture is used without a Nothing check, so Validate must supply a culture
                    ' for this error type, or DisplayName throws.
                    Dim culture = validationError.Culture

                    tbcSettingsTabs.SelectedTab = Me.tabStatusUpdates

                    If subjectUpdateRow IsNot Nothing Then
                        dgvStatusUpdates.ClearSelection()
                        subjectUpdateRow.Selected = True
                        dgvStatusUpdates.Select()
                    End If

                    Dim errorMessage As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingStatusUpdateMessageLocalization, culture.DisplayName)
                    errProvider.SetError(lblDescStatusUpdate, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(culture, True)
                    Return False

                ' Unlike most cases, this one stores no focus action and does not change the
                ' editing language.
                Case MobileRemarkValidationErrorType.ResolveMessageDisplayDurationInvalid

                    tbcSettingsTabs.SelectedTab = tabResolveMessage
                    Dim errorMessage As String = String.Format(My.Resources.Common_InvalidInputInField, lblResolveMessageDisplayDuration.Text.TrimEnd(":"c))
                    errProvider.SetError(lblResolveMessageDisplayDuration, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    Return False

                ' A missing start-time type marks the label, because no radio button is chosen. A
                ' missing start time marks the date picker itself.
                Case MobileRemarkValidationErrorType.ResolveMessageMissingStartTimeType

                    tbcSettingsTabs.SelectedTab = tabResolveMessage
                    Me._actionAfterLoading =
                    Sub()
                        dtpResolveMessageStartTime.Select()
                    End Sub
                    Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblResolveMessageStartTime.Text.TrimEnd(":"c))
                    errProvider.SetError(lblResolveMessageStartTime, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(Nothing, True)
                    Return False

                Case MobileRemarkValidationErrorType.ResolveMessageMissingStartTime

                    tbcSettingsTabs.SelectedTab = tabResolveMessage
                    Me._actionAfterLoading =
                    Sub()
                        dtpResolveMessageStartTime.Select()
                    End Sub
                    Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblResolveMessageStartTime.Text.TrimEnd(":"c))
                    errProvider.SetError(dtpResolveMessageStartTime, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(Nothing, True)
                    Return False

                ' The message resource receives the start-time label name as its format argument.
                Case MobileRemarkValidationErrorType.ResolveMessageStartTimeAfterRemarkEndTime

                    tbcSettingsTabs.SelectedTab = tabResolveMessage
                    Me._actionAfterLoading =
                    Sub()
                        dtpResolveMessageStartTime.Select()
                    End Sub
                    Dim errorMessage As String =
                    String.Format(My.Resources.frmMobileRemark_IsValidUserInput_ErrorResolveMessageStartTimeAfterRemarkEndTime,
                                  lblResolveMessageStartTime.Text.TrimEnd(":"c))
                    errProvider.SetError(dtpResolveMessageStartTime, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(Nothing, True)
                    Return False

                ' Resolve message translation errors follow the reason and message pattern, but
                ' they work on the resolve message tab and its rich text box.
                Case MobileRemarkValidationErrorType.ResolveMessageMessageMissingDefaultLocalization

                    tbcSettingsTabs.SelectedTab = Me.tabResolveMessage
                    Me._actionAfterLoading =
                    Sub()
                        rtbResolveMessage.Select()
                    End Sub
                    Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, Me.lblResolveMessageMessage.Text.TrimEnd(":"c))
                    errProvider.SetError(lblResolveMessageMessage, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(Nothing, True)
                    Return False

                Case MobileRemarkValidationErrorType.ResolveMessageMessageMissingLocalization
                    ' No ItemType check is made in this case. The culture comes straight from the
                    ' error and must not be Nothing.
                    Dim invalidCulture = validationError.Culture

                    tbcSettingsTabs.SelectedTab = Me.tabResolveMessage
                    Me._actionAfterLoading =
                    Sub()
                        rtbResolveMessage.Select()
                    End Sub
                    ' The same missing-localization resource as the main message is reused, with
                    ' only the culture name filled in.
                    Dim errorMessage As String = String.Format(My.Resources.frmRemark_IsValidUserInput_MissingMessageLocalization, invalidCulture.DisplayName)
                    errProvider.SetError(Me.lblResolveMessageMessage, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(invalidCulture, True)
                    Return False

                Case MobileRemarkValidationErrorType.ResolveMessageLocalizationContainsInvalidVariable

                    tbcSettingsTabs.SelectedTab = Me.tabResolveMessage
                    Me._actionAfterLoading =
                    Sub()
                        rtbResolveMessage.Select()
                    End Sub
                    Dim localeDisplayName = If(validationError.Culture Is Nothing, My.Resources.Common_Culture_Default, validationError.Culture.DisplayName)
                    Dim errorMessage As String = String.Format(My.Resources.frmRemark_IsValidUserInput_LocalizationInvalidVariable, localeDisplayName)
                    errProvider.SetError(Me.lblResolveMessageMessage, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    ChangeLanguage(validationError.Culture, True)
                    Return False

                ' With no categories there is no row to select, so only the tab and its
                ' description label are used.
                Case MobileRemarkValidationErrorType.CategoriesMissing

                    tbcSettingsTabs.SelectedTab = tabCategories
                    Dim errorMessage As String = My.Resources.frmMobileRemark_IsValidUserInput_ErrorNoCategories
                    errProvider.SetError(lblDescCategories, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    Return False

                ' Like categories, this case stores no focus action and does not change the
                ' language.
                Case MobileRemarkValidationErrorType.RegistrationOptionsMissing

                    tbcSettingsTabs.SelectedTab = tabRegistrationOptions
                    Dim errorMessage As String = My.Resources.frmMobileRemark_IsValidUserInput_ErrorNoRegistrationOption
                    errProvider.SetError(lblRegistrationOptionsDescription, errorMessage)

                    NotifyAccessibilityControlError(errorMessage)
                    ShowCalloutProvider(My.Resources.Common_IncompleteInput, errorMessage, "", Nothing, False, Nothing, Nothing)
                    Return False

            End Select
            ' An error type not listed above still fails validation but shows no mark or callout.
            Return False

        End If

    End Function

    ''' <summary>
    ''' The form's own AccessibleName carries the error text, so screen readers announce it as a
    ''' name change. ResetAccessibilityControlError clears it at the start of each validation.
    ''' </summary>
    Private Sub NotifyAccessibilityControlError(ByVal message As String)
        ' Set a new Name property so that current AccessibleName.set is invoked and message is reported to Narrator.
        Me.AccessibleName = message
        ' Notify the change so that the Name property changes are actually reported to Narrator.
        Me.AccessibilityNotifyClients(System.Windows.Forms.AccessibleEvents.NameChange, -1)
    End Sub

    Private Sub ResetAccessibilityControlError()
        ' Cleared at the start of every validation, so a passing run does not leave an old error
        ' as the form's accessible name.
        Me.AccessibleName = Nothing
    End Sub

#End Region

End Class
