Imports System.Drawing
Imports PRIRADEX.aws.Admin

Public Class GlobalOption
    Inherits OptionBase

    Public Sub New(title As String, image As Image, del As [Delegate])
        ' No sender is passed, so a global option never reacts to item changes.
        MyBase.New(title, image, del, Nothing)
    End Sub

End Class

Public Class ContentOption
    Inherits OptionBase

    Public Sub New(title As String, image As Image, showInContextMenu As Boolean, del As [Delegate], Optional sender As IChangeableOptions = Nothing, Optional enabled As Boolean = True)
        MyBase.New(title, image, del, sender)
        Me.ShowInContextMenu = showInContextMenu
        Me.Enabled = enabled
    End Sub

End Class

Public Class ItemOption
    Inherits OptionBase

    Public Sub New(title As String, image As Image, del As [Delegate], [enabled] As IChangeableOptions)
        MyBase.New(title, image, del, [enabled])
        ' Starts disabled until the sender reports an item change; without a sender it stays
        ' disabled.
        Me.Enabled = False
    End Sub

End Class
