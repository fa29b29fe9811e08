''' <summary>
''' Wraps the inner control nudValue as a Decimal editor, passing Value straight through and
''' re-raising its change notifications as this control's ValueChanged event.
''' </summary>
Public Class ValueInputDecimal
    Implements IValueInput(Of Decimal)

    ' ValueChanged
    Public Event ValueChanged(ByVal sender As Object, e As System.EventArgs) Implements IValueInput(Of Decimal).ValueChanged

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>   Gets or sets the value. </summary>
    ''' <value> The value. </value>
    ''' ----------------------------------------------------------------------------------------------------
    Public Property Value As Decimal Implements IValueInput(Of Decimal).Value
        Get
            ' In the designer the getter gives 0 without reading the inner control.
            If Me.DesignMode Then Return CType(0, Decimal)
            Return nudValue.Value
        End Get
        Set(ByVal Value As Decimal)
            nudValue.Value = Value
        End Set
    End Property


    Public Sub New()

        InitializeComponent()

        ' Opening the limits to the full Decimal range means no Decimal the setter receives falls
        ' outside Minimum and Maximum.
        nudValue.Minimum = Decimal.MinValue
        nudValue.Maximum = Decimal.MaxValue

    End Sub


    ''' <summary>
    ''' Always reports the input as valid, so the range limits are the only check.
    ''' </summary>
    Public Function CheckInput() As Boolean Implements IValueInput(Of Decimal).CheckInput
        Return True
    End Function


    Private Sub ValueInputString_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.Size = New Drawing.Size(Me.Size.Width, 22)
    End Sub

    Private Sub nudValue_ValueChanged(sender As Object, e As EventArgs) Handles nudValue.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

End Class
