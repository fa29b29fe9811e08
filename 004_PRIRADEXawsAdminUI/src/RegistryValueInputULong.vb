Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Input field for a QWord value. It wraps a NumericUpDown limited to the full ULong range.
''' </summary>
Public Class RegistryValueInputULong
    Implements IRegistryValueInput(Of ULong)
#Region "Designer control"

#Region "Properties"

    Public Event ValueChanged(sender As Object, e As EventArgs) Implements IRegistryValueInput(Of ULong).ValueChanged

#End Region
#End Region

    Public Property Value As ULong Implements IRegistryValueInput(Of ULong).Value
        Get
            If DesignMode = True Then
                ' In design mode this returns 0.
                Return Nothing
            End If

            ' Decimal holds all of 0..18446744073709551615 exactly, so with the range set in New
            ' this conversion cannot overflow.
            Return Convert.ToUInt64(nudValue.Value)
        End Get
        Set
            nudValue.Value = Value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' NumericUpDown defaults to 0..100, so without this range any QWord above 100 could not be
        ' entered.
        nudValue.Minimum = ULong.MinValue
        nudValue.Maximum = ULong.MaxValue

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Function CheckInput() As Boolean Implements IRegistryValueInput(Of ULong).CheckInput
        Return True
    End Function

    ''' <summary>
    ''' Forces the size of the control to have 22 px height.
    ''' </summary>
    Private Sub ValueInputString_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        'Adjust the height to 22 px
        Me.Size = New Size(Me.Size.Width, 22)

    End Sub

    Private Sub nudValue_ValueChanged(sender As Object, e As EventArgs) Handles nudValue.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub
End Class
