' Shows one email address read-only: when the form loads, the address assigned to EmailAddress
' beforehand fills the name, description, value, language and timezone fields, and focus goes to
' the Close button.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core


Public Class frmEmailAddressDetails

#Region " Properties "

    ''' <summary>
    '''     Gets or sets the selected email address
    ''' </summary>
    Public Property EmailAddress() As EmailAddress

#End Region


    Private Sub frmAddressDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Email)

        ' Reads the auto-property's backing field; if EmailAddress was never set before loading,
        ' every field keeps its designer text.
        If Me._EmailAddress IsNot Nothing Then
            lblName.Text = _EmailAddress.Name
            txtDescription.Text = _EmailAddress.Description
            lblAddress.Text = _EmailAddress.Value.ToString

            lblLanguage.Text = _EmailAddress.GetLanguageString()
            lblTimezone.Text = _EmailAddress.GetTimezoneString()
        End If

        btnClose.Select()

    End Sub

End Class
