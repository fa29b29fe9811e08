' Wraps failed count-service HTTP calls in an admin exception whose message type separates
' transport failures, unexpected status codes and an unavailable service. The constructors pass
' the status code text and the response content as message parameters, with Nothing content turned
' into an empty string. Only the transport-failure constructor keeps the caught exception as its
' inner exception.
Imports System.Net
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling

Public Class CountServiceException
    Inherits AdminException(Of CountServiceException.ExMsg)

    <Flags>
    Public Enum ExMsg
        HttpExceptionOccurred = 1
        UnexpectedStatusCode = 2
        ServiceUnavailable = 3
    End Enum

    Public Sub New(sourceId As String, statusCode As HttpStatusCode, responseContent As String)
        MyBase.New(ExMsg.UnexpectedStatusCode, sourceId, ErrorSeverity.Normal, {statusCode.ToString(), If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    Public Sub New(sourceId As String, ex As Exception, responseContent As String)
        MyBase.New(ExMsg.HttpExceptionOccurred, sourceId, ErrorSeverity.Normal, {If(responseContent, String.Empty)}, Nothing, ex)
    End Sub

    Public Sub New(messageType As ExMsg, sourceId As String, statusCode As HttpStatusCode, responseContent As String)
        ' Builds the ServiceUnavailable variant, which CountService.CheckResponse raises for HTTP
        ' 503.
        MyBase.New(ExMsg.ServiceUnavailable, sourceId, ErrorSeverity.Normal, {statusCode.ToString(), If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns an MessageId as Integer.
    ''' 
    ''' <remarks><para>Each message id has to be unique within all sorts of Exceptions.</para></remarks>
    ''' </summary>
    Protected Overrides Function GetMessageID() As Integer
        Return _messageID
    End Function
End Class
