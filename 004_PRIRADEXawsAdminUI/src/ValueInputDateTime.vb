''' <summary>
''' A single-line date and time editor that wraps the inner control dtpValue. When IsGeneralizedTime
''' is set, it converts between the local time shown and UTC. It re-raises the inner control's
''' changes as its own ValueChanged event, so callers only watch this control.
''' </summary>
Public Class ValueInputDateTime
    Implements IValueInput(Of DateTime)

    ' ValueChanged
    Public Event ValueChanged(ByVal sender As Object, e As System.EventArgs) Implements IValueInput(Of DateTime).ValueChanged

    ' IsGeneralizedTime
    Public Property IsGeneralizedTime As Boolean = True


    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>   Gets or sets the value. </summary>
    ''' <value> The value. </value>
    ''' ----------------------------------------------------------------------------------------------------
    Public Property Value As DateTime Implements IValueInput(Of DateTime).Value
        Get
            If Me.DesignMode Then
                Return DateTime.Now
            End If
            ' With IsGeneralizedTime on, which is the default, the shown time is treated as local
            ' and returned as UTC, so in a UTC+2 zone a shown 12:00 reads back as 10:00.
            If IsGeneralizedTime Then
                Return dtpValue.Value.ToUniversalTime()
            End If
            Return dtpValue.Value
        End Get
        Set(ByVal Value As DateTime)
            ' This mirrors the getter: setting 10:00 UTC in a UTC+2 zone displays 12:00, and a
            ' value of Unspecified kind is treated as UTC.
            If IsGeneralizedTime Then
                dtpValue.Value = Value.ToLocalTime()
            Else
                dtpValue.Value = Value
            End If
        End Set
    End Property


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Dim Now = DateTime.Today
        ' DateTime.Today carries a midnight time, so the control starts at 00:00 of the current
        ' day.
        dtpValue.Value = New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, 0)
        dtpValue.ApplyFormat(False, True)

    End Sub


    Public Function CheckInput() As Boolean Implements IValueInput(Of DateTime).CheckInput
        Return True
    End Function


    Private Sub ValueInputString_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.Size = New System.Drawing.Size(Me.Size.Width, 22)
    End Sub

    Private Sub dtpValue_ValueChanged(sender As Object, e As EventArgs) Handles dtpValue.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The outer height follows the inner control's client height whenever that control resizes.
    ''' </summary>
    Private Sub dtpValue_SizeChanged(sender As Object, e As EventArgs) Handles dtpValue.SizeChanged
        Me.Size = New Drawing.Size(Me.Width, dtpValue.ClientSize.Height)
    End Sub

End Class
