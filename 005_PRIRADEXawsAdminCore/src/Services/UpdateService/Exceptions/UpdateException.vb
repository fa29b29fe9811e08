' Defines the admin exception raised by the update check, which currently has the single reason
' ProxyAuthenticationRequired. The four constructors differ only in whether message parameters,
' info objects or both reach the base constructor, with Nothing passed for the rest. Each
' constructor accepts an optional inner exception.
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling

Namespace Services.UpdateService.Exceptions
    Public Class UpdateException
        Inherits AdminException(Of UpdateException.ExMsg)

        ''' <summary>
        ''' UpdateServiceChannelProvider uses this overload, passing the original web failure as
        ''' innerException.
        ''' </summary>
        Public Sub New(message As ExMsg, sourceID As String, severity As ErrorSeverity, Optional innerException As Exception = Nothing)
            MyBase.New(message, sourceID, severity, Nothing, Nothing, innerException)
        End Sub

        Public Sub New(message As ExMsg, sourceID As String, severity As ErrorSeverity, infoObjects As Object(), Optional innerException As Exception = Nothing)
            MyBase.New(message, sourceID, severity, Nothing, infoObjects, innerException)
        End Sub

        Public Sub New(message As ExMsg, sourceID As String, severity As ErrorSeverity, messageParameters As String(), Optional innerException As Exception = Nothing)
            MyBase.New(message, sourceID, severity, messageParameters, Nothing, innerException)
        End Sub

        ''' <summary>
        ''' Needed when a message requires text parameters and extra info objects together.
        ''' </summary>
        Public Sub New(message As ExMsg, sourceID As String, severity As ErrorSeverity, messageParameters As String(), infoObjects As Object(), Optional innerException As Exception = Nothing)
            MyBase.New(message, sourceID, severity, messageParameters, infoObjects, innerException)
        End Sub

        ''' <summary>
        ''' Returns an MessageId as Integer.
        ''' 
        ''' <remarks><para>Each message id has to be unique within all sorts of Exceptions.</para></remarks>
        ''' </summary>
        Protected Overrides Function GetMessageID() As Integer
            Return _messageID
        End Function

        <Flags()>
        <EditorBrowsable(EditorBrowsableState.Advanced)>
        Public Enum ExMsg
            ProxyAuthenticationRequired = 1
        End Enum
    End Class
End Namespace
