' Argument errors for directory values such as GUID, SID and hex strings, raised with an explicit
' severity; each ExMsg member is a distinct power of two and GetMessageID hands its numeric value
' to the base, e.g. InvalidSIDString gives 2.
Imports System.ComponentModel

Namespace Exceptions

#Region "CLASS ActiveDirectoryArgumentException"
  Public Class ActiveDirectoryArgumentException
    Inherits AdminException(Of ActiveDirectoryArgumentException.ExMsg)

    Public Sub New(message As ActiveDirectoryArgumentException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, Nothing, Nothing, innerException)
    End Sub

    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      InvalidGUIDString = 1
      InvalidSIDString = 2
      InavlidHEXString = 4
      InvalidComparisonType = 8
    End Enum

    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

  End Class
#End Region

End Namespace
