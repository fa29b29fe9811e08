''' <summary>
''' List view that applies the platform theme to its native window when that window is created, and
''' selects all items on Ctrl+A before passing the key on to base handling.
''' </summary>
Public Class ListView
    Inherits System.Windows.Forms.ListView

#Region "Methods"
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = NativeMethods.WM_CREATE Then
            NativeMethods.SetWindowTheme(Me.Handle)
        End If

        MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.Control AndAlso e.KeyCode = Keys.A Then
            For Each item As ListViewItem In Me.Items
                item.Selected = True
            Next
        End If

        MyBase.OnKeyDown(e)
    End Sub
#End Region
End Class
