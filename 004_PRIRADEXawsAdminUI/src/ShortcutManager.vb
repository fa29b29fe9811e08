''' <summary>
''' Keeps shortcut actions keyed by ID, where Dictionary.Add makes a duplicate ID throw;
''' GetShortcuts returns the stored dictionary itself.
''' </summary>
Public Class ShortcutManager
  Private ReadOnly _shortcutList As New Dictionary(Of Integer, ShortcutAction)

  Public Sub New()
  End Sub

  Public Sub RegisterShortcut(ByVal shortcut As ShortcutAction)
    _shortcutList.Add(shortcut.ID, shortcut)
  End Sub
  Public Function GetShortcuts() As Dictionary(Of Integer, ShortcutAction)
    Return _shortcutList
  End Function
End Class
