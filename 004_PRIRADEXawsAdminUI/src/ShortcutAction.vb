''' <summary>
''' Ties a shortcut to the action run for it, using the shortcut's numeric value as the ID.
''' </summary>
Public Class ShortcutAction
  Public Property ID As Integer
  Public Property Shortcut As Shortcut = Shortcut.None
  Public Property CodeBehind As [Delegate]

  Public Sub New(ByVal shortcut As Shortcut, ByVal codeBehind As Action)
    ID = shortcut
    Me.CodeBehind = codeBehind
    Me.Shortcut = shortcut
  End Sub
End Class
