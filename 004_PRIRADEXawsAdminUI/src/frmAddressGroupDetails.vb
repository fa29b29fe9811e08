Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Read-only view of one address group of the network pool; the counterpart of frmAddressGroup.
''' </summary>
Public Class frmAddressGroupDetails

    ''' <summary>
    ''' Set before showing the form; Load reads it once.
    ''' </summary>
    Public Property AddressGroup As AddressGroup

    Private Sub frmAddressGroupDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.IpPackage)
        Me.txtDescription.ReadOnly = True
        Me.selNetwork.AllowNewItems = False
        Me.selNetwork.ShowMenu = False

        If Me.AddressGroup IsNot Nothing Then
            Me.Text = String.Format(My.Resources.frmIpGroup_Title_EditIpGroup, Me.AddressGroup.Name)
            Me.lblName.Text = Me.AddressGroup.Name
            Me.txtDescription.Text = Me.AddressGroup.Description
            Me.selNetwork.FillNetworkList(Me.AddressGroup.Addresses, Me.AddressGroup.Groups)
        End If

        Me.btnClose.Select()
    End Sub

    Private Sub frmAddressGroupDetails_Closing() Handles MyBase.Closing
        Me.selNetwork.CloseView()
    End Sub

End Class
