Imports System.ComponentModel

Namespace Exceptions

#Region "CLASS DataSourceException"
  ''' <summary>
  ''' Failures of the data source and its provider.
  ''' </summary>
  Public Class DataSourceException
    Inherits AdminException(Of DataSourceException.ExMsg)

    ''' <summary>
    ''' Message parameters are optional, so (message, id, severity, Nothing) takes this one.
    ''' </summary>
    Public Sub New(message As DataSourceException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional messageParameters As String() = Nothing, Optional innerException As Exception = Nothing)
      ' Info objects are always Nothing here. Passing an infoObjects array needs the next
      ' overload.
      MyBase.New(message, sourceID, severity, messageParameters, Nothing, innerException)
    End Sub

    ''' <summary>
    ''' Neither argument is optional here, so a caller passing info objects must also pass an inner
    ''' exception, even if that is Nothing.
    ''' </summary>
    Public Sub New(message As DataSourceException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, infoObjects As Object(), innerException As Exception)
      MyBase.New(message, sourceID, severity, Nothing, infoObjects, innerException)
    End Sub

    ''' <summary>
    ''' Without an explicit severity, data source failures default to Higher, one step above the
    ''' Normal default of ActiveDirectoryException.
    ''' </summary>
    Public Sub New(message As DataSourceException.ExMsg, sourceID As String, innerException As Exception)
      MyBase.New(message, sourceID, Utils.ExceptionHandling.ErrorSeverity.Higher, Nothing, Nothing, innerException)
    End Sub

    ''' <summary>
    ''' The eleven members run from 1 to 1024, doubling each time with no gaps.
    ''' </summary>
    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      NoProviderAvailable = 1
      InvalidProviderType = 2
      CreationFailed = 4
      DataItemChangedOutsideInstance = 8
      DataItemNotExisting = 16
      ExpiredExecutable = 32
      Unavailable = 64
      Locked = 128
      Corrupt = 256
      Obsolete = 512
      Inaccessible = 1024
    End Enum

    ''' <summary>
    ''' The enum value becomes the number, for example 128 for Locked or 1024 for Inaccessible.
    ''' </summary>
    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

  End Class
#End Region

End Namespace
