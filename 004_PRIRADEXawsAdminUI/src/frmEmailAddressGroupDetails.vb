' Shows an email address group read-only. The caller assigns EmailAddressGroup before showing the
' form, and on load its name, description and member addresses fill the form. The addresses go to
' the embedded selEmailAddress list, and closing the form calls CloseView on that list.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core

Public Class frmEmailAddressGroupDetails

#Region " Properties "

    ''' <summary>
    '''     Gets or sets the email address group to display
    ''' </summary>
    Public Property EmailAddressGroup() As EmailAddressGroup

#End Region


    Private Sub frmAddressGroupDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.IpPackage)

        If Me._EmailAddressGroup IsNot Nothing Then
            lblName.Text = _EmailAddressGroup.Name
            txtDescription.Text = _EmailAddressGroup.Description
            Me.selEmailAddress.FillList(_EmailAddressGroup.Addresses, Nothing)
            ' Clears any grid selection left after filling, so no address appears picked in this
            ' read-only view.
            selEmailAddress.dgvEmailAddress.ClearSelection()
        End If

        btnClose.Select()
    End Sub

    ''' <summary>
    ''' Visual Basic's relaxed delegate conversion lets this handler omit the Closing event's
    ''' parameters.
    ''' </summary>
    Private Sub frmAddressGroupDetails_Closing() Handles MyBase.Closing
        selEmailAddress.CloseView()
    End Sub

End Class
