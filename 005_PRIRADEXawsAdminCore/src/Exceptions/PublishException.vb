Imports System.ComponentModel

Namespace Exceptions

#Region "CLASS PublishException"
  ''' <summary>
  ''' Publication failures; the four constructors differ only in passing message parameters, info
  ''' objects or both to the base.
  ''' </summary>
  Public Class PublishException
    Inherits AdminException(Of PublishException.ExMsg)

    Public Sub New(message As PublishException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional innerException As Exception = Nothing)
      ' Fills both the message-parameter and info-object slots of the base with Nothing, keeping
      ' only the optional inner exception.
      MyBase.New(message, sourceID, severity, Nothing, Nothing, innerException)
    End Sub

    Public Sub New(message As PublishException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, infoObjects As Object(), Optional innerException As Exception = Nothing)
      ' Info objects go to the base's fifth argument, while message parameters stay Nothing.
      MyBase.New(message, sourceID, severity, Nothing, infoObjects, innerException)
    End Sub

    Public Sub New(message As PublishException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), Optional innerException As Exception = Nothing)
      ' Message parameters go to the fourth argument, ahead of the info objects, which stay
      ' Nothing.
      MyBase.New(message, sourceID, severity, messageParameters, Nothing, innerException)
    End Sub

    Public Sub New(message As PublishException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), infoObjects As Object(), Optional innerException As Exception = Nothing)
      ' Every other constructor here reduces to this call with Nothing in one or both of the
      ' parameter and info-object slots.
      MyBase.New(message, sourceID, severity, messageParameters, infoObjects, innerException)
    End Sub

    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      ''' <summary>
      ''' Single-bit values, and GetMessageID returns the plain number: PublicationFailed gives 16,
      ''' and InvalidPublishPath Or PublicationFailed gives 24.
      ''' </summary>
      EncryptionFailed = 1
      InvalidSignature = 2
      RemarkFileCreationFailed = 4
      InvalidPublishPath = 8
      PublicationFailed = 16
      RemarkOutOfDemoPeriod = 32
      InvalidProviderType = 64
      NoProviderAvailable = 128
      ''' <summary>
      ''' DecryptionFailed and WebClientVersionOnTargetIsNewer lie above 255, so any combination
      ''' that includes either gives an ID of at least 256; for example, DecryptionFailed Or
      ''' EncryptionFailed gives 257.
      ''' </summary>
      DecryptionFailed = 256
      WebClientVersionOnTargetIsNewer = 512
    End Enum

    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

  End Class
#End Region

End Namespace
