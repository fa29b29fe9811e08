Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one group of a pool, in the style of frmAddressGroup: the common part of frmAttributeGroup,
''' frmEmailAddressGroup, frmMicrosoftTeamsGroup and frmRegistryGroup, which each add their pool's selection
''' control. On OK, the form's group holds the created or changed group; the caller stores it.
''' </summary>
Public MustInherit Class frmPoolGroup

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Protected ReadOnly _editMode As EditMode

    Protected Sub New(editMode As EditMode)
        InitializeComponent()
        _editMode = editMode
    End Sub

    ''' <summary>
    ''' Places the pool's selection control below lblCaption, and sets the form's title and icon.
    ''' </summary>
    Protected Sub SetupUI(selection As Control, createTitle As String, editTitle As String, icon As System.Drawing.Bitmap)
        Me.Text = If(_editMode = EditMode.Create, createTitle, editTitle)
        Me.Icon = NativeMethods.IconFromBitmap(icon)
        ' The designer layout is scaled to the font by now: the control goes between lblCaption and the buttons.
        selection.SetBounds(lblName.Left, lblCaption.Bottom + 3, txtName.Right - lblName.Left, btnSave.Top - lblCaption.Bottom - 15)
        selection.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Controls.Add(selection)
        Controls.SetChildIndex(selection, Controls.GetChildIndex(lblCaption) + 1)
    End Sub

    Protected MustOverride Function CheckModifications() As Boolean

    Protected MustOverride Sub UpdateGroupChanges()

    Private Function IsValidUserInput() As Boolean
        If txtName.Text.Trim.Length = 0 Then
            txtName.Select()
            Dim message = String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c))
            _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False
        End If
        _cp.Hide()
        Return True
    End Function

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        If _editMode = EditMode.Create Then txtName.Select()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        UpdateGroupChanges()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.DialogResult = DialogResult.OK Then Return
        Dim result = DialogResult.OK
        If CheckModifications() Then result = New frmUnsavedChanges().ShowDialog()
        If result = DialogResult.OK Then
            Me.DialogResult = DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
