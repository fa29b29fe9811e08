Imports System.ComponentModel

''' <summary>
''' Picks a duration as hours and minutes; DurationInMinutes is the whole of it.
''' </summary>
Public Class DurationPicker
    Inherits UserControl

    Public Event ValueChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Hours default to a range of 0 to 24, which matches the DefaultValue of MaxHours. WithEvents
    ''' lets Value_Changed handle this box.
    ''' </summary>
    Private WithEvents numHours As New NumericUpDown With {.Dock = DockStyle.Left, .Width = 70, .Maximum = 24}
    Private ReadOnly lblHours As New Label With {.Dock = DockStyle.Left, .Text = "h", .AutoSize = True}
    Private WithEvents numMinutes As New NumericUpDown With {.Dock = DockStyle.Left, .Width = 50, .Maximum = 59}
    Private ReadOnly lblMinutes As New Label With {.Dock = DockStyle.Left, .Text = "min", .AutoSize = True}

    Public Sub New()
        MyBase.New()
        ' Docked-left controls are laid out in reverse of the order they were added. Adding them
        ' back to front shows the hours box, "h", the minutes box and then "min" from left to
        ' right.
        Controls.Add(lblMinutes)
        Controls.Add(numMinutes)
        Controls.Add(lblHours)
        Controls.Add(numHours)
        ' Height is taken from the hours box, so the control is one row high.
        Height = numHours.PreferredHeight
    End Sub

    <DefaultValue(24)>
    Public Property MaxHours As Integer
        Get
            Return CInt(numHours.Maximum)
        End Get
        Set(value As Integer)
            numHours.Maximum = value
        End Set
    End Property

    Public Property Hours As Integer
        Get
            Return CInt(numHours.Value)
        End Get
        Set(value As Integer)
            ' NumericUpDown.Value throws outside Minimum..Maximum, so the value is clamped first.
            ' For example, 30 with MaxHours 24 becomes 24.
            numHours.Value = Math.Max(numHours.Minimum, Math.Min(numHours.Maximum, value))
        End Set
    End Property

    Public Property Minutes As Integer
        Get
            Return CInt(numMinutes.Value)
        End Get
        Set(value As Integer)
            numMinutes.Value = Math.Max(numMinutes.Minimum, Math.Min(numMinutes.Maximum, value))
        End Set
    End Property

    ''' <summary>
    ''' E.g. 90 gives 1 h 30 min.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DurationInMinutes As Integer
        Get
            ' For example, 2 h and 15 min give 135.
            Return Hours * 60 + Minutes
        End Get
        Set(value As Integer)
            ' Integer division and Mod split the total, and the Hours and Minutes setters clamp
            ' each part. For example, 1500 gives 25 h, which is clamped to 24 with MaxHours 24, so
            ' the value reads back as 1440. A value of -30 gives 0 h and -30 min, and the minutes
            ' are clamped to 0.
            Hours = value \ 60
            Minutes = value Mod 60
        End Set
    End Property

    ''' <summary>
    ''' Setting DurationInMinutes can change both boxes, so this can fire twice, once between the
    ''' hours change and the minutes change.
    ''' </summary>
    Private Sub Value_Changed(sender As Object, e As EventArgs) Handles numHours.ValueChanged, numMinutes.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub
End Class
