' Shows a registry entry's name, description, full path and content text in read-only controls,
' filled on load only when RegistryEntry was assigned before the form is shown.
Imports PRIRADEX.aws.Admin.Core
Imports System.Drawing
Imports System.Windows.Forms

Public Class frmRegistryEntryDetails

    Public Property RegistryEntry As RegistryEntry

    Private Sub frmRegistryEntryDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Registry)
        ' Caps the width at its load-time value, so the form can grow no wider, while its height
        ' can grow up to the primary screen's height.
        Me.MaximumSize = New System.Drawing.Size(Me.Width, Screen.PrimaryScreen.Bounds.Height)

        If Me.RegistryEntry IsNot Nothing Then

            ' A null or empty name shows as a dash rather than a blank label.
            Me.lblName.Text = If(String.IsNullOrEmpty(Me.RegistryEntry.Name), "-", Me.RegistryEntry.Name)
            Me.txtDescription.Text = Me.RegistryEntry.Description
            Me.txtPath.Text = Me.RegistryEntry.FullPath
            Me.txtContent.Text = Me.RegistryEntry.GetContentString(False)

        End If

        ' Starts focus on Close rather than in a text box.
        Me.btnClose.Select()

    End Sub

End Class
