' User control whose link asks, in a message box owned by the parent form, whether to restart,
' restarting only on OK; its preferred size is its layout panel's.
Imports System.Windows.Forms

Public Class DefaultModeReadOnlyBanner

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Overrides Function GetPreferredSize(proposedSize As Drawing.Size) As Drawing.Size
        ' Delegating to tlpMain makes containers size the banner by its laid-out content.
        Return Me.tlpMain.GetPreferredSize(proposedSize)
    End Function

    Private Sub lnkRestartAdminMode_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRestartAdminMode.LinkClicked
        ' Cancel, or closing the box, returns without restarting.
        If MessageBox.Show(Me.ParentForm, My.Resources.DefaultMode_AdminModeRestartBody, My.Resources.DefaultMode_AdminModeRestartCaption,
                           MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
            Execution.Application.Restart(True, True)
        End If
    End Sub
End Class
