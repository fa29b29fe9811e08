' Provides a dialog for creating or editing one status update of a remark: its timing (a fixed
' date or a minute offset from the remark's start), how it is presented (fullscreen, insertion or
' silent) and a multilingual message with date/time variables. Both constructors set the edit
' mode, load the values into the controls through SetupUI and then UpdateDialogValues, and work on
' a cloned message in _currentMessage. The rich text box shows only the current culture, so
' UpdateCurrentTranslations must run before anything reads _currentMessage. Save validates and
' then writes the controls back into the held StatusUpdate, while Preview builds a separate copy
' and raises PreviewRequested.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI

Public Class frmRemarkStatusUpdate

    ''' <summary>
    ''' Callout used to show validation and link errors next to the form; the code hides it again
    ''' once input is valid or a link opens.
    ''' </summary>
    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(False)
    Private ReadOnly _editMode As EditMode
    Public Event PreviewRequested(statusUpdate As StatusUpdate)

    Private ReadOnly _currentCulture As Globalization.CultureInfo = Nothing
    Private ReadOnly _availableCultures As List(Of Globalization.CultureInfo)
    Private ReadOnly _remark As Remark
    ''' <summary>
    ''' Working copy of the message that the controls edit; it reaches _statusUpdate only in
    ''' CommitUiChanges, which lets CheckModifications compare the two.
    ''' </summary>
    Private _currentMessage As New MultilingualString
    ''' <summary>
    ''' In create mode this is a new status update built by the first constructor; in modify mode it
    ''' is the passed-in one, and Save writes into it.
    ''' </summary>
    Private ReadOnly _statusUpdate As StatusUpdate
    Public ReadOnly Property StatusUpdate As StatusUpdate
        Get
            Return _statusUpdate
        End Get
    End Property

#Region "Constructors"

    ''' <summary>
    ''' Create mode starts from a new empty status update with a fresh Guid, no presentation type
    ''' and an empty message. SetupUI must run before UpdateDialogValues because it checks the date
    ''' option by default.
    ''' </summary>
    Public Sub New(culture As Globalization.CultureInfo, availableCultures As List(Of Globalization.CultureInfo), remark As Remark)
        InitializeComponent()

        ' Hier neue, leere Statusupdate initialisieren:
        _statusUpdate = StatusUpdate.CreateStatusUpdate(Guid.NewGuid(), New StatusUpdateTime, PresentationType.None, New MultilingualString)

        ' Dann den Rest initialisieren:
        _remark = remark
        _editMode = EditMode.Create
        _currentCulture = culture
        _availableCultures = availableCultures
        SetupUI()
        UpdateDialogValues()
    End Sub

    ''' <summary>
    ''' Modify mode edits the given status update; the controls are filled from it and it is changed
    ''' only when the user saves.
    ''' </summary>
    Public Sub New(statusUpdate As StatusUpdate, culture As Globalization.CultureInfo, availableCultures As List(Of Globalization.CultureInfo), remark As Remark)
        InitializeComponent()

        _statusUpdate = statusUpdate
        _remark = remark
        _editMode = EditMode.Modify
        _currentCulture = culture
        _availableCultures = availableCultures
        SetupUI()
        UpdateDialogValues()
    End Sub

#End Region

#Region "UI events"

    Private Sub frmRemarkStatusUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Focus goes to the message editor only for new updates, so an edit opens without a
        ' selected control.
        If _editMode = EditMode.Create Then ' Nur beim Erstellen (nicht beim Bearbeiten)
            rtbMessage.Select()
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If IsValidUserInput() Then
            ' The result is set to OK only after a commit, so FormClosing can see a saved close
            ' and skip the unsaved-changes prompt.
            CommitUiChanges()

            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frmRemarkStatusUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' An application exit closes without any prompt.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then
            If Me.DialogResult <> DialogResult.OK Then
                ' Starts as OK so that, with no modifications, the dialog closes with Cancel and
                ' no prompt.
                Dim closeChoice As DialogResult = DialogResult.OK

                ' Saves the editor text into _currentMessage first; otherwise CheckModifications
                ' would miss typing in the current culture.
                UpdateCurrentTranslations()

                If CheckModifications() Then
                    Dim formUnsavedChanges As New frmUnsavedChanges
                    closeChoice = formUnsavedChanges.ShowDialog
                End If

                If closeChoice = DialogResult.OK Then
                    DialogResult = DialogResult.Cancel
                Else
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    Private Sub rtbMessage_NavigationRequested(e As Uri) Handles rtbMessage.NavigationRequested
        Try
            ' Opening the link hides any earlier callout; any exception shows a link-failed
            ' callout.
            e.Open
            _cp.Hide()
        Catch ex As Exception
            _cp.Show(Me, My.Resources.Common_LinkNavigationFailed, My.Resources.Common_LinkNavigationFailed_NoAvailable, False)
        End Try
    End Sub

    ''' <summary>
    ''' Handles CheckedChanged of both time options, so it runs for the button being checked and the
    ''' one being cleared; only the input of the chosen option stays enabled.
    ''' </summary>
    Private Sub StatusUpdateTimeRadioButtons_Click(sender As Object, e As EventArgs) Handles rdbOnDate.CheckedChanged, rdbTimeOffset.CheckedChanged
        dtpOnDate.Enabled = rdbOnDate.Checked
        numInMinutes.Enabled = rdbTimeOffset.Checked
        ' Variable values in the message depend on the start time from GetCurrentStartTime, so
        ' they are refreshed when the time setting changes.
        UpdateVariableValues()
    End Sub

    Private Sub numInMinutes_ValueChanged(sender As Object, e As EventArgs) Handles numInMinutes.ValueChanged
        UpdateVariableValues()
    End Sub

    Private Sub dtpOnDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpOnDate.ValueChanged
        UpdateVariableValues()
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        If IsValidUserInput() Then
            ' The preview gets a separate status update, so previewing never changes
            ' _statusUpdate.
            RaiseEvent PreviewRequested(CreatePreviewStatusUpdate())
        End If
    End Sub

    Private Sub irbFullscreen_CheckedChanged(sender As Object, e As EventArgs) Handles irbFullscreen.CheckedChanged
        ' Each presentation button swaps its image to show whether it is selected; the three
        ' handlers differ only in the image pair.
        If irbFullscreen.Checked Then
            irbFullscreen.Image = My.Resources.NotificationFullscreenSmallSelected
        Else
            irbFullscreen.Image = My.Resources.NotificationFullscreenSmall
        End If
    End Sub

    Private Sub irbInsertion_CheckedChanged(sender As Object, e As EventArgs) Handles irbInsertion.CheckedChanged
        If irbInsertion.Checked Then
            irbInsertion.Image = My.Resources.NotificationInsertionSmallSelected
        Else
            irbInsertion.Image = My.Resources.NotificationInsertionSmall
        End If
    End Sub

    Private Sub irbSilent_CheckedChanged(sender As Object, e As EventArgs) Handles irbSilent.CheckedChanged
        If irbSilent.Checked Then
            irbSilent.Image = My.Resources.NotificationSilentSmallSelected
        Else
            irbSilent.Image = My.Resources.NotificationSilentSmall
        End If
    End Sub

    Private Sub lnkMessage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMessage.LinkClicked
        ' The translation dialog gets a clone that includes the editor's current text, so
        ' cancelling it leaves _currentMessage unchanged.
        UpdateCurrentTranslations()

        Dim formTextTranslation As New frmTextTranslation(True, True, True, _remark, TextFragment.StatusUpdateMessage, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, GetCurrentStartTime)
        formTextTranslation.Localization = _currentMessage.Clone
        formTextTranslation.Culture = _currentCulture
        formTextTranslation.AvailableCultures = _availableCultures

        If formTextTranslation.ShowDialog(Me) = DialogResult.OK Then
            ' On OK, the default text is copied and then only cultures in _availableCultures that
            ' the dialog returned; cultures not in that list are ignored.
            _currentMessage.Default = formTextTranslation.Localization.Default

            For Each availableCulture As Globalization.CultureInfo In _availableCultures
                If formTextTranslation.Localization.Contains(availableCulture) Then _
                    _currentMessage.SetLocalization(availableCulture, formTextTranslation.Localization.GetLocalization(availableCulture))
            Next

            ' The editor shows the current culture's text again, because the dialog may have
            ' changed it.
            rtbMessage.SetContent(_currentMessage.GetLocalization(_currentCulture))
        End If
    End Sub

    Private Sub rtbMessage_SelectingExistingText(sender As Object, e As EventArgs) Handles rtbMessage.SelectingExistingTextClicked
        ApplyText()
    End Sub

    Private Sub rtbMessage_AddVariableClicked(sender As Object, e As EventArgs) Handles rtbMessage.AddVariableClicked
        AddVariable()
    End Sub

    Private Sub rtbMessage_EditVariableClicked(variable As Variable, isValid As Boolean) Handles rtbMessage.EditVariableClicked
        EditVariable(variable, isValid)
    End Sub

    Private Sub rtbMessage_ResolveVariablesRequested(textElement As Windows.Documents.Inline, affectedText As String, variableParseResults As List(Of VariableParseResult)) Handles rtbMessage.ResolveVariablesRequested
        ' Each parsed variable is resolved against the remark's start, end and current end times
        ' and the status update's own start time, then the editor swaps in the resolved text.
        For Each result In variableParseResults
            result.ResolvedVariable = VariableResolver.Resolve(result.Variable, result.IsValid, result.ParsedText, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, GetCurrentStartTime, AddressOf ExtensionMethods.ToLiteralDateTime)
        Next

        rtbMessage.ReplaceVariables(textElement, affectedText, variableParseResults)
    End Sub

#End Region

#Region "Instance methods"

    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.RemarkTypeUpdateSmall)

        Select Case _editMode
            Case EditMode.Create
                Me.Text = My.Resources.frmRemarkStatusUpdate_Title_CreateStatusUpdate
                rdbOnDate.Checked = True

            Case EditMode.Modify
                Me.Text = My.Resources.frmRemarkStatusUpdate_Title_EditStatusUpdate

        End Select

        dtpOnDate.ApplyFormat(True, False)
        ' The translation link is shown only when at least one other culture is available.
        ShowLocalizationEditorLinks(_availableCultures.Count > 0)
    End Sub

    Private Sub UpdateDialogValues()
        ' A time type that is neither Offset nor Date leaves the options as SetupUI set them.
        Select Case _statusUpdate.Time.Type
            Case StatusUpdateTime.TimeType.Offset
                rdbTimeOffset.Checked = True
                numInMinutes.Value = DirectCast(_statusUpdate.Time, StatusUpdateTimeOffset).Value

            Case StatusUpdateTime.TimeType.Date
                rdbOnDate.Checked = True
                dtpOnDate.Value = DirectCast(_statusUpdate.Time, StatusUpdateTimeDate).Value

        End Select

        ' At most one presentation button ends up checked; PresentationType.None, as used for new
        ' updates, checks none, so the user must choose before saving.
        irbFullscreen.Checked = _statusUpdate.PresentationType = PresentationType.Fullscreen
        irbInsertion.Checked = _statusUpdate.PresentationType = PresentationType.Insertion
        irbSilent.Checked = _statusUpdate.PresentationType = PresentationType.Silent

        ' Cloned so that edits stay separate from _statusUpdate.Message until saved.
        _currentMessage = _statusUpdate.Message.Clone
        rtbMessage.SetContent(_currentMessage.GetLocalization(_currentCulture))
    End Sub

    Private Function IsValidUserInput() As Boolean
        ' Stores the current culture's text before the checks, so valid input can be committed
        ' from _currentMessage at once.
        UpdateCurrentTranslations()
        errProvider.Clear()
        Dim message As String

        ' Checks run in a fixed order and only the first failure is marked and shown: missing
        ' presentation type, then empty message, then any variable that fails to parse.
        If Not irbFullscreen.Checked AndAlso Not irbInsertion.Checked AndAlso Not irbSilent.Checked Then
            ' The group box caption, without its trailing colon, is put into the required-field
            ' message.
            message = String.Format(My.Resources.Common_RequiredField, gbxPresentation.Text.TrimEnd(":"c))
            errProvider.SetError(gbxPresentation, message)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False

        ElseIf rtbMessage.IsEmpty Then
            message = String.Format(My.Resources.Common_RequiredField, lblMessage.Text.TrimEnd(":"c))
            errProvider.SetError(lblMessage, message)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False

        ElseIf VariableParser.Parse(rtbMessage.GetContent).Any(Function(result) Not result.IsValid) Then
            message = My.Resources.frmRemark_IsValidUserInput_InvalidVariables
            errProvider.SetError(lblMessage, message)
            _cp.Show(Me, My.Resources.Common_InvalidInput, message, False)
            Return False

        End If

        _cp.Hide()
        Return True
    End Function

    Private Function CheckModifications() As Boolean
        ' A changed message counts as a modification before any control is compared.
        If Not Equals(_statusUpdate.Message, _currentMessage) Then Return True

        If _statusUpdate.Time.Type = StatusUpdateTime.TimeType.Date Then
            ' A change of time option counts as a modification even if the value is the same, for
            ' example going from date to offset.
            If Not rdbOnDate.Checked OrElse DirectCast(_statusUpdate.Time, StatusUpdateTimeDate).Value <> dtpOnDate.Value Then Return True
        ElseIf _statusUpdate.Time.Type = StatusUpdateTime.TimeType.Offset Then
            If Not rdbTimeOffset.Checked OrElse DirectCast(_statusUpdate.Time, StatusUpdateTimeOffset).Value <> numInMinutes.Value Then Return True
        End If

        ' Compares only the stored type's button; with the None type of a new update, none of
        ' these branches can report a change.
        If _statusUpdate.PresentationType = PresentationType.Fullscreen And Not irbFullscreen.Checked Then
            Return True
        ElseIf _statusUpdate.PresentationType = PresentationType.Insertion And Not irbInsertion.Checked Then
            Return True
        ElseIf _statusUpdate.PresentationType = PresentationType.Silent And Not irbSilent.Checked Then
            Return True
        End If

        Return False
    End Function

    Private Sub CommitUiChanges()
        ' Stores a clone, so later edits in a still-open form do not reach the saved message.
        _statusUpdate.Message = _currentMessage.Clone

        If rdbOnDate.Checked Then
            _statusUpdate.Time = New StatusUpdateTimeDate(dtpOnDate.Value)
        Else
            _statusUpdate.Time = New StatusUpdateTimeOffset(numInMinutes.Value)
        End If

        If irbFullscreen.Checked Then
            _statusUpdate.PresentationType = PresentationType.Fullscreen
        ElseIf irbInsertion.Checked Then
            _statusUpdate.PresentationType = PresentationType.Insertion
        ElseIf irbSilent.Checked Then
            _statusUpdate.PresentationType = PresentationType.Silent
        Else
            ' IsValidUserInput runs before this and demands a presentation type, so this branch is
            ' reached only if the method is called some other way.
            Throw New InvalidOperationException("Invalid PresentationType!")
        End If
    End Sub

    ''' <summary>
    ''' Builds the same values as CommitUiChanges but in a new status update with its own Guid,
    ''' leaving _statusUpdate untouched.
    ''' </summary>
    Private Function CreatePreviewStatusUpdate() As StatusUpdate
        Dim time As StatusUpdateTime
        If rdbOnDate.Checked Then
            time = New StatusUpdateTimeDate(dtpOnDate.Value)
        Else
            time = New StatusUpdateTimeOffset(numInMinutes.Value)
        End If

        Dim presentationType As PresentationType
        If irbFullscreen.Checked Then
            presentationType = PresentationType.Fullscreen
        ElseIf irbInsertion.Checked Then
            presentationType = PresentationType.Insertion
        ElseIf irbSilent.Checked Then
            presentationType = PresentationType.Silent
        Else
            Throw New InvalidOperationException("Invalid PresentationType!")
        End If

        Return StatusUpdate.CreateStatusUpdate(Guid.NewGuid, time, presentationType, _currentMessage.Clone)
    End Function

    ''' <summary>
    ''' Writes the editor text into _currentMessage under the given culture, or the current one when
    ''' none is given; with storeEmpty an empty string is stored, which ApplyText uses to register a
    ''' new culture.
    ''' </summary>
    Private Sub UpdateCurrentTranslations(Optional culture As Globalization.CultureInfo = Nothing, Optional storeEmpty As Boolean = False)
        _currentMessage.SetLocalization(If(culture Is Nothing, _currentCulture, culture), If(storeEmpty, String.Empty, rtbMessage.GetContent))
    End Sub

    Private Sub ShowLocalizationEditorLinks(visible As Boolean)
        lnkMessage.Visible = visible
    End Sub

    ''' <summary>
    ''' With the offset option, the remark start plus the minutes is used; for example a 10:00 start
    ''' with 30 minutes gives 10:30. CInt rounds the decimal control value to whole minutes.
    ''' </summary>
    Private Function GetCurrentStartTime() As Date
        If rdbOnDate.Checked Then
            Return dtpOnDate.Value
        Else
            Return _remark.StartTime.AddMinutes(CInt(numInMinutes.Value))
        End If
    End Function

#Region "Textauszeichnung - Allgemeine Aktualisierungsmethoden"

    Private Sub ApplyText()
        UpdateCurrentTranslations()

        ' The selector's results are merged into _currentMessage through this variable.
        Dim statusUpdateMessage = _currentMessage
        Dim formTextSelector As New frmTextSelector(_remark, TextFragment.StatusUpdateMessage, TextFragment.All)

        If formTextSelector.ShowDialog(Me) = DialogResult.OK Then
            ' The default text is replaced only if the user chose to overwrite or the current
            ' default is blank, and never by a blank selection.
            If formTextSelector.OverwriteExistingTranslations OrElse String.IsNullOrWhiteSpace(statusUpdateMessage.Default) Then
                If Not String.IsNullOrWhiteSpace(formTextSelector.MultilingualString.Default) Then _
                    statusUpdateMessage.Default = formTextSelector.MultilingualString.Default
            End If

            For Each localization As KeyValuePair(Of Globalization.CultureInfo, LocalizedString) In formTextSelector.MultilingualString.Localizations
                ' A culture that was not yet available is added to _availableCultures, a list that
                ' may be shared with the caller, and gets an empty entry; that blank value then
                ' lets the next check take the selected text.
                If Not _availableCultures.Any(Function(availableCulture) availableCulture.Equals(localization.Key)) Then
                    _availableCultures.Add(localization.Key)
                    UpdateCurrentTranslations(localization.Key, True)
                End If
                ' An existing translation is kept unless overwriting was chosen or it is missing
                ' or blank.
                If formTextSelector.OverwriteExistingTranslations OrElse Not statusUpdateMessage.Localizations.ContainsKey(localization.Key) OrElse String.IsNullOrWhiteSpace(statusUpdateMessage.Localizations.Item(localization.Key).Value) Then _
                    statusUpdateMessage.Localizations(localization.Key) = localization.Value
            Next

            rtbMessage.SetContent(statusUpdateMessage.GetLocalization(_currentCulture))
            ' The link is updated because the list of cultures may have grown.
            ShowLocalizationEditorLinks(_availableCultures.Count > 0)
        End If
    End Sub

#End Region

#Region "Variablen"

    Private Sub AddVariable()
        ' The variable dialog gets the remark's times and the current start time, so the resolved
        ' value inserted matches the message's context.
        Dim formDateTimeVariable As New frmDateTimeVariable(RemarkGroupType.Default, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, GetCurrentStartTime)
        If (formDateTimeVariable.ShowDialog(Me) = DialogResult.OK) Then
            rtbMessage.AddVariable(formDateTimeVariable.Variable, VariableResolver.Resolve(formDateTimeVariable.Variable, True, formDateTimeVariable.Variable.ToString, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, GetCurrentStartTime, AddressOf ExtensionMethods.ToLiteralDateTime))
        End If
    End Sub

    Private Sub EditVariable(variable As Variable, isValid As Boolean)
        ' Only DateTime placeholders can be edited; clicks on other types do nothing.
        Select Case variable.Type
            Case VariableType.DateTime
                EditDateTimeVariable(variable, isValid)
        End Select
    End Sub

    ''' <summary>
    ''' The isValid flag is passed so the dialog can open a variable that failed to parse; the
    ''' result is resolved as valid, like a new one.
    ''' </summary>
    Private Sub EditDateTimeVariable(variable As DateTimeVariable, isValid As Boolean)
        Dim formDateTimeVariable As New frmDateTimeVariable(RemarkGroupType.Default, variable, isValid, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, GetCurrentStartTime)
        If (formDateTimeVariable.ShowDialog(Me) = DialogResult.OK) Then
            rtbMessage.EditVariable(formDateTimeVariable.Variable, VariableResolver.Resolve(formDateTimeVariable.Variable, True, formDateTimeVariable.Variable.ToString, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, GetCurrentStartTime, AddressOf ExtensionMethods.ToLiteralDateTime))
        End If
    End Sub

    Private Sub UpdateVariableValues()
        ' Recomputes the variable values shown in the editor from the current timing.
        rtbMessage.UpdateVariableValues()
    End Sub

#End Region

#End Region

End Class
