' Edit dialog for a single mobile warning: a multilingual message plus a time that is either a
' fixed date or an offset in minutes. The constructors fill the fields, SetupUI adapts the UI to
' create or modify mode, and UpdateDialogValues copies the warning into the controls. Edits
' collect in _currentMessage and the controls. Only CommitUiChanges, called from Save after
' IsValidUserInput passes, writes them back into _warning. Any other close runs CheckModifications
' and may ask the user to confirm discarding changes.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class frmMobileRemarkWarning
    ' UI element controllers
    Private ReadOnly _cp As New CalloutProvider(False)

    ' UI editing params
    Private ReadOnly _editMode As EditMode
    Private ReadOnly _currentCulture As Globalization.CultureInfo = Nothing
    Private ReadOnly _availableCultures As List(Of Globalization.CultureInfo)
    ''' <summary>
    ''' Working copy of the message that edits go into. The editor holds only the _currentCulture
    ''' text until UpdateCurrentTranslations writes it back here.
    ''' </summary>
    Private _currentMessage As New MultilingualString()

    ' Main data container
    Private ReadOnly _warning As MobileWarning
    ''' <summary>
    ''' The caller reads this after an OK result to get the committed message and time.
    ''' </summary>
    Public ReadOnly Property Warning As MobileWarning
        Get
            Return _warning
        End Get
    End Property


#Region "Constructor for create mode"
    Public Sub New(culture As Globalization.CultureInfo, availableCultures As List(Of Globalization.CultureInfo))
        InitializeComponent()
        ' Set up empty warning object for this MODIFICATION!
        _warning = MobileWarning.CreateWarning(Guid.NewGuid(), New WarningTime(), New MultilingualString())

        _editMode = EditMode.Create
        _currentCulture = culture
        _availableCultures = availableCultures
        ' The culture and culture list must be assigned before these calls, because both methods
        ' read them.
        SetupUI()
        UpdateDialogValues()
    End Sub
#End Region

#Region "Constructor for modify mode"
    Public Sub New(warning As MobileWarning, culture As Globalization.CultureInfo, availableCultures As List(Of Globalization.CultureInfo))
        InitializeComponent()
        ' Set object reference (by Value or Reference?)
        _warning = warning

        _editMode = EditMode.Modify
        _currentCulture = culture
        _availableCultures = availableCultures
        SetupUI()
        UpdateDialogValues()
    End Sub
#End Region

#Region "Setup of UI"
    Private Sub SetupUI()
        ' Sets the window caption from the mode. In create mode it preselects the offset radio,
        ' which UpdateDialogValues keeps unless the new time reports the Date type.
        Icon = NativeMethods.IconFromBitmap(My.Resources.RemarkTypeWarningSmall)
        Select Case _editMode
            Case EditMode.Create
                Me.Text = My.Resources.frmRemarkWarning_Title_CreateWarning
                rdbWarningTimeOffset.Checked = True
            Case EditMode.Modify
                Me.Text = My.Resources.frmRemarkWarning_Title_EditWarning
        End Select

        ' Setting DTP.Value to a correct format is NOT supported in the DESIGNER.
        dtpWarningOnDate.ApplyFormat(True, False)

        ' The translation link is shown only when at least one extra culture exists; an empty list
        ' hides it.
        ShowLocalizationEditorLinks(_availableCultures.Count > 0)
    End Sub
#End Region

#Region "Formloading"
    Private Sub frmMobileRemarkWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Focus on the initial fragment remark text textbox
        If _editMode = EditMode.Create Then
            rtbWarningMessage.Select()
        End If
    End Sub
#End Region

#Region "OK pressed - dialog verification"
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' If everything ok, we can close and signal success to calling form
        If IsValidUserInput() = True Then
            CommitUiChanges()
            ' Setting DialogResult on the modal form closes it, and FormClosing then skips the
            ' unsaved-changes prompt because the result is already OK. After a failed validation
            ' DialogResult stays unchanged, so the dialog stays open.
            DialogResult = DialogResult.OK
        End If
        ' Else: Don't close the warning (for now)
    End Sub
#End Region

#Region "Formclose"
    Private Sub frmMobileRemarkWarning_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' OK und ESC-Schliessung wird später angegeben ( == continue), das muss er gar nicht extra fragen ..
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso Not DialogResult = DialogResult.OK Then
            Dim dr As DialogResult = DialogResult.OK
            ' Writes the editor text into _currentMessage first, so unsaved typing counts as a
            ' modification.
            UpdateCurrentTranslations()
            If CheckModifications() Then
                Using uc As New frmUnsavedChanges()
                    dr = uc.ShowDialog()
                End Using
            End If

            ' dr is still OK when nothing changed, or OK from the confirmation dialog. Either way
            ' the close goes ahead as Cancel; any other answer keeps the form open.
            If dr = DialogResult.OK Then
                Me.DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If
    End Sub
#End Region

#Region "Hyperlink Event Handler for the rich text editor"
    Private Sub rtbMessage_NavigationRequested(e As Uri) Handles rtbWarningMessage.NavigationRequested
        Try
            ' Hides a previous failure callout once the link opens; any exception shows the "not
            ' available" callout instead.
            e.Open()
            _cp.Hide()
        Catch ex As Exception
            _cp.Show(Me, My.Resources.Common_LinkNavigationFailed, My.Resources.Common_LinkNavigationFailed_NoAvailable, False)
        End Try
    End Sub

    Private Sub rtbWarningMessage_SelectingExistingText(sender As Object, e As EventArgs) Handles rtbWarningMessage.SelectingExistingTextClicked
    End Sub
#End Region

#Region "Variable Events for the rich text editor"
    Private Sub rtbMessage_AddVariableClicked(sender As Object, e As EventArgs) Handles rtbWarningMessage.AddVariableClicked
    End Sub

    Private Sub rtbMessage_EditVariableClicked(variable As Variable, isValid As Boolean) Handles rtbWarningMessage.EditVariableClicked
    End Sub

    Private Sub rtbMessage_ResolveVariablesRequested(textElement As System.Windows.Documents.Inline, affectedText As String, variableParseResults As List(Of VariableParseResult)) Handles rtbWarningMessage.ResolveVariablesRequested
    End Sub
#End Region

#Region "Handle radio buttons for warning time"
    Private Sub WarningTimeRadioButtons_Click(sender As Object, e As EventArgs) Handles rdbWarningOnDate.CheckedChanged, rdbWarningTimeOffset.CheckedChanged
        ' Enables only the input for the chosen time mode. This also runs when code sets Checked,
        ' for example in UpdateDialogValues.
        dtpWarningOnDate.Enabled = rdbWarningOnDate.Checked
        numWarningInMinutes.Enabled = rdbWarningTimeOffset.Checked
    End Sub
#End Region

#Region "MultilingualMessage, Dialog, Validating Input and writing results"

#Region "Links handling"
    Private Sub lnkMessage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMessage.LinkClicked
        ' Syncs the editor first, so the translation dialog starts from the text as currently
        ' typed.
        UpdateCurrentTranslations()

        ' Show the dialog
        Dim dlg As New frmTextTranslation()
        dlg.Localization = DirectCast(_currentMessage.Clone(), MultilingualString)
        dlg.Culture = _currentCulture
        dlg.AvailableCultures = _availableCultures
        ' On OK the default text is copied back, plus only those cultures in _availableCultures
        ' that the result contains. The editor is then reloaded for the current culture, since its
        ' text may have been changed in the dialog.
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            _currentMessage.Default = dlg.Localization.Default
            For Each culture As Globalization.CultureInfo In _availableCultures
                If dlg.Localization.Contains(culture) Then
                    _currentMessage.SetLocalization(culture, dlg.Localization.GetLocalization(culture))
                End If
            Next
            rtbWarningMessage.SetContent(_currentMessage.GetLocalization(_currentCulture))
        End If
        dlg.Dispose()
    End Sub
#End Region

    Private Sub UpdateDialogValues()
        ' Time types other than Offset and Date leave the radio and input values untouched.
        Select Case _warning.Time.Type
            Case WarningTime.TimeType.Offset
                rdbWarningTimeOffset.Checked = True
                numWarningInMinutes.Value = CType(_warning.Time, WarningTimeOffset).Value
            Case WarningTime.TimeType.Date
                rdbWarningOnDate.Checked = True
                dtpWarningOnDate.Value = CType(_warning.Time, WarningTimeDate).Value
        End Select

        'General form fields
        _currentMessage = CType(_warning.Message.Clone(), MultilingualString)
        rtbWarningMessage.SetContent(_currentMessage.GetLocalization(_currentCulture))
    End Sub

    Private Function IsValidUserInput() As Boolean
        UpdateCurrentTranslations()

        errProvider.Clear()
        If rtbWarningMessage.IsEmpty() Then
            ' The field name comes from the label with its trailing colon trimmed; for example
            ' "Message:" becomes "Message".
            Dim errorText As String = String.Format(My.Resources.Common_RequiredField, lblWarningMessage.Text.TrimEnd(":"c))
            errProvider.SetError(lblWarningMessage, errorText)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errorText, False)
            Return False
        End If

        ' The warning we check here is ALWAYS a variable warning (for now?)
        If VariableParser.Parse(rtbWarningMessage.GetContent()).Any(Function(result) Not result.IsValid) Then
            Dim errorText As String = My.Resources.frmRemark_IsValidUserInput_InvalidVariables
            errProvider.SetError(lblWarningMessage, errorText)
            _cp.Show(Me, My.Resources.Common_InvalidInput, errorText, False)
            Return False
        End If

        _cp.Hide()
        Return True
    End Function

#Region "Helper function that checks whether the modification was successful"
    Private Function CheckModifications() As Boolean
        ' We check for modifications only in the current language - 
        ' the vast amount of cases, no SECOND language is existent
        ' When there is, and the user changes something, neede it in both.
        ' Both languages are different? You know your language well enough when both are there ...
        If Not Equals(_warning.Message, _currentMessage) Then
            Return True
        End If

        ' A time counts as changed when the user switched radio mode (stored Date but offset
        ' selected, or the reverse) or changed the value in the same mode.
        If _warning.Time.Type = WarningTime.TimeType.Date Then
            If Not rdbWarningOnDate.Checked Then
                Return True
            End If

            If Not CType(_warning.Time, WarningTimeDate).Value = dtpWarningOnDate.Value Then
                Return True
            End If

        ElseIf _warning.Time.Type = WarningTime.TimeType.Offset Then
            If Not rdbWarningTimeOffset.Checked Then
                Return True
            End If

            If Not CType(_warning.Time, WarningTimeOffset).Value = numWarningInMinutes.Value Then
                Return True
            End If
        End If

        Return False
    End Function
#End Region

    Private Sub CommitUiChanges()
        ' Übertrage die geänderten UI Parameter zurück in die Model-Parameter
        _warning.Message = DirectCast(_currentMessage.Clone(), MultilingualString)

        If rdbWarningOnDate.Checked Then
            ' The date radio chooses WarningTimeDate; anything else stores the numeric value as a
            ' whole-minute WarningTimeOffset, for example 15 becomes an offset of 15.
            _warning.Time = New WarningTimeDate(dtpWarningOnDate.Value)
        Else
            _warning.Time = New WarningTimeOffset(CInt(numWarningInMinutes.Value))
        End If
    End Sub

    Private Sub UpdateCurrentTranslations()
        ' Only the current culture's entry is overwritten; other translations in _currentMessage
        ' stay as they are.
        _currentMessage.SetLocalization(_currentCulture, rtbWarningMessage.GetContent())
    End Sub

    Private Sub ShowLocalizationEditorLinks(show As Boolean)
        lnkMessage.Visible = show
    End Sub
#End Region

End Class
