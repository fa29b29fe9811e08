Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Read-only view of one attribute group; the counterpart of frmAttributeDetails for groups.
''' </summary>
Public Class frmAttributeGroupDetails

    ''' <summary>
    ''' Set before showing the form; Load reads it once.
    ''' </summary>
    Public Property AttributeGroup As AttributeGroup

    Private Sub frmAttributeGroupDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.txtDescription.ReadOnly = True
        Me.selAttribute.AllowNewItems = False
        Me.selAttribute.ShowMenu = False

        If Me.AttributeGroup IsNot Nothing Then
            Me.Text = Me.AttributeGroup.Name
            Me.lblName.Text = Me.AttributeGroup.Name
            Me.txtDescription.Text = Me.AttributeGroup.Description
            Me.selAttribute.FillList(Me.AttributeGroup.Attributes, Nothing)
        End If

        Me.btnClose.Select()
    End Sub

    Private Sub frmAttributeGroupDetails_Closing() Handles MyBase.Closing
        Me.selAttribute.CloseView()
    End Sub

End Class
