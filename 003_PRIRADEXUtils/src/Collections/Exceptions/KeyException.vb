Imports System.Resources
Imports PRIRADEX.Utils.ExceptionHandling

Namespace Collections.Exceptions

   ''' <summary>
   ''' Raised by the named dictionaries for a missing or duplicate key. The message names the key
   ''' and the collection; the key itself is kept as the info object.
   ''' </summary>
   Public Class KeyException
      Inherits PRIRADEXException(Of KeyException.ExMsg)

      ''' <summary>
      ''' Single bits, because the message is built per bit.
      ''' </summary>
      Public Enum ExMsg As Integer
         KeyNotFound = 1
         KeyAlreadyExists = 2
      End Enum

      Public Sub New(ByVal messageID As ExMsg, ByVal sourceID As String, ByVal severity As ErrorSeverity, ByVal key As Object, ByVal messageParameters As String(), ByVal innerException As Exception)
         MyBase.New(messageID, sourceID, severity, messageParameters, New Object() {key}, innerException)
      End Sub

      Protected Overrides Function GetMessageID() As Integer
         Return _messageID
      End Function

      Protected Overrides Function GetResourceManager() As ResourceManager
         Return My.Resources.ResourceManager
      End Function

   End Class

End Namespace
