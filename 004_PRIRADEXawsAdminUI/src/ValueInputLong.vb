''' <summary>
''' A Long editor over nudValue that converts Decimal to Long on read and back on write. It relays
''' the inner control's change notifications as ValueChanged.
''' </summary>
Public Class ValueInputLong
    Implements IValueInput(Of Long)

    ' ValueChanged
    Public Event ValueChanged(ByVal sender As Object, e As System.EventArgs) Implements IValueInput(Of Long).ValueChanged

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>   Gets or sets the value. </summary>
    ''' <value> The value. </value>
    ''' ----------------------------------------------------------------------------------------------------
    Public Property Value As Long Implements IValueInput(Of Long).Value
        Get
            If Me.DesignMode Then Return CType(0, Long)
            ' Decimal holds every Long exactly. A fractional value is rounded to the nearest whole
            ' number with ties going to even, so -1.5 reads as -2.
            Return CType(nudValue.Value, Long)
        End Get
        Set(ByVal value As Long)
            nudValue.Value = CType(value, Decimal)
        End Set
    End Property


    Public Sub New()

        InitializeComponent()

        ' The limits span the full Long range, which Decimal represents without loss, so the
        ' conversion in the getter cannot overflow.
        nudValue.Minimum = CType(Long.MinValue, Decimal)
        nudValue.Maximum = CType(Long.MaxValue, Decimal)

    End Sub

    Public Function CheckInput() As Boolean Implements IValueInput(Of Long).CheckInput
        Return True
    End Function

    ''' <summary>
    ''' Forces a fixed 22-pixel height on every resize.
    ''' </summary>
    Private Sub ValueInputString_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.Size = New System.Drawing.Size(Me.Size.Width, 22)
    End Sub

    Private Sub nudValue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudValue.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

End Class
