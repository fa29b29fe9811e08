' Dialog for creating or editing a remark template folder's name and notice. Each constructor sets
' the edit mode and the folder, either a new one with a fresh Guid or the one passed in, then sets
' the title and icon and fills the text boxes. Saving checks the name and compares the trimmed
' inputs with the folder. Only when they differ does it write them back and close with OK;
' unchanged input closes with Ignore. Closing with Cancel asks about unsaved changes first and can
' keep the form open.
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core

Public Class frmRemarkTemplateFolder

#Region " Declarations "

    Private _editMode As EditMode
    Private _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    ''' <summary>
    ''' In modify mode this is the instance passed to the constructor, and the save path writes the
    ''' edited values into it, which TemplateFolder then returns.
    ''' </summary>
    Private _remarkTemplateFolder As RemarkTemplateFolder

#End Region

#Region " Properties "

    Public ReadOnly Property TemplateFolder() As RemarkTemplateFolder
        Get
            Return _remarkTemplateFolder
        End Get
    End Property

#End Region

#Region " Constructors "

    Public Sub New()
        Me.InitializeComponent()
        _editMode = EditMode.Create
        _remarkTemplateFolder = RemarkTemplateFolder.CreateTemplateFolder(Guid.NewGuid)

        'Set user interface
        SetupUI()

        'Display Data
        InitDialogValues()
    End Sub

    Public Sub New(ByVal remarkTemplateFolder As RemarkTemplateFolder)
        Me.InitializeComponent()
        _editMode = EditMode.Modify
        _remarkTemplateFolder = remarkTemplateFolder

        'Set user interface
        SetupUI()

        'Display Data
        InitDialogValues()
    End Sub

#End Region

#Region " Public Methods "

#End Region

#Region " Private Methods "

    Private Sub SetupUI()
        'Set user interface according to edit mode
        Select Case _editMode
            Case EditMode.Create
                Me.Text = My.Resources.frmRemarkTemplateFolder_Title_CreateTemplateFolder
                Me.Icon = NativeMethods.IconFromBitmap(My.Resources.FolderAdd)
            Case EditMode.Modify
                Me.Text = String.Format( _
                    My.Resources.frmRemarkTemplateFolder_Title_EditTemplateFolder, _
                    _remarkTemplateFolder.Name)

                Me.Icon = NativeMethods.IconFromBitmap(My.Resources.FolderEdit)
        End Select
    End Sub

    Private Sub InitDialogValues()
        With _remarkTemplateFolder
            txtName.Text = .Name
            txtNotice.Text = .Notice
        End With
    End Sub

    Private Function IsValidUserInput() As Boolean

        errProvider.Clear()

        ' A name of only spaces counts as empty. The message uses the label text with trailing
        ' colons removed, so "Name:" becomes "Name".
        If txtName.Text.Trim.Length = 0 Then
            txtName.Select()
            Dim strMessage As String = _
                String.Format( _
                    My.Resources.Common_RequiredField, _
                    lblName.Text.TrimEnd(New Char() {CChar(":")}))

            errProvider.SetError(lblName, strMessage)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, strMessage, False)
            Return False
        Else
            ' Hides a callout left over from an earlier failed save.
            _cp.Hide()
        End If

        Return True

    End Function

    Private Sub UpdateTemplateFolderChanges()
        With _remarkTemplateFolder
            .Name = txtName.Text.Trim
            .Notice = txtNotice.Text.Trim
        End With
    End Sub

    ''' <summary>
    ''' In create mode any non-blank input counts as a change. In modify mode the trimmed text is
    ''' compared with the stored values, so adding only surrounding spaces is not a modification.
    ''' </summary>
    Private Function CheckForModifications() As Boolean
        If _editMode = EditMode.Create Then
            If txtName.Text.Trim.Length > 0 OrElse _
               txtNotice.Text.Trim.Length > 0 Then
                Return True
            End If
        Else
            With _remarkTemplateFolder
                If txtName.Text.Trim <> .Name Then
                    Return True
                ElseIf txtNotice.Text.Trim <> .Notice Then
                    Return True
                End If
            End With
        End If

        Return False
    End Function

#End Region

#Region " Control Event Handlers "

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only create mode moves focus to the name box; modify mode keeps the default focus.
        If _editMode = EditMode.Create Then txtName.Select()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If IsValidUserInput() Then
            If CheckForModifications() Then
                'Save Changes
                UpdateTemplateFolderChanges()
                Me.DialogResult = DialogResult.OK
            Else
                'No modifications
                Me.DialogResult = DialogResult.Ignore
            End If
        End If
    End Sub

    Private Sub frmRemarkTemplateFolder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A close forced by Application.Exit skips the prompt. Otherwise only a Cancel result
        ' (close box or Cancel) is checked, so the OK or Ignore result set by btnSave_Click closes
        ' without asking.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then
            If Me.DialogResult = DialogResult.Cancel Then
                ' Starts as OK so that a form with no changes closes without showing the prompt.
                Dim unsavedChangesResult As DialogResult = DialogResult.OK

                If Me.CheckForModifications Then
                    Using dlg As New frmUnsavedChanges
                        unsavedChangesResult = dlg.ShowDialog
                    End Using
                End If

                If unsavedChangesResult = Windows.Forms.DialogResult.OK Then
                    Me.DialogResult = DialogResult.Cancel
                Else
                    ' Any answer other than OK from the unsaved-changes dialog keeps this form
                    ' open.
                    e.Cancel = True
                End If
            End If

            ' Gives focus back to the owner once the close actually goes ahead.
            If Not e.Cancel AndAlso Me.Owner IsNot Nothing Then Me.Owner.Select()
        End If

    End Sub

#End Region

End Class
