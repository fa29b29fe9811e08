Imports System.ComponentModel

Namespace Exceptions

#Region "CLASS XmlException"
  ''' <summary>
  ''' Failures of the XML data file; for FileLockedByAdminProcess the first info object is the List(Of UserInformation) of the lock file.
  ''' </summary>
  Public Class XmlException
    Inherits AdminException(Of XmlException.ExMsg)

    ''' <summary>
    ''' None of the four constructors has a default severity; every caller must choose one.
    ''' </summary>
    Public Sub New(message As XmlException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, Nothing, Nothing, innerException)
    End Sub

    ''' <summary>
    ''' For FileLockedByAdminProcess, the lock file's user list must be the first element of
    ''' infoObjects. This overload or the one taking both arrays has to be used for it.
    ''' </summary>
    Public Sub New(message As XmlException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, infoObjects As Object(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, Nothing, infoObjects, innerException)
    End Sub

    Public Sub New(message As XmlException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, messageParameters, Nothing, innerException)
    End Sub

    Public Sub New(message As XmlException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), infoObjects As Object(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, messageParameters, infoObjects, innerException)
    End Sub

    ''' <summary>
    ''' Numbering starts at 2 and skips 8 and 128, so the values 1, 8 and 128 have no member.
    ''' </summary>
    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      TransformationFailed = 2
      StylesheetMissing = 4
      FileNotFound = 16
      FileLockedByAdminProcess = 32
      FileLockedByUnknownProcess = 64
      FileSaveException = 256
      XmlLoadException = 512
    End Enum

    ''' <summary>
    ''' The enum value becomes the number, for example 32 for FileLockedByAdminProcess.
    ''' </summary>
    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

  End Class
#End Region

End Namespace
