''' <summary>
''' Presents a Double editor over nudValue, which stores Decimal. Every read and write converts
''' between the two types, and change notifications are re-raised as ValueChanged.
''' </summary>
Public Class ValueInputDouble
    Implements IValueInput(Of Double)

    ' ValueChanged
    Public Event ValueChanged(ByVal sender As Object, e As System.EventArgs) Implements IValueInput(Of Double).ValueChanged

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>   Gets or sets the value. </summary>
    ''' <value> The value. </value>
    ''' ----------------------------------------------------------------------------------------------------
    Public Property Value As Double Implements IValueInput(Of Double).Value
        Get
            If Me.DesignMode Then Return CType(0, Double)
            ' Converting Decimal to Double can lose digits beyond about 15 significant figures.
            Return CType(nudValue.Value, Double)
        End Get
        Set(ByVal Value As Double)
            ' Converting to Decimal throws OverflowException for NaN, infinities or magnitudes
            ' beyond the Decimal range of about 7.9e28. It also rounds to about 15 significant
            ' digits.
            nudValue.Value = CType(Value, Decimal)
        End Set
    End Property


    Public Sub New()

        InitializeComponent()

        nudValue.Minimum = Decimal.MinValue
        nudValue.Maximum = Decimal.MaxValue

    End Sub


    Public Function CheckInput() As Boolean Implements IValueInput(Of Double).CheckInput
        Return True
    End Function

    ''' <summary>
    ''' The height stays at 22 pixels on any resize, and only the width is kept.
    ''' </summary>
    Private Sub ValueInputString_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.Size = New System.Drawing.Size(Me.Size.Width, 22)
    End Sub

    Private Sub nudValue_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudValue.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

End Class
