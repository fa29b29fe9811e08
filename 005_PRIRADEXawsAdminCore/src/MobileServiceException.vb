' Reports failed mobile-service HTTP calls as admin exceptions tagged with an ExMsg reason. The
' constructors pass the status code text and the response content, with Nothing turned into an
' empty string, as message parameters. The transport-failure constructor keeps the original
' exception as inner. The Message override lets one reason show the server's own text.
Imports System.ComponentModel
Imports System.Net
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling

Public Class MobileServiceException
    Inherits AdminException(Of MobileServiceException.ExMsg)

    ''' <summary>
    ''' No explicit values are given, so Unknown is 0 and each later member counts up by one;
    ''' reordering the members changes their numbers.
    ''' </summary>
    Public Enum ExMsg
        Unknown
        HttpExceptionOccurred
        UnexpectedStatusCode
        ExpectedStatusCodeWithUnknownErrorMessage
        RegistrationWithDomainAndRegionExists
        UnconfirmedRegistrationExists
        RemarkgroupExists
        RemarkgroupNotFound
        RegistrationNotFound
        TokenInvalid
        TokenExpired
    End Enum

    Public Sub New(sourceId As String, statusCode As HttpStatusCode, responseContent As String)
        MyBase.New(ExMsg.UnexpectedStatusCode, sourceId, ErrorSeverity.Normal, {statusCode.ToString(), If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    Public Sub New(sourceId As String, statusCode As HttpStatusCode, responseContent As String, messageId As ExMsg)
        MyBase.New(messageId, sourceId, ErrorSeverity.Normal, {statusCode.ToString(), If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    Public Sub New(sourceId As String, ex As Exception, responseContent As String)
        MyBase.New(ExMsg.HttpExceptionOccurred, sourceId, ErrorSeverity.Normal, {If(responseContent, String.Empty)}, Nothing, ex)
    End Sub

    Protected Overrides Function GetMessageID() As Integer
        Return _messageID
    End Function

    Public Overrides ReadOnly Property Message() As String
        Get
            ' Only the four-argument constructor can set this id, and it always passes two
            ' parameters, so Last is the response content. For example, content "invalid" with
            ' source "X1" gives "MobileServiceException: invalid [X1]".
            If _messageID = ExMsg.ExpectedStatusCodeWithUnknownErrorMessage AndAlso Not String.IsNullOrWhiteSpace(MessageParameters.Last()) Then
                Return String.Format("{0}: {1} [{2}]", [GetType]().Name, MessageParameters.Last(), SourceID)
            Else
                Return MyBase.Message
            End If
        End Get
    End Property
End Class
