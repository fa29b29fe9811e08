''' <summary>
''' An Integer editor over nudValue, which holds Decimal. Each read narrows the value to Integer and
''' each write widens it, and the inner control's changes are re-raised as ValueChanged.
''' </summary>
Public Class ValueInputInteger
    Implements IValueInput(Of Integer)

    ' ValueChanged
    Public Event ValueChanged(ByVal sender As Object, e As System.EventArgs) Implements IValueInput(Of Integer).ValueChanged

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>   Gets or sets the value. </summary>
    ''' <value> The value. </value>
    ''' ----------------------------------------------------------------------------------------------------
    Public Property Value As Integer Implements IValueInput(Of Integer).Value
        Get
            If Me.DesignMode Then Return 0
            ' CType rounds any fraction to the nearest integer with ties going to even, so 2.5
            ' reads as 2 and 3.5 reads as 4.
            Return CType(nudValue.Value, Integer)
        End Get
        Set(ByVal Value As Integer)
            nudValue.Value = CType(Value, Decimal)
        End Set
    End Property


    Public Sub New()

        InitializeComponent()

        ' Limits equal to the Int32 range keep the narrowing in the getter from overflowing.
        nudValue.Minimum = New Decimal(-2147483648)
        nudValue.Maximum = New Decimal(2147483647)

    End Sub


    Public Function CheckInput() As Boolean Implements IValueInput(Of Integer).CheckInput
        Return True
    End Function

    Private Sub ValueInputString_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.Size = New System.Drawing.Size(Me.Size.Width, 22)
    End Sub

    ''' <summary>
    ''' The sender is replaced by this control, so handlers see the wrapper and not nudValue.
    ''' </summary>
    Private Sub nudValue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudValue.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

End Class
