Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Read-only view of one address of the network pool; the counterpart of frmAddress.
''' </summary>
Public Class frmAddressDetails

    ''' <summary>
    ''' Set before showing the form; with Nothing, every label keeps its designer text.
    ''' </summary>
    Public Property Address As Address

    Private Sub frmAddressDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Ip)

        If Me.Address IsNot Nothing Then
            Me.Text = String.Format(My.Resources.frmIp_Title_EditIp, Me.Address.Name)
            Me.lblName.Text = If(String.IsNullOrEmpty(Me.Address.Name), "-", Me.Address.Name)
            Me.lblAddress.Text = If(Me.Address.Value Is Nothing, "-", Me.Address.Value.ToString)
            Me.txtDescription.Text = Me.Address.Description
        End If
        Me.txtDescription.ReadOnly = True

        Me.btnClose.Select()
    End Sub

End Class
