' Form that displays a category's caption and root-prefixed path once it loads.
Imports PRIRADEX.aws.Admin.Core

Public Class frmCategoryDetails

    Public Property Category As CategoryReference

    Private Sub frmCategoryDetails_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Without a Category, both labels keep their designer values.
        If Category IsNot Nothing Then
            lblName.Text = Category.Caption
            lblPath.Text = My.Resources.Categories_RootCategoryGroupName & Category.Path
        End If

    End Sub
End Class
