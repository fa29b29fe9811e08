' Wraps failures of the reading-confirmation HTTP call in an AdminException at the highest
' severity, keyed by an ExMsg value. The message data holds either the status code and response
' body, or the body alone with the cause attached.
Imports System.Net
Imports PRIRADEX.Utils.ExceptionHandling

Public Class RemarkReadingConfirmationServiceException
    Inherits aws.Admin.Core.Exceptions.AdminException(Of RemarkReadingConfirmationServiceException.ExMsg)

    Public Sub New(ByVal sourceId As String, ByVal statusCode As HttpStatusCode, responseContent As String)
        ' A null body becomes an empty string, so the message arguments are always two strings:
        ' the status name, then the body.
        MyBase.New(ExMsg.UnexpectedStatusCode, sourceId, ErrorSeverity.Highest, New String() {statusCode.ToString(), If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    Public Sub New(ByVal sourceId As String, ByVal ex As Exception, responseContent As String)
        MyBase.New(ExMsg.HttpExceptionOccurred, sourceId, ErrorSeverity.Highest, New String() {If(responseContent, String.Empty)}, Nothing, ex)
    End Sub

    <Flags()> _
    Public Enum ExMsg
        HttpExceptionOccurred = 1
        UnexpectedStatusCode = 2
    End Enum

    ''' <summary>
    ''' Exposes the stored ExMsg value as the integer message ID.
    ''' </summary>
    Protected Overrides Function GetMessageID() As Integer
        Return CInt(_messageID)
    End Function

End Class
