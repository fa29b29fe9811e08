' Shows a registry group's name and description on load and fills the embedded selector with the
' group's entries, then has that selector close its view once the form starts closing.
Imports PRIRADEX.aws.Admin.Core
Imports System.Drawing
Imports System.Windows.Forms

Public Class frmRegistryGroupDetails

    Public Property RegistryGroup As RegistryGroup

    Private Sub frmRegistryEntryDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.RegistryPackage)

        If Me.RegistryGroup IsNot Nothing Then

            Me.lblName.Text = If(String.IsNullOrEmpty(Me.RegistryGroup.Name), "-", Me.RegistryGroup.Name)
            Me.txtDescription.Text = Me.RegistryGroup.Description

            Me.selRegistry.FillList(Me.RegistryGroup.RegistryEntries, Nothing)
            ' Clears the grid's selection so no entry appears picked when the dialog opens.
            Me.selRegistry.dgvRegistryEntries.ClearSelection()

        End If

        Me.btnClose.Select()

    End Sub

    ''' <summary>
    ''' Handles Closing, so the selector's view is closed before the form goes away.
    ''' </summary>
    Private Sub frmRegistryEntryDetails_Closing() Handles Me.Closing

        Me.selRegistry.CloseView()

    End Sub

End Class
