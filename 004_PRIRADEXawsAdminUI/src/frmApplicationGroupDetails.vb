' Displays an application group in a form: the caller sets ApplicationGroup before showing it, and
' Load copies its name, description and applications into the controls.
Imports PRIRADEX.aws.Admin.Core

Public Class frmApplicationGroupDetails

    Private _ApplicationGroup As ApplicationGroup
    Public Property ApplicationGroup() As ApplicationGroup
        Get
            Return Me._ApplicationGroup
        End Get
        Set(ByVal value As ApplicationGroup)
            Me._ApplicationGroup = value
        End Set
    End Property

    'Private sub Form Load 
    Private Sub frmAddressGroupDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.ApplicationPackage)

        ' With no group assigned, the fields stay empty and only the icon and focus are set.
        If Not _ApplicationGroup Is Nothing Then
            Me.lblName.Text = _ApplicationGroup.Name
            Me.txtDescription.Text = _ApplicationGroup.Description
            ApplicationSelection1.FillApplicationList(_ApplicationGroup.Applications, Nothing)
            ' Clears the grid selection so no application row appears highlighted after filling.
            Me.ApplicationSelection1.dgvApplication.ClearSelection()
        End If
        btnClose.Select()
    End Sub

    ''' <summary>
    ''' Closes the embedded selection control's view when the form closes.
    ''' </summary>
    Private Sub frmApplicationGroupDetails_Closing() Handles Me.Closing
        ApplicationSelection1.CloseView()
    End Sub

End Class
