' Reports an unexpected HTTP status from a WebDAV call, passing the status name and the response
' body, with Nothing turned into an empty string, as message arguments.
Imports System.Net

Public Class WebDavException
    Inherits PRIRADEX.aws.Admin.Core.Exceptions.AdminException(Of ExMsg)


#Region " Subtypes "

    Public Enum ExMsg
        UnexpectedStatusCode = 0
    End Enum

#End Region

#Region " Methods "

#Region " Constructors "

    Public Sub New(sourceId As String, ByVal statusCode As HttpStatusCode, ByVal responseContent As String)

        MyBase.New(ExMsg.UnexpectedStatusCode, sourceId, Utils.ExceptionHandling.ErrorSeverity.Normal, {statusCode.ToString, If(responseContent, String.Empty)}, Nothing, Nothing)

    End Sub

#End Region

    Protected Overrides Function GetMessageID() As Integer
        Return _messageID
    End Function

#End Region

End Class
