''' <summary>
''' A flat button that shows only its image. The designers initialise it as an
''' ISupportInitialize, which needs nothing here.
''' </summary>
Public Class ImageButton
    Inherits Button
    Implements System.ComponentModel.ISupportInitialize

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

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class
