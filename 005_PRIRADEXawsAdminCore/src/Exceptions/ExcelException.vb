Imports System.ComponentModel

Namespace Exceptions

#Region "CLASS ExcelException"
  ''' <summary>
  ''' GetMessageID returns the enum's number, here 1 for ExcelNotInstalled.
  ''' </summary>
  Public Class ExcelException
    Inherits AdminException(Of ExcelException.ExMsg)

    Public Sub New(message As ExcelException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional innerException As Exception = Nothing)
      ' Passes Nothing in the base's message-parameter and info-object slots, so this exception
      ' carries only the message, source, severity and the optional inner exception.
      MyBase.New(message, sourceID, severity, Nothing, Nothing, innerException)
    End Sub

    ''' <summary>
    ''' Under Flags, members can be combined with Or, but with a single member the only non-zero ID
    ''' this enum can give is 1.
    ''' </summary>
    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      ExcelNotInstalled = 1
    End Enum

    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

  End Class
#End Region

End Namespace
