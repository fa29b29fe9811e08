' A dialog for creating or editing the multilingual message of a mobile status update that belongs
' to a remark. Each constructor sets the edit mode and the cultures, then SetupUI and
' UpdateDialogValues load a clone of the stored message into the rich text box for the current
' culture. All editing happens on _currentMessage, which UpdateCurrentTranslations refreshes from
' the text box before validation, translation editing, text selection and closing. Only a
' successful save copies a clone back into the status update. Date/time variables in the text
' resolve against the remark's start, end and current end times and the update's creation date.
Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class frmMobileRemarkStatusUpdate
#Region "Private Members"
    ''' <summary>
    ''' Callout for validation and link-navigation errors; hidden again once input validates or a
    ''' link opens.
    ''' </summary>
    Private ReadOnly _cp As CalloutProvider = New CalloutProvider(False)
    Private ReadOnly _editMode As EditMode
    Private ReadOnly _currentCulture As CultureInfo = Nothing
    ''' <summary>
    ''' Holds the caller's list object, so cultures that ApplyText adds to it are also seen by the
    ''' caller.
    ''' </summary>
    Private ReadOnly _availableCultures As List(Of CultureInfo)
    Private ReadOnly _remark As MobileRemark
    ''' <summary>
    ''' Working copy of the message; _statusUpdate.Message stays untouched until CommitUiChanges.
    ''' </summary>
    Private _currentMessage As MultilingualString = New MultilingualString()

    Private ReadOnly _statusUpdate As MobileStatusUpdate
#End Region

#Region "Constructors"
    Public Sub New(culture As CultureInfo, availableCultures As List(Of CultureInfo), remark As MobileRemark)
        InitializeComponent()

        ' A new update starts with a fresh Guid and an empty message.
        _statusUpdate = MobileStatusUpdate.CreateStatusUpdate(Guid.NewGuid(), New MultilingualString())
        _remark = remark
        _editMode = EditMode.Create
        _currentCulture = culture
        _availableCultures = availableCultures

        SetupUI()
        UpdateDialogValues()
    End Sub

    Public Sub New(statusUpdate As MobileStatusUpdate, culture As CultureInfo, availableCultures As List(Of CultureInfo), remark As MobileRemark)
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

#Region "Properties"
    Public ReadOnly Property StatusUpdate As MobileStatusUpdate
        Get
            Return _statusUpdate
        End Get
    End Property
#End Region

#Region "Event Handlers"
    Private Sub frmMobileRemarkStatusUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Focus goes to the message box only for a new update.
        If _editMode = EditMode.Create Then _
            rtbMessage.Select()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If (IsValidUserInput()) Then
            CommitUiChanges()

            ' Setting DialogResult closes the modal dialog, and because it is OK, FormClosing
            ' skips the unsaved-changes prompt.
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frmMobileRemarkStatusUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' An Application.Exit shutdown or a completed save closes without prompting.
        If (e.CloseReason <> CloseReason.ApplicationExitCall) AndAlso (DialogResult <> DialogResult.OK) Then
            ' Defaults to OK, so the dialog closes when nothing has changed.
            Dim result As DialogResult = DialogResult.OK

            ' Copies typed but uncommitted text into _currentMessage so CheckModifications
            ' compares the latest content.
            UpdateCurrentTranslations()
            If (CheckModifications()) Then
                Using uc As frmUnsavedChanges = New frmUnsavedChanges()
                    result = uc.ShowDialog()
                End Using
            End If

            ' OK from the unsaved-changes dialog discards the edits; any other answer keeps the
            ' form open.
            If (result = DialogResult.OK) Then
                DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub rtbMessage_NavigationRequested(e As Uri) Handles rtbMessage.NavigationRequested
        Try
            e.Open()
            _cp.Hide()
        Catch ex As Exception
            _cp.Show(Me, My.Resources.Common_LinkNavigationFailed, My.Resources.Common_LinkNavigationFailed_NoAvailable, False)
        End Try
    End Sub
#End Region

#Region "Localization Handlers"
    Private Sub lnkMessage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMessage.LinkClicked
        UpdateCurrentTranslations()

        ' The dialog gets a clone, so cancelling leaves _currentMessage unchanged.
        Dim dlg As frmTextTranslation = New frmTextTranslation(True, True, True, _remark, TextFragment.StatusUpdateMessage, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, DateTime.Now)
        dlg.Localization = CType(_currentMessage.Clone(), MultilingualString)
        dlg.Culture = _currentCulture
        dlg.AvailableCultures = _availableCultures

        If (dlg.ShowDialog(Me) = DialogResult.OK) Then
            ' Only the default and cultures already in _availableCultures are copied back; other
            ' localizations in the result are dropped.
            _currentMessage.Default = dlg.Localization.Default

            For Each cult In _availableCultures
                If (dlg.Localization.Contains(cult)) Then
                    _currentMessage.SetLocalization(cult, dlg.Localization.GetLocalization(cult))
                End If
            Next

            rtbMessage.SetContent(_currentMessage.GetLocalization(_currentCulture))
        End If
        dlg.Dispose()
    End Sub
#End Region

#Region "Variable Handlers"
    Private Sub rtbMessage_SelectingExistingText(sender As Object, e As EventArgs) Handles rtbMessage.SelectingExistingTextClicked
        ApplyText()
    End Sub

    Private Sub rtbMessage_AddVariableClicked(sender As Object, e As EventArgs) Handles rtbMessage.AddVariableClicked
        AddVariable()
    End Sub

    Private Sub rtbMessage_EditVariableClicked(variable As Variable, isValid As Boolean) Handles rtbMessage.EditVariableClicked
        EditVariable(variable, isValid)
    End Sub

    Private Sub rtbMessage_ResolveVariablesRequested(textElement As System.Windows.Documents.Inline, affectedText As String, variableParseResults As List(Of VariableParseResult)) Handles rtbMessage.ResolveVariablesRequested
        For Each result As VariableParseResult In variableParseResults
            ' Each parsed variable resolves with the remark's times and the update's creation
            ' date, formatted by ToLiteralDateTime, before the box replaces the text.
            result.ResolvedVariable = VariableResolver.Resolve(result.Variable, result.IsValid, result.ParsedText, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, _statusUpdate.CreationDate, AddressOf ExtensionMethods.ToLiteralDateTime)
        Next

        rtbMessage.ReplaceVariables(textElement, affectedText, variableParseResults)
    End Sub
#End Region

#Region "Setup/View Update"
    Private Sub SetupUI()
        Icon = NativeMethods.IconFromBitmap(My.Resources.RemarkTypeUpdateSmall)

        Select Case _editMode
            Case EditMode.Create : Text = My.Resources.frmRemarkStatusUpdate_Title_CreateStatusUpdate
            Case EditMode.Modify : Text = My.Resources.frmRemarkStatusUpdate_Title_EditStatusUpdate
        End Select

        ' The translation link shows only when at least one culture is available.
        ShowLocalizationEditorLinks(_availableCultures.Count > 0)
    End Sub

    Private Sub UpdateDialogValues()
        ' Cloned so that text-box edits never alter the status update's own message.
        _currentMessage = CType(_statusUpdate.Message.Clone(), MultilingualString)

        rtbMessage.SetContent(_currentMessage.GetLocalization(_currentCulture))
    End Sub
#End Region

#Region "Data Validators"
    Private Function IsValidUserInput() As Boolean
        ' Syncs the text box into _currentMessage first, so a save that follows commits the latest
        ' text.
        UpdateCurrentTranslations()
        errProvider.Clear()
        Dim message As String

        If rtbMessage.IsEmpty() Then
            message = String.Format(
                My.Resources.Common_RequiredField,
                lblMessage.Text.TrimEnd(":"c)
            )
            errProvider.SetError(
                lblMessage,
                message
            )

            _cp.Show(
                Me,
                My.Resources.Common_IncompleteInput,
                message,
                False
            )
            Return False
        Else
            Dim variableParseResults = VariableParser.Parse(rtbMessage.GetContent())

            ' Any variable that fails to parse blocks the save.
            If variableParseResults.Any(Function(result) Not result.IsValid) Then
                message = My.Resources.frmRemark_IsValidUserInput_InvalidVariables
                errProvider.SetError(
                    lblMessage,
                    message
                )

                _cp.Show(
                    Me,
                    My.Resources.Common_InvalidInput,
                    message,
                    False
                )
                Return False
            End If
        End If

        _cp.Hide()
        Return True
    End Function

    Private Function CheckModifications() As Boolean
        ' Object.Equals is true for the same reference or when the message's own Equals reports
        ' equality.
        If (Not Object.Equals(_statusUpdate.Message, _currentMessage)) Then Return True
        Return False
    End Function
#End Region

#Region "Data Handlers"
    Private Sub CommitUiChanges()
        ' Stores a clone so later edits in this dialog cannot alias the committed message.
        _statusUpdate.Message = CType(_currentMessage.Clone(), MultilingualString)
    End Sub
#End Region

#Region "Localization Helpers"
    Private Sub UpdateCurrentTranslations(Optional culture As CultureInfo = Nothing, Optional storeEmpty As Boolean = False)
        ' Without a culture, the current culture is written. With storeEmpty, an empty string is
        ' stored instead of the text box content, so a newly added culture does not inherit the
        ' current culture's text.
        _currentMessage.SetLocalization(If(culture Is Nothing, _currentCulture, culture), If(storeEmpty, String.Empty, rtbMessage.GetContent()))
    End Sub

    Private Sub ShowLocalizationEditorLinks(show As Boolean)
        lnkMessage.Visible = show
    End Sub
#End Region

#Region "Text Helpers"
    Private Sub ApplyText()
        UpdateCurrentTranslations()

        ' Same object as _currentMessage, not a copy; changes below edit the working message
        ' directly.
        Dim mlsMessage = _currentMessage

        Dim dlg As New frmTextSelector(_remark, TextFragment.StatusUpdateMessage, TextFragment.All)
        If (dlg.ShowDialog(Me) = DialogResult.OK) Then
            ' The default is replaced only when overwriting was chosen or the current default is
            ' blank, and only by a non-blank default.
            If (dlg.OverwriteExistingTranslations) OrElse (String.IsNullOrWhiteSpace(mlsMessage.Default)) Then
                If (Not String.IsNullOrWhiteSpace(dlg.MultilingualString.Default)) Then _
                    mlsMessage.Default = dlg.MultilingualString.Default
            End If

            For Each localization In dlg.MultilingualString.Localizations
                ' A culture the form did not know is added and first given an empty entry.
                If (Not _availableCultures.Any(Function(availableCulture) availableCulture.Equals(localization.Key))) Then
                    _availableCultures.Add(localization.Key)
                    UpdateCurrentTranslations(localization.Key, True)
                End If

                ' A localization is replaced when overwriting, missing or blank. A culture just
                ' added at the step above holds an empty string, so the blank check lets the
                ' selected text fill it.
                If (dlg.OverwriteExistingTranslations) OrElse
                    (Not mlsMessage.Localizations.ContainsKey(localization.Key)) OrElse
                    (String.IsNullOrWhiteSpace(mlsMessage.Localizations(localization.Key).Value)) Then _
                    mlsMessage.Localizations(localization.Key) = localization.Value
            Next

            rtbMessage.SetContent(mlsMessage.GetLocalization(_currentCulture))

            ' Adding cultures can make the translation link visible.
            ShowLocalizationEditorLinks(_availableCultures.Count > 0)
        End If
    End Sub
#End Region

#Region "Variable Helpers"
    Private Sub AddVariable()
        Dim dlg As New frmDateTimeVariable(RemarkGroupType.Mobile, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, _statusUpdate.CreationDate)
        If (dlg.ShowDialog(Me) = DialogResult.OK) Then
            ' A freshly chosen variable is resolved as valid, with its own string as the parsed
            ' text.
            rtbMessage.AddVariable(
                dlg.Variable,
                VariableResolver.Resolve(dlg.Variable, True, dlg.Variable.ToString(), _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, _statusUpdate.CreationDate, AddressOf ExtensionMethods.ToLiteralDateTime)
            )
        End If
    End Sub

    Private Sub EditVariable(variable As Variable, isValid As Boolean)
        ' Only date/time variables are edited; other variable types are ignored.
        Select Case variable.Type
            Case VariableType.DateTime : EditDateTimeVariable(CType(variable, DateTimeVariable), isValid)
        End Select
    End Sub

    Private Sub EditDateTimeVariable(variable As DateTimeVariable, isValid As Boolean)
        ' The editor opens with the existing variable and its validity, and the result is resolved
        ' like a new variable.
        Dim dlg As New frmDateTimeVariable(RemarkGroupType.Mobile, variable, isValid, _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, _statusUpdate.CreationDate)
        If (dlg.ShowDialog(Me) = DialogResult.OK) Then
            rtbMessage.EditVariable(
                dlg.Variable,
                VariableResolver.Resolve(dlg.Variable, True, dlg.Variable.ToString(), _remark.StartTime, _remark.EndTime, _remark.CurrentEndTime, _statusUpdate.CreationDate, AddressOf ExtensionMethods.ToLiteralDateTime)
            )
        End If
    End Sub
#End Region
End Class
