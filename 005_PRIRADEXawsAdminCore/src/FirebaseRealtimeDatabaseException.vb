' Wraps failures of Firebase Realtime Database HTTP calls in the admin exception framework. The
' constructor chosen sets the message kind: one is for an unexpected status code and one is for a
' caught exception. A Nothing response body becomes an empty message argument.
Imports System.Net

Public Class FirebaseRealtimeDatabaseException
    Inherits PRIRADEX.aws.Admin.Core.Exceptions.AdminException(Of ExMsg)


#Region " Subtypes "

    Public Enum ExMsg
        HttpExceptionOccurred = 0
        UnexpectedStatusCode = 1
    End Enum

#End Region

#Region " Methods "

#Region " Constructors "

    Public Sub New(sourceId As String, ByVal statusCode As HttpStatusCode, ByVal responseContent As String)

        ' The message arguments are the status name and then the body; e.g.
        ' HttpStatusCode.NotFound gives "NotFound".
        MyBase.New(ExMsg.UnexpectedStatusCode, sourceId, Utils.ExceptionHandling.ErrorSeverity.Normal, {statusCode.ToString, If(responseContent, String.Empty)}, Nothing, Nothing)

    End Sub

    Public Sub New(sourceId As String, ByVal ex As Exception, ByVal responseContent As String)

        ' The caught exception becomes the inner exception, and the body is the only message
        ' argument.
        MyBase.New(ExMsg.HttpExceptionOccurred, sourceId, Utils.ExceptionHandling.ErrorSeverity.Normal, {If(responseContent, String.Empty)}, Nothing, ex)

    End Sub

#End Region

    Protected Overrides Function GetMessageID() As Integer
        Return _messageID
    End Function

#End Region

End Class
