Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Input field for a DWord value. It wraps a NumericUpDown limited to the full UInteger range.
''' </summary>
Public Class RegistryValueInputUInteger
    Implements IRegistryValueInput(Of UInteger)
#Region "Designer control"

#Region "Properties"

    Public Event ValueChanged(sender As Object, e As EventArgs) Implements IRegistryValueInput(Of UInteger).ValueChanged

#End Region

#End Region

    Public Property Value As UInteger Implements IRegistryValueInput(Of UInteger).Value
        Get
            If DesignMode = True Then
                ' In design mode this returns 0.
                Return Nothing
            End If
            ' The range set in New keeps the decimal between 0 and 4294967295, so this conversion
            ' cannot overflow.
            Return Convert.ToUInt32(nudValue.Value)
        End Get
        Set
            nudValue.Value = Value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' NumericUpDown defaults to 0..100, so without this range any DWord above 100 could not be
        ' entered.
        nudValue.Minimum = UInteger.MinValue
        nudValue.Maximum = UInteger.MaxValue

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Function CheckInput() As Boolean Implements IRegistryValueInput(Of UInteger).CheckInput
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
