''' <summary>
''' Asks for the proxy credentials that the update check needs.
''' </summary>
Public Class frmUpdateAuthentication
    Inherits Form

    ''' <summary>
    ''' The controls are built in code, not by a designer. The properties below read their text
    ''' after the dialog returns.
    ''' </summary>
    Private ReadOnly txtUsername As New TextBox With {.Dock = DockStyle.Top}
    Private ReadOnly txtPassword As New TextBox With {.Dock = DockStyle.Top, .UseSystemPasswordChar = True}

    Public ReadOnly Property Username As String
        Get
            Return txtUsername.Text
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property

    Public Sub New()
        Text = My.Resources.Common_ProductName
        ' This is a fixed-size dialog that cannot be maximized or minimized, centred on its owner.
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(320, 130)
        Padding = New Padding(10)
        Dim btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 35}
        ' RightToLeft flow puts Cancel at the right edge, with OK to its left.
        buttons.Controls.AddRange({btnCancel, btnOk})
        ' Top-docked controls are laid out in reverse order of adding. Adding them bottom-up
        ' yields, from the top: Username label, user box, Password label, password box. The button
        ' panel is docked at the bottom.
        Controls.Add(txtPassword)
        Controls.Add(New Label With {.Text = "Password", .Dock = DockStyle.Top})
        Controls.Add(txtUsername)
        Controls.Add(New Label With {.Text = "Username", .Dock = DockStyle.Top})
        Controls.Add(buttons)
        ' Enter presses OK and Esc presses Cancel. Each closes the dialog through its
        ' DialogResult.
        AcceptButton = btnOk
        CancelButton = btnCancel
    End Sub
End Class
