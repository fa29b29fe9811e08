' Raised when a Teams webhook call returns a status that is not accepted. It passes the caller's
' error ID as the source, Higher severity, and the status code and response body as message
' arguments, with a null body passed as an empty string.
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling
Imports System.Net

Public Class MicrosoftTeamsException
	Inherits AdminException(Of MicrosoftTeamsException.ExMsg)

    Public Sub New(sourceId As String, statusCode As HttpStatusCode, responseContent As String)
        MyBase.New(ExMsg.UnexpectedStatusCode, sourceId, ErrorSeverity.Higher, New String() {statusCode.ToString, If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    Protected Overrides Function GetMessageID() As Integer
        Return CInt(_messageID)
    End Function

    <Flags()> Public Enum ExMsg
        UnexpectedStatusCode = 0
    End Enum
End Class
