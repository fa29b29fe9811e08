Imports System.ComponentModel

''' <summary>
''' A search text box. Enter raises Executed; with AllowInstantSearch every change does so after
''' a short pause; Escape clears the text and raises Cleared. An empty text raises Executed only
''' with AllowEmptySearch or when the box is a filter (clearing a filter shows everything again).
''' </summary>
<DefaultEvent("Executed")>
Public Class SearchBox
    Inherits TextBox

    Public Event Executed(sender As Object, e As EventArgs)
    Public Event Cleared(sender As Object, e As EventArgs)

    Private WithEvents _instantSearchTimer As New Timer With {.Interval = 300}

    <DefaultValue(False)>
    Public Property AllowEmptySearch As Boolean

    <DefaultValue(False)>
    Public Property AllowInstantSearch As Boolean

    ''' <summary>
    ''' A filter narrows a list that is already shown.
    ''' </summary>
    <DefaultValue(False)>
    Public Property IsFilter As Boolean

    Public Sub PerformSearch()
        _instantSearchTimer.Stop()
        If String.IsNullOrEmpty(Text) AndAlso Not AllowEmptySearch AndAlso Not IsFilter Then Return
        RaiseEvent Executed(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                PerformSearch()
                e.SuppressKeyPress = True
                e.Handled = True
                Return
            Case Keys.Escape
                If Text.Length > 0 Then
                    Clear()
                    e.SuppressKeyPress = True
                    e.Handled = True
                    Return
                End If
        End Select
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        If Text.Length = 0 Then
            _instantSearchTimer.Stop()
            RaiseEvent Cleared(Me, EventArgs.Empty)
            If IsFilter OrElse AllowEmptySearch Then RaiseEvent Executed(Me, EventArgs.Empty)
        ElseIf AllowInstantSearch Then
            _instantSearchTimer.Stop()
            _instantSearchTimer.Start()
        End If
    End Sub

    Private Sub _instantSearchTimer_Tick(sender As Object, e As EventArgs) Handles _instantSearchTimer.Tick
        PerformSearch()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then _instantSearchTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
