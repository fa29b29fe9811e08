' Lets the user pick a KillType with a trackbar whose integer position is the enum value. Each
' change shows that value's name and description from resources and raises ValueChanged. The
' number keys 1 to 4 jump straight to a position. SelectedValue reads and writes the same
' trackbar, so setting it to a new value also updates the labels and raises the event.
Imports PRIRADEX.aws.Admin.Core

Public Class KillTypeSelection

    Public Event ValueChanged(killType As KillType)

    Public Property SelectedValue As KillType
        Get
            ' The cast assumes the trackbar's range matches the enum's underlying values; setting
            ' a value outside that range makes the trackbar throw.
            Return CType(tkbActions.Value, KillType)
        End Get
        Set(value As KillType)
            tkbActions.Value = CInt(value)
        End Set
    End Property

    Private Sub tkbActions_ValueChanged(sender As Object, e As EventArgs) _
        Handles tkbActions.ValueChanged

        Dim killType As KillType = CType(tkbActions.Value, KillType)
        ' A value with no matching case keeps the previous label text, but the event is still
        ' raised.
        Select Case killType
            Case KillType.None
                lblActionName.Text = My.Resources.KillTypeSelection_KillTypeNoneActionName
                lblActionDescription.Text = My.Resources.KillTypeSelection_KillTypeNoneActionDescription
            Case KillType.KillNew
                lblActionName.Text = My.Resources.KillTypeSelection_KillTypeKillNewActionName
                lblActionDescription.Text = My.Resources.KillTypeSelection_KillTypeKillNewActionDescription
            Case KillType.KillNewAndCloseOld
                lblActionName.Text = My.Resources.KillTypeSelection_KillTypeKillNewAndCloseOldActionName
                lblActionDescription.Text = My.Resources.KillTypeSelection_KillTypeKillNewAndCloseOldActionDescription
            Case KillType.KillNewAndKillOld
                lblActionName.Text = My.Resources.KillTypeSelection_KillTypeKillNewAndKillOldActionName
                lblActionDescription.Text = My.Resources.KillTypeSelection_KillTypeKillNewAndKillOldActionDescription
        End Select

        RaiseEvent ValueChanged(killType)
    End Sub

    Private Sub tkbActions_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles tkbActions.KeyDown

        Select Case e.KeyCode
            Case Keys.D1, Keys.NumPad1
                ' Setting Value fires tkbActions_ValueChanged only when the position actually
                ' changes. Other keys, such as the arrows, are left to the trackbar's default
                ' handling.
                tkbActions.Value = KillType.None
                Exit Sub
            Case Keys.D2, Keys.NumPad2
                tkbActions.Value = KillType.KillNew
                Exit Sub
            Case Keys.D3, Keys.NumPad3
                tkbActions.Value = KillType.KillNewAndCloseOld
                Exit Sub
            Case Keys.D4, Keys.NumPad4
                tkbActions.Value = KillType.KillNewAndKillOld
                Exit Sub
        End Select
    End Sub

End Class
