''' <summary>
''' A focusable user control that raises Executed when its refresh picture box is clicked or Enter
''' or Space is pressed, entering a loading state first. While loading, the picture is hidden and
''' keys are ignored, so the handler of Executed must call EndLoading to show the picture again and
''' allow another activation. Focus changes force a repaint so the focus rectangle appears only
''' while focused.
''' </summary>
<System.ComponentModel.DefaultEvent("Executed")>
Public Class AsyncRefreshButton

    Public Event Executed(sender As Object, e As EventArgs)
    Public ReadOnly Property IsLoading As Boolean
        Get
            Return _isLoading
        End Get
    End Property
    Private _isLoading As Boolean


    Public Sub New()
        InitializeComponent()
        SetStyle(ControlStyles.Selectable, True)
        TabStop = True ' Ensure the control can receive focus
    End Sub


    Public Sub StartLoading()
        pbxRefresh.Visible = False
        _isLoading = True
    End Sub
    Public Sub EndLoading()
        pbxRefresh.Visible = True
        _isLoading = False
    End Sub


    Private Sub RaiseExecutedEvent()
        If ExecutedEvent IsNot Nothing Then
            RaiseEvent Executed(Me, EventArgs.Empty)
        End If
    End Sub
    Private Sub PerformAction()
        StartLoading()
        RaiseExecutedEvent()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Handle Enter and Space key
        If keyData = Keys.Enter OrElse keyData = Keys.Space Then
            ' Enter and Space are consumed even while loading, so they never pass on to the parent
            ' form, for example to trigger its default button.
            If Not _isLoading Then PerformAction()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    Private Sub pbxRefresh_Click(sender As Object, e As EventArgs) Handles pbxRefresh.Click
        ' There is no loading check here, because the picture box is hidden while loading and a
        ' hidden control receives no clicks.
        PerformAction()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Focused Then
            ControlPaint.DrawFocusRectangle(e.Graphics, ClientRectangle)
        End If
    End Sub
    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate() ' Redraw to show focus rectangle
    End Sub
    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate() ' Redraw to remove focus rectangle
    End Sub
End Class
