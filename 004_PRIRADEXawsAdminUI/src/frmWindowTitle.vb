' Dialog for creating or editing a window title rule, which holds a pattern, a description and a
' comparison type chosen by radio buttons. The parameterless constructor starts a new rule with a
' fresh Guid, empty text and Contains. The other constructor takes an existing rule and loads it
' into the controls. Saving checks that the pattern is not blank, copies the trimmed control
' values back into the rule and sets DialogResult to OK. Any other close compares the controls
' with the rule and asks through frmUnsavedChanges when they differ. Callers read the result
' through WindowTitle.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI.My.Resources
Imports PRIRADEX.Utils.UI
Public Class frmWindowTitle
    #Region "Private members..."

    'CalloutProvider handles displaying the input error balloon that cannot be created with errProvider component
    Private _cp As New Forms.CalloutProvider(True)
	Private _editMode As EditMode
	Private _fromWebApplication As Boolean
	Private _windowTitle As WindowTitle

    #End Region

    #Region "Public properties..."

    Friend ReadOnly Property WindowTitle() As WindowTitle
        Get
            Return _windowTitle
        End Get
    End Property

    #End Region

    #Region "Public methods..."

    Public Sub New(Optional ByVal fromWebApplication As Boolean = False)
        MyBase.New()

        InitializeComponent()
		_windowTitle = New WindowTitle(Guid.NewGuid(), String.Empty, String.Empty, ComparisonType.Contains)
		_editMode = EditMode.Create
		_fromWebApplication = fromWebApplication
		SetupUI()
	End Sub

	Public Sub New(ByVal windowTitle As WindowTitle, Optional ByVal fromWebApplication As Boolean = False)
		MyBase.New()

		InitializeComponent()
		_windowTitle = windowTitle
		_editMode = EditMode.Modify
		_fromWebApplication = fromWebApplication
		SetupUI()
		' Only modify mode fills the controls from the rule; in create mode they keep their
		' designer state.
		UpdateDialogValues()
	End Sub

#End Region


#Region "Form Setup..."
	Private Sub SetupUI()
		' The same caption feeds both the label and the form title, so both follow the web
		' application flag.
		Dim caption As String = If(_fromWebApplication, My.Resources.frmApplication_WindowCaptionUrl, My.Resources.frmApplication_WindowCaption)
		lblTitlePattern.Text = $"{caption}:"

		Select Case _editMode
			Case EditMode.Create
				Me.Text = String.Format(My.Resources.frmWindowTitle_FormTitle_CreateWindowTitle, caption)
			Case EditMode.Modify
				Me.Text = String.Format(My.Resources.frmWindowTitle_FormTitle_EditWindowTitle, caption)
		End Select
	End Sub

	Private Sub UpdateDialogValues()
		' default: contains
		SelectComparisonType(_windowTitle.ComparisonType)
		txtTitlePattern.Text = _windowTitle.Value
		txtTitleDescription.Text = _windowTitle.Description
	End Sub

    #End Region

	Private Function CheckModifications() As Boolean
		If txtTitlePattern.Text <> _windowTitle.Value Then Return True
		If txtTitleDescription.Text <> _windowTitle.Description Then Return True
		' Any difference in pattern, description or comparison type counts as a modification and
		' triggers the close prompt.
		If GetSelectedComparisonType() <> _windowTitle.ComparisonType Then Return True
		Return False
	End Function


	Private Function GetSelectedComparisonType() As ComparisonType
		If rdbStartsWith.Checked Then
			Return ComparisonType.StartsWith
		ElseIf rdbEndsWith.Checked Then
			Return ComparisonType.EndsWith
		ElseIf rdbContains.Checked Then
			Return ComparisonType.Contains
		Else
			' Exact is returned when rdbExact is checked and also when no radio button is checked.
			Return ComparisonType.Exact
		End If
	End Function

	Private Sub SelectComparisonType(selectedType As ComparisonType)
		Select Case selectedType
			Case ComparisonType.Exact
				rdbExact.Checked = True
			Case ComparisonType.StartsWith
				rdbStartsWith.Checked = True
			Case ComparisonType.Contains
				rdbContains.Checked = True
			Case ComparisonType.EndsWith
				rdbEndsWith.Checked = True
		End Select
	End Sub

    Private Function IsValidUserInput() As Boolean
        ' Clear the error provider
        Me.errProvider.Clear()

		Dim errMessage As String

		If txtTitlePattern.Text.Trim.Length = 0 Then
			' A window title is required
			txtTitlePattern.Select()
			' Strips the colon that SetupUI appended so the label text can fill the required-field
			' message.
			errMessage = String.Format(Common_RequiredField, lblTitlePattern.Text.Trim(":"c))
			errProvider.SetError(lblTitlePattern, errMessage)
			' The balloon is shown alongside the error provider icon, and it is hidden again once
			' the input passes.
			_cp.Show(Me, Common_IncompleteInput, errMessage, False)
			Return False
		Else
			_cp.Hide()
			Return True
		End If
	End Function

	Private Sub UpdateWindowTitleChanges()
		_windowTitle.ComparisonType = GetSelectedComparisonType()
		_windowTitle.Value = txtTitlePattern.Text.Trim
		_windowTitle.Description = txtTitleDescription.Text.Trim
	End Sub

#Region "Controls event handlers..."

	Private Sub Form_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		Select Case _editMode
			Case EditMode.Create
				' Only a new rule gets initial focus on the pattern box.
				txtTitlePattern.Select()
			Case Else
				' do nothing
		End Select
	End Sub

	Private Sub frmWindowTitle_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' An application-wide exit closes the dialog without any unsaved-changes prompt.
		If e.CloseReason = CloseReason.ApplicationExitCall Then
			Exit Sub
		End If

		If Me.DialogResult <> DialogResult.OK Then
			' Starts as OK so that an unmodified dialog closes without asking.
			Dim result As DialogResult = DialogResult.OK

            If (CheckModifications()) Then
                'Only ask for confirm popup if values have been modified
                Using modificationConfirm As frmUnsavedChanges = New frmUnsavedChanges()
                    result = modificationConfirm.ShowDialog()
                End Using
            End If

			If result = DialogResult.OK Then
				' Confirming in frmUnsavedChanges discards the edits and closes as Cancel; any
				' other answer cancels the close and keeps the dialog open.
				Me.DialogResult = Windows.Forms.DialogResult.Cancel
			Else
				e.Cancel = True
			End If
		End If

		' Give focus to owner
		If (Not e.Cancel) AndAlso (Me.Owner IsNot Nothing) Then
			' Focus goes back to the owner only when the form is really closing.
			Me.Owner.Select()
		End If
	End Sub

	Private Sub btnSaveCaption_Click(sender As System.Object, e As EventArgs) Handles btnSaveCaption.Click
		' Verify that the received data is valid
		If IsValidUserInput() Then
			UpdateWindowTitleChanges()
			' Setting DialogResult closes the modal dialog, and FormClosing skips the prompt
			' because the result is OK; invalid input leaves it open.
			Me.DialogResult = Windows.Forms.DialogResult.OK
		End If
	End Sub

#End Region

End Class
