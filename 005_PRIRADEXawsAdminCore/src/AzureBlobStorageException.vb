' Wraps an unexpected HTTP status from Azure Blob Storage in the admin exception hierarchy. The
' status name and response body are passed to the base class as message arguments, and they are
' also kept in fields so that Message can build a multi-line report.
Imports System.Net
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling
Imports Microsoft.VisualBasic

Public Class AzureBlobStorageException
    Inherits AdminException(Of AzureBlobStorageException.ExMsg)

    Private ReadOnly _statusCode As HttpStatusCode
    Private ReadOnly _responseContent As String

    Public Sub New(sourceId As String, statusCode As HttpStatusCode, responseContent As String)
        MyBase.New(ExMsg.UnexpectedStatusCode,
                   sourceId,
                   ErrorSeverity.Higher,
                   New String() {statusCode.ToString(), If(responseContent, String.Empty)})
        _statusCode = statusCode
        ' The raw body is kept here and may be Nothing; the base arguments above get an empty
        ' string instead, and Message prints the body only when it has non-whitespace text.
        _responseContent = responseContent
    End Sub

    Protected Overrides Function GetMessageID() As Integer
        Return _messageID
    End Function

    Public Overrides ReadOnly Property Message As String
        Get
            Dim sb As New StringBuilder()
            sb.AppendLine($"{MessageID} ({SourceID})")
            ' The status is shown as its number and then its name, e.g. 404 (NotFound).
            sb.AppendLine($"[Status Code]:{Environment.NewLine}{CInt(_statusCode)} ({_statusCode})")
            If Not String.IsNullOrWhiteSpace(_responseContent) Then
                sb.AppendLine($"{Environment.NewLine}[Response Content]:{Environment.NewLine}{_responseContent}")
            End If
            Return sb.ToString()
        End Get
    End Property

    Public Enum ExMsg
        UnexpectedStatusCode
    End Enum

End Class
