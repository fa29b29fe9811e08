Imports System.ComponentModel

Namespace Exceptions

#Region "CLASS ExportException"
  Public Class ExportException
    Inherits AdminException(Of ExportException.ExMsg)

    ''' <summary>
    ''' Unlike the other exceptions here, the inner exception comes before the optional message
    ''' parameters.
    ''' </summary>
    Public Sub New(ByVal message As ExMsg, ByVal sourceId As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional ByVal innerException As Exception = Nothing, Optional ByVal messageParameters As String() = Nothing)
      ' The base expects message parameters before info objects, with the inner exception last, so
      ' the arguments are put back into that order here; info objects are always Nothing for this
      ' exception.
      MyBase.New(message, sourceId, severity, messageParameters, Nothing, innerException)
    End Sub

    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      ''' <summary>
      ''' Both members are single bits, so under Flags MailTemplateNotFound Or TeamsTemplateNotFound
      ''' gives 3, and GetMessageID returns that 3 unchanged.
      ''' </summary>
      MailTemplateNotFound = 1
      TeamsTemplateNotFound = 2
    End Enum

    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function
  End Class
#End Region

End Namespace
