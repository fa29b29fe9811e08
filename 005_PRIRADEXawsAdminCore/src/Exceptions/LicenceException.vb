Imports System.ComponentModel

Namespace Exceptions

#Region "CLASS LicenceException"
  ''' <summary>
  ''' Licensing failures; the four constructors differ only in passing message parameters, info
  ''' objects or both to the base.
  ''' </summary>
  Public Class LicenceException
    Inherits AdminException(Of LicenceException.ExMsg)

    ''' <summary>
    ''' The base takes message, source, severity, message parameters, info objects and inner
    ''' exception in that order; this overload fills both middle slots with Nothing.
    ''' </summary>
    Public Sub New(message As LicenceException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, Nothing, Nothing, innerException)
    End Sub

    Public Sub New(message As LicenceException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, infoObjects As Object(), Optional innerException As Exception = Nothing)
      ' Forwards the info objects in the base's fifth argument and leaves the message parameters
      ' as Nothing.
      MyBase.New(message, sourceID, severity, Nothing, infoObjects, innerException)
    End Sub

    Public Sub New(message As LicenceException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), Optional innerException As Exception = Nothing)
      ' Message parameters fill the base's fourth argument, and info objects are left as Nothing.
      MyBase.New(message, sourceID, severity, messageParameters, Nothing, innerException)
    End Sub

    Public Sub New(message As LicenceException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), infoObjects As Object(), Optional innerException As Exception = Nothing)
      ' The full form: every other constructor here is this call with Nothing in the
      ' message-parameter slot, the info-object slot or both.
      MyBase.New(message, sourceID, severity, messageParameters, infoObjects, innerException)
    End Sub

    ''' <summary>
    ''' Because of Flags, callers may Or members together, and GetMessageID then returns the sum of
    ''' the bits, so VerificationFailure Or KeyFileMissing gives 72.
    ''' </summary>
    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      ''' <summary>
      ''' Values double from 1 up to 128, and GetMessageID returns that number; KeyFileMissing gives
      ''' 64.
      ''' </summary>
      NoLicenceAvailable = 1
      ReadingLicenceDataFailure = 2
      GatheringCertificateDataFailure = 4
      VerificationFailure = 8
      KeyFileVersionExpired = 16
      InvalidProductName = 32
      KeyFileMissing = 64
      KeyFileCustomerMismatch = 128
      LicenceExpired = 128
    End Enum

    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

  End Class
#End Region

End Namespace
