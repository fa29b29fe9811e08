''' <summary>
''' Event data carrying the shortcut that was pressed.
''' </summary>
Public Class ShortcutPressedEventArgs
  Inherits EventArgs
  Public ReadOnly Property Shortcut As Shortcut

  Public Sub New(ByVal shortcut As Shortcut)
    _Shortcut = shortcut
  End Sub
End Class
