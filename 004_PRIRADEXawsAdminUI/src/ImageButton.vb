''' <summary>
''' A flat button that shows only its image.
''' </summary>
Public Class ImageButton
    Inherits Button

    Public Sub New()
        MyBase.New()
        FlatStyle = FlatStyle.Flat
        FlatAppearance.BorderSize = 0
        FlatAppearance.MouseOverBackColor = SystemColors.ControlLight
        FlatAppearance.MouseDownBackColor = SystemColors.ControlDark
        BackColor = Color.Transparent
        Size = New Size(22, 22)
        Text = String.Empty
    End Sub
End Class
