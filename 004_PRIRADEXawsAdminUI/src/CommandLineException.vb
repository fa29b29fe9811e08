' Defines the exception for failed command-line requests, built on the generic AdminException and
' keyed by its own ExMsg enum of message ids. Every instance is created with Normal severity, a
' source id and no further message arguments. When an inner exception is present, Message replaces
' the base text with the type name, the inner message and the source id.
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling
Imports PRIRADEX.Utils.Services

Public Class CommandLineException
    Inherits AdminException(Of CommandLineException.ExMsg)
    ' ######################################################################################################################
#Region "Variables"
    ''' <summary>
    ''' Flags with power-of-two values, so ids can be combined with Or; for example, MissingArgument
    ''' Or MissingIdentifiers gives 2 + 8 = 10.
    ''' </summary>
    <Flags()> _
    Public Enum ExMsg As Integer
        InvalidArgumentValue = 1
        MissingArgument = 2
        NoMessageGroupWithTheSpecifiedRemarkGroupIdFound = 4
        MissingIdentifiers = 8
        MultipleTemplatesSpecified = 16
        NoTemplateWithSpecifiedTemplateIdFound = 32
        CreatedMessageIsInvalid = 64
        NoMessagesWithSpecifiedIdentifiersFound = 128
        ResolvingMultipleMessagesInModeFullUi = 256
        TemplatesForMobileClientsNotSupported = 512
        MissingTemplate = 1024
        TemplateContainsNoDesktopMessage = 2048
        TemplateContainsNoMobileMessage = 4096
        MissingAdminPermission = 8192
    End Enum
#End Region

    ' ######################################################################################################################
#Region "Constructors"
    Public Sub New(messageId As ExMsg, sourceId As String, Optional innerException As Exception = Nothing)
        MyBase.New(messageId, sourceId, ErrorSeverity.Normal, Nothing, Nothing, innerException)
    End Sub
#End Region

    ' ######################################################################################################################
#Region "Methods"
    ''' <summary>
    ''' Reports the _messageID value inherited from the base class, which the constructor filled
    ''' through MyBase.New.
    ''' </summary>
    Protected Overrides Function GetMessageID() As Integer
        Return _messageID
    End Function
#End Region

    ' ######################################################################################################################
#Region "Properties"
    Public Overrides ReadOnly Property Message As String
        Get
            If (InnerException IsNot Nothing) Then
                ' Example: inner message "bad value" with source id "Parser" gives
                ' "CommandLineException: bad value [Parser]".
                Return String.Format("{0}: {1} [{2}]", Me.GetType.Name, InnerException.Message, SourceID)
            Else
                Return MyBase.Message
            End If
        End Get
    End Property
#End Region

End Class
