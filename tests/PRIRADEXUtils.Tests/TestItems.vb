Imports PRIRADEX.Utils.Persistency

''' <summary>
''' A persistable item as the programs derive them from ObjectBase: loaded items are marked
''' Loaded, edits go through MarkAsModified.
''' </summary>
Public Class TestItem
   Inherits ObjectBase

   Public Sub New(ByVal name As String, Optional ByVal loaded As Boolean = False)
      Me.Name = name
      If loaded Then MarkAsLoaded()
   End Sub

   Public Property Name As String
   Public Property Rank As Integer
   Public Property Parent As TestItem

   Public Sub Edit(ByVal newName As String)
      Name = newName
      MarkAsModified()
   End Sub
End Class
