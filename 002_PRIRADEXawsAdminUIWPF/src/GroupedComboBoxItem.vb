''' <summary>
''' Immutable entry for a grouped combo box, holding an id, a display caption, the wrapped object
''' and its group name.
''' </summary>
Public Class GroupedComboBoxItem
    ReadOnly Property Id As Guid
    ReadOnly Property Caption As String
    ReadOnly Property Item As Object
    ReadOnly Property GroupName As String

    Public Sub New(id As Guid, caption As String, item As Object, groupName As String)
        Me.Id = id
        Me.Caption = caption
        Me.Item = item
        Me.GroupName = groupName
    End Sub
End Class
