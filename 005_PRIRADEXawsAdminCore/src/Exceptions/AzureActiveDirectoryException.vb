' Two exception types for Azure Active Directory failures, both built on AdminException with an
' ExMsg flags enum whose value GetMessageID passes on as an integer. The argument exception keeps
' the HTTP status code and response body of a request and renders them in its own Message. The
' general exception turns status codes and response bodies into message parameters and, for one
' message ID, shows the response text as its message.
Imports System.ComponentModel
Imports System.Net

Namespace Exceptions
  Public Class AzureActiveDirectoryArgumentException
    Inherits AdminException(Of AzureActiveDirectoryArgumentException.ExMsg)

    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      UnsupportedSearchRequest = 0
    End Enum

    Private ReadOnly _statusCode As HttpStatusCode
    Private ReadOnly _responseContent As String


    Public Sub New(sourceId As String, statusCode As HttpStatusCode, responseContent As String, messageId As ExMsg)
      ' Severity, message parameters and info objects are all passed as Nothing; the status and
      ' body live only in the two fields below.
      MyBase.New(messageId, sourceId, Nothing, Nothing, Nothing, Nothing)
      _statusCode = statusCode
      _responseContent = responseContent
    End Sub

    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

    Public Overrides ReadOnly Property Message As String
      Get
        ' With a response body the text is a blank line, the message ID and source ID, the status
        ' name, then the body; without one only the status block remains, e.g. "[Status Code]:"
        ' followed by NotFound for a 404.
        Dim result As New Text.StringBuilder

        If Not String.IsNullOrEmpty(_responseContent) Then
          result.AppendLine($"{Environment.NewLine}{MessageID} [{SourceID}]")
        End If

        result.AppendLine($"[Status Code]:{Environment.NewLine}{_statusCode}{Environment.NewLine}")

        If Not String.IsNullOrEmpty(_responseContent) Then
          result.AppendLine($"[Response Content]:{Environment.NewLine}{_responseContent}{Environment.NewLine}")
        End If

        Return result.ToString()
      End Get
    End Property
  End Class


  ''' <summary>
  ''' Search and Microsoft Graph request failures; the four message constructors differ only in
  ''' passing message parameters, info objects or both, the HTTP constructors take the status code
  ''' and response body of a failed request.
  ''' </summary>
  Public Class AzureActiveDirectoryException
    Inherits AdminException(Of AzureActiveDirectoryException.ExMsg)

    Public Sub New(message As ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, Nothing, Nothing, innerException)
    End Sub

    Public Sub New(message As ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, infoObjects As Object(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, Nothing, infoObjects, innerException)
    End Sub

    Public Sub New(message As ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, messageParameters, Nothing, innerException)
    End Sub

    Public Sub New(message As ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), infoObjects As Object(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, messageParameters, infoObjects, innerException)
    End Sub

    ''' <summary>
    ''' For an unexpected status: the parameters are the status name and the response body, with
    ''' Nothing turned into an empty string so both slots are always filled.
    ''' </summary>
    Public Sub New(sourceId As String, statusCode As HttpStatusCode, responseContent As String, Optional messageId As ExMsg = ExMsg.UnexpectedStatusCode)
      ' Severity is fixed at Higher; a caller may pass ExpectedStatusCodeWithUnknownErrorMessage
      ' instead, whose Message then shows the body, which is the last parameter.
      MyBase.New(messageId, sourceId, Utils.ExceptionHandling.ErrorSeverity.Higher, New String() {statusCode.ToString(), If(responseContent, String.Empty)}, Nothing, Nothing)
    End Sub

    Public Sub New(sourceId As String, ex As Exception, responseContent As String)
      ' The response body is the only message parameter here, and the caught exception becomes the
      ' inner exception.
      MyBase.New(ExMsg.HttpExceptionOccurred, sourceId, Utils.ExceptionHandling.ErrorSeverity.Higher, New String() {If(responseContent, String.Empty)}, Nothing, ex)
    End Sub

    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      Unknown = 0
      InvalidSearchPattern = 1
      SearchFailed = 2
      HttpExceptionOccurred = 4
      UnexpectedStatusCode = 8
      ExpectedStatusCodeWithUnknownErrorMessage = 16
    End Enum

    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

    Public Overrides ReadOnly Property Message As String
      Get
        ' Applies only to ExpectedStatusCodeWithUnknownErrorMessage with a non-blank last
        ' parameter: parameters {"BadRequest", "quota exceeded"} with source "src1" give
        ' "AzureActiveDirectoryException: quota exceeded [src1]"; otherwise the base message is
        ' used.
        If _messageID = ExMsg.ExpectedStatusCodeWithUnknownErrorMessage AndAlso MessageParameters IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MessageParameters.Last()) Then
          Return String.Format("{0}: {1} [{2}]", Me.GetType().Name, MessageParameters.Last(), SourceID)
        End If

        Return MyBase.Message
      End Get
    End Property

  End Class

End Namespace
