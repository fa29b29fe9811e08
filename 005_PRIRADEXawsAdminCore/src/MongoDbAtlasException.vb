' Reports an unexpected HTTP status from a MongoDB Atlas call. It keeps the status and raw
' response body and builds its own multi-line Message: a header with message and source IDs, a
' status section, and a body section when there is a body.
Imports System.Net

Public Class MongoDbAtlasException
    Inherits PRIRADEX.aws.Admin.Core.Exceptions.AdminException(Of ExMsg)


#Region " Subtypes "

    Public Enum ExMsg
        UnexpectedStatusCode = 0
    End Enum

#End Region

#Region " Attributes "

    Private ReadOnly _statusCode As HttpStatusCode
    Private ReadOnly _responseContent As String

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Message As String
        Get
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine(String.Format("{0} ({1})", MessageID, SourceID))
            ' The status is shown as a number and a name; e.g. 404 appears as "404 (NotFound)" on
            ' the line after the label.
            sb.AppendLine(String.Format("[Status Code]:{0}{1} ({2})", Environment.NewLine, CInt(_statusCode), _statusCode))
            ' The body section is left out when the body is Nothing, empty or whitespace only.
            If Not String.IsNullOrWhiteSpace(_responseContent) Then
                sb.AppendLine(String.Format("{0}[Response Content]:{1}{2}", Environment.NewLine, Environment.NewLine, _responseContent))
            End If
            Return sb.ToString
        End Get
    End Property


#End Region

#Region " Methods "

#Region " Constructors "

    Public Sub New(sourceId As String, statusCode As HttpStatusCode, responseContent As String)
        MyBase.New(ExMsg.UnexpectedStatusCode, sourceId, Utils.ExceptionHandling.ErrorSeverity.Normal, {statusCode.ToString, If(responseContent, String.Empty)}, Nothing, Nothing)
        _statusCode = statusCode
        ' The raw body is kept as passed, possibly Nothing; only the base's message argument gets
        ' the empty-string substitute.
        _responseContent = responseContent
    End Sub

#End Region

    Protected Overrides Function GetMessageID() As Integer
        Return _messageID
    End Function

#End Region

End Class
