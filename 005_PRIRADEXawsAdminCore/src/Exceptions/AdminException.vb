Imports System.Resources

Namespace Exceptions

  ''' <summary>
  ''' Base of every exception of the admin core; the message texts come from the
  ''' ExceptionMessages resources of this assembly (key Ex_[class full name]_[id]).
  ''' </summary>
  Public MustInherit Class AdminException
    Inherits Utils.ExceptionHandling.PRIRADEXException

    Private Shared ReadOnly _resourceManager As New ResourceManager("PRIRADEX.aws.Admin.Core.ExceptionMessages", GetType(AdminException).Assembly)

    Protected Sub New(sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), infoObjects As Object(), innerException As Exception)
      MyBase.New(sourceID, severity, messageParameters, infoObjects, innerException)
    End Sub

    Protected Overrides Function GetResourceManager() As ResourceManager
      Return _resourceManager
    End Function

  End Class


  ''' <summary>
  ''' Admin core exception with a type safe message ID (an enum).
  ''' </summary>
  Public MustInherit Class AdminException(Of T As Structure)
    Inherits AdminException

    Protected _messageID As T

    Protected Sub New(messageID As T, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), infoObjects As Object(), innerException As Exception)
      MyBase.New(sourceID, severity, messageParameters, infoObjects, innerException)
      _messageID = messageID
    End Sub

    Protected Sub New(messageID As T, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String())
      Me.New(messageID, sourceID, severity, messageParameters, Nothing, Nothing)
    End Sub

    Public ReadOnly Property MessageID() As T
      Get
        Return _messageID
      End Get
    End Property

    Protected Overrides Function GetEnumName(id As Integer) As String
      Return [Enum].GetName(GetType(T), id)
    End Function

  End Class

End Namespace
