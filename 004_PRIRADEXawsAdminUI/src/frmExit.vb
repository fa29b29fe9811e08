''' <summary>
''' Lets the user choose between exiting the application, switching to remark groups, or cancelling.
''' Each choice button stores its option in ActionResult and closes the dialog with OK. Cancel
''' closes with Cancel and leaves ActionResult at None, so callers read the property after the
''' dialog returns.
''' </summary>
Public Class frmExit
    Private _actionResult As ActionResult = ActionResult.None

    Public ReadOnly Property ActionResult As ActionResult
        Get
            Return _actionResult
        End Get
    End Property

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        _actionResult = ActionResult.ExitApplication
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub btnSwitchToRemarkGroups_Click(sender As Object, e As EventArgs) Handles btnSwitchToRemarkGroups.Click
        _actionResult = ActionResult.ShowRemarkGroups
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class

''' <summary>
''' What the user chose in frmExit.
''' </summary>
Public Enum ActionResult
    None
    ExitApplication
    ShowRemarkGroups
End Enum
