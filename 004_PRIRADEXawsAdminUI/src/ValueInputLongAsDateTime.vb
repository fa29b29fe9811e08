''' <summary>
''' Edits a Long timestamp in file-time form with three choices: a date picker, zero, or
''' Long.MaxValue for never. The Value getter converts from whichever radio button is checked, and
''' the setter picks the button from the number. Every change to the buttons or the picker raises
''' ValueChanged, and entering the picker selects the date option.
''' </summary>
Public Class ValueInputLongAsDateTime
    Implements IValueInput(Of Long)

    Public Sub New()
        Me.InitializeComponent()
        Dim n As Date = Date.Now
        ' Cutting milliseconds keeps the edited value at whole seconds.
        Me.dtpDate.Value = New Date(n.Year, n.Month, n.Day, n.Hour, n.Minute, n.Second, 0)  ' drop ms
        Me.dtpDate.ApplyFormat(False, True)
    End Sub

    Public Function CheckInput() As Boolean Implements IValueInput(Of Long).CheckInput
        ' Always accepts, since each radio state maps to a Long.
        Return True
    End Function

    Property Value As Long Implements IValueInput(Of Long).Value
        Get
            If rdbDate.Checked Then
                ' ToFileTime gives UTC ticks of 100 nanoseconds since 1601, reading the picker
                ' value as local time.
                Return dtpDate.Value.ToFileTime
            ElseIf rdbZero.Checked Then
                Return 0
            Else
                Return Long.MaxValue
            End If
        End Get
        Set(value As Long)
            If value = 0 Then
                rdbZero.Checked = True
            ElseIf value = Long.MaxValue Then
                rdbNever.Checked = True
            Else
                ' The date option is checked first, so if FromFileTime or the picker rejects the
                ' value, the picker falls back to today with the date option still selected.
                Try
                    rdbDate.Checked = True
                    dtpDate.Value = Date.FromFileTime(value)
                Catch ex As Exception
                    dtpDate.Value = Date.Today
                End Try
            End If
        End Set
    End Property

    Public Event ValueChanged As IValueInput(Of Long).ValueChangedEventHandler Implements IValueInput(Of Long).ValueChanged

    Private Sub rdbDate_CheckedChanged(sender As Object, e As EventArgs) Handles rdbDate.CheckedChanged
        If Me.rdbDate.Checked Then
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub radiobuttons_CheckedChanged(sender As Object, e As EventArgs) Handles rdbZero.CheckedChanged, rdbNever.CheckedChanged
        ' Only the button that becomes checked raises the event, so one switch between options
        ' gives one notification, not two.
        If DirectCast(sender, RadioButton).Checked Then
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub dtpDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpDate.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub dtpDate_Enter(sender As Object, e As EventArgs) Handles dtpDate.Enter
        Me.rdbDate.Checked = True
    End Sub
End Class
