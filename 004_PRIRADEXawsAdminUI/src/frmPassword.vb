' Collects a password in a modal dialog, with an optional second entry that must match it. The
' constructor stores the intro text and the confirmation flag before InitializeComponent and
' SetupUI apply them to the controls. Confirming validates the input, copies the typed text into
' Password and sets DialogResult to OK. Any other close, except an application exit, asks about
' typed text first and then ends with Cancel.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms
Imports System.ComponentModel

Public Class frmPassword
#Region "Private fields"
    Private ReadOnly _cp As New CalloutProvider(True)
    Private ReadOnly _introText As String
    ''' <summary>
    ''' When False, the confirmation label and field are hidden and IsValidUserInput skips the match
    ''' check.
    ''' </summary>
    Private ReadOnly _needsConfirmation As Boolean
    ''' <summary>
    ''' Set only after validation succeeds, so Password stays Nothing unless the dialog was
    ''' confirmed.
    ''' </summary>
    Private _password As String
#End Region

#Region "Public properties"
    Public ReadOnly Property Password() As String
        Get
            Return _password
        End Get
    End Property
#End Region

#Region "Public constructor"
    Public Sub New(intoText As String, Optional needsConfirmation As Boolean = True)
        '- Store the intro text
        _introText = intoText

        _needsConfirmation = needsConfirmation

        '- Initialize the form components
        Me.InitializeComponent()

        SetupUI()
    End Sub
#End Region

#Region "Form methods"
    Private Sub frmPassword_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Skips Application.Exit and the OK already set by btnConfirm_Click, so a confirmed dialog
        ' closes without prompting.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso DialogResult <> DialogResult.OK Then
            ' Defaults to OK so that a close with both fields empty proceeds without the prompt.
            Dim result = DialogResult.OK

            If CheckModifications() Then
                '- Prompt the user about the unsaved changes
                Using frm As New frmUnsavedChanges()

                    result = frm.ShowDialog()
                End Using
            End If

            If result = DialogResult.OK Then
                '- Set the dialog result and proceed with the form closing
                Me.DialogResult = DialogResult.Cancel
            Else
                '- Abort the closing
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub btnConfirm_Click(sender As Object, e As EventArgs) Handles btnConfirm.Click
        '- Validate the user input
        If Not IsValidUserInput() Then Return

        _password = Me.txtPassword.Text

        Me.DialogResult = DialogResult.OK
    End Sub
#End Region

#Region "Private methods"
    Private Sub SetupUI()
        '- Set the intro text
        Me.lblIntro.Text = _introText

        '- Set the labels visibility
        Me.lblConfirmPassword.Visible = _needsConfirmation

        '- Set the fields visibility
        Me.txtPasswordConfirmation.Visible = _needsConfirmation
    End Sub

    Private Function CheckModifications() As Boolean
        ' Any non-empty text counts as unsaved input, even whitespace or text in the hidden
        ' confirmation box.
        If Me.txtPassword.Text IsNot Nothing AndAlso Me.txtPassword.Text <> String.Empty Then
            Return True
        ElseIf Me.txtPasswordConfirmation.Text IsNot Nothing AndAlso Me.txtPasswordConfirmation.Text <> String.Empty Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsValidUserInput() As Boolean
        Me.errProvider.Clear()

        '- Check password
        If String.IsNullOrWhiteSpace(Me.txtPassword.Text) Then
            ' The label caption, minus its trailing colon, names the field, so "Password:" becomes
            ' "Password".
            Dim errMsg As String = String.Format(My.Resources.Common_RequiredField, Me.lblPassword.Text.TrimEnd(":"c))

            Me.errProvider.SetError(Me.lblPassword, errMsg)

            _cp.Show(Me, My.Resources.Common_IncompleteInput, errMsg, False)

            Return False
        End If

        '- Check password confirmation (only if required)
        If _needsConfirmation AndAlso Me.txtPassword.Text <> Me.txtPasswordConfirmation.Text Then
            Dim errMsg As String = String.Format(My.Resources.Common_InvalidInput, Me.lblConfirmPassword.Text.TrimEnd(":"c))

            Me.errProvider.SetError(Me.lblConfirmPassword, errMsg)

            _cp.Show(Me, My.Resources.Common_IncompleteInput, errMsg, False)

            Return False
        End If

        '- Validation completed with success
        _cp.Hide()

        Return True
    End Function
#End Region
End Class
