''' <summary>
''' Builds an option from a title, an image and an action, and records whether it shows in a context
''' menu and whether it is enabled; callers who omit enabled get True.
''' </summary>
Public Class CategoryOption
    Inherits OptionBase
    Public Sub New(title As String, image As System.Drawing.Image, showInContextMenu As Boolean, del As Action, Optional enabled As Boolean = True)
        MyBase.New(title, image, del, Nothing)
        Me.ShowInContextMenu = showInContextMenu
        Me.Enabled = enabled
    End Sub
End Class
