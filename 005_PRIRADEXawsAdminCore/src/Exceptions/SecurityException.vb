' Security exception for XML signing, verification, encryption and decryption failures and for
' certificate or data problems. The constructor passes Nothing for severity, message parameters
' and info objects, and GetMessageID returns the flag value of the chosen ExMsg, e.g.
' DecryptXmlFailed gives 4.
Namespace Exceptions

#Region "CLASS SecurityException"
  ''' <summary>
  ''' Security related exceptions
  ''' </summary>
  ''' <remarks></remarks>
  Public Class SecurityException
    Inherits AdminException(Of SecurityException.ExMsg)

    Public Sub New(messageId As ExMsg, sourceId As String, Optional ex As Exception = Nothing)
      MyBase.New(messageId, sourceId, Nothing, Nothing, Nothing, ex)
    End Sub

    ''' <summary>
    ''' List of exception messages
    ''' </summary>
    ''' <remarks></remarks>
    <Flags()>
    Public Enum ExMsg
      InvalidSignature = 1
      VerifyXmlFailed = 2
      DecryptXmlFailed = 4
      EncryptXmlFailed = 8
      SignXmlFailed = 16
      UnexpectedData = 32
      UnexpectedSignatureAlgorithm = 64
      MissingCertificate = 128
    End Enum

    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function
  End Class
#End Region

End Namespace
