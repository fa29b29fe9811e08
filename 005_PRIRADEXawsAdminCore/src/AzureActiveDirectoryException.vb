' Wraps failed HTTP exchanges with Azure Active Directory in an admin exception whose message
' parameters carry the status code and the response body. The enum value each constructor picks
' becomes the message ID. The Message property uses the last parameter as readable text when the
' status code was expected but its error message is unknown.
Imports System.Net
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling

Public Class AzureActiveDirectoryException
    Inherits AdminException(Of ExMsg)

    Public Enum ExMsg
        HttpExceptionOccurred = 0
        UnexpectedStatusCode = 1
        ExpectedStatusCodeWithUnknownErrorMessage = 2
    End Enum

    Public Sub New(ByVal sourceId As String, ByVal statusCode As HttpStatusCode, ByVal responseContent As String)
        MyBase.New(ExMsg.UnexpectedStatusCode, sourceId, ErrorSeverity.Higher,
              New String() {statusCode.ToString(), If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    Public Sub New(ByVal sourceId As String, ByVal statusCode As HttpStatusCode, ByVal responseContent As String, ByVal messageId As ExMsg)
        MyBase.New(messageId, sourceId, ErrorSeverity.Higher, New String() {statusCode.ToString(), If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    Public Sub New(ByVal sourceId As String, ByVal ex As Exception, ByVal responseContent As String)
        MyBase.New(ExMsg.HttpExceptionOccurred, sourceId, ErrorSeverity.Higher, New String() {If(responseContent, String.Empty)}, Nothing, ex)
    End Sub

    Protected Overrides Function GetMessageID() As Integer
        Return CInt(_messageID)
    End Function

    Public Overrides ReadOnly Property Message As String
        Get
            ' MessageParameters.Last() is the response content in every constructor, and a Nothing
            ' body has become an empty string there. A blank body therefore falls back to the base
            ' message.
            If _messageID = ExMsg.ExpectedStatusCodeWithUnknownErrorMessage AndAlso Not String.IsNullOrWhiteSpace(MessageParameters.Last()) Then
                Return String.Format("{0}: {1} [{2}]", Me.GetType().Name, MessageParameters.Last(), SourceID)
            End If

            Return MyBase.Message
        End Get
    End Property
End Class
