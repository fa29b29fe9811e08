''' <summary>
''' A Boolean editor built on a combo box holding True and False, starting at True. It raises
''' ValueChanged on every selection change, including changes made through the Value setter.
''' </summary>
Public Class ValueInputBoolean
    Implements IValueInput(Of Boolean)

    Public Event ValueChanged As IValueInput(Of Boolean).ValueChangedEventHandler Implements IValueInput(Of Boolean).ValueChanged

    Public Property Value As Boolean Implements IValueInput(Of Boolean).Value
        Get
            If DesignMode Then Return True
            ' SelectedItem is an Object converted implicitly to Boolean. In the designer, True is
            ' returned without reading the combo.
            Return cmbValue.SelectedItem
        End Get
        Set(value As Boolean)
            cmbValue.SelectedItem = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()

        'Add options
        cmbValue.Items.Add(True)
        cmbValue.Items.Add(False)
        cmbValue.SelectedIndex = 0
    End Sub

    Public Function CheckInput() As Boolean Implements IValueInput(Of Boolean).CheckInput
        Return True
    End Function


    Private Sub ValueInputString_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' The height is reset to 22 on every resize, so only the width can change.
        Size = New Size(Size.Width, 22)
    End Sub

    Private Sub cmbValue_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbValue.SelectedIndexChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub
End Class
