''' <summary>
''' A TextBox that also selects all its text with Ctrl+A (which the WinForms TextBox leaves to
''' single-line boxes only).
''' </summary>
Public Class EnhancedTextBox
    Inherits TextBox

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyData = (Keys.Control Or Keys.A) Then
            SelectAll()
            e.SuppressKeyPress = True
            e.Handled = True
            Return
        End If
        MyBase.OnKeyDown(e)
    End Sub
End Class
