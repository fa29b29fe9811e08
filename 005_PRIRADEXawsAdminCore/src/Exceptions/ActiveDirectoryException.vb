Imports System.ComponentModel

Namespace Exceptions

#Region "CLASS ActiveDirectoryException"
  ''' <summary>
  ''' Search failures of the LDAP directory services (Active Directory, eDirectory).
  ''' </summary>
  Public Class ActiveDirectoryException
    Inherits AdminException(Of ActiveDirectoryException.ExMsg)

    ''' <summary>
    ''' Both message parameters and info objects go to the base as Nothing, so this overload carries
    ''' only the message id, the source, the severity and an optional inner exception.
    ''' </summary>
    Public Sub New(message As ActiveDirectoryException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, Nothing, Nothing, innerException)
    End Sub

    Public Sub New(message As ActiveDirectoryException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, infoObjects As Object(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, Nothing, infoObjects, innerException)
    End Sub

    ''' <summary>
    ''' A String() argument, or a bare Nothing in the fourth position, resolves to this overload
    ''' rather than the Object() one. String() widens to Object(), so Visual Basic picks this as the
    ''' more specific overload.
    ''' </summary>
    Public Sub New(message As ActiveDirectoryException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, messageParameters, Nothing, innerException)
    End Sub

    Public Sub New(message As ActiveDirectoryException.ExMsg, sourceID As String, severity As Utils.ExceptionHandling.ErrorSeverity, messageParameters As String(), infoObjects As Object(), Optional innerException As Exception = Nothing)
      MyBase.New(message, sourceID, severity, messageParameters, infoObjects, innerException)
    End Sub

    ''' <summary>
    ''' With only an inner exception given, severity is fixed to Normal. The matching
    ''' DataSourceException constructor uses Higher.
    ''' </summary>
    Public Sub New(message As ActiveDirectoryException.ExMsg, sourceID As String, innerException As Exception)
      MyBase.New(message, sourceID, Utils.ExceptionHandling.ErrorSeverity.Normal, Nothing, Nothing, innerException)
    End Sub

    ''' <summary>
    ''' Each member is a distinct power of two. A combined value such as 3 has no member name of its
    ''' own, so [Enum].GetName gives Nothing for it.
    ''' </summary>
    <Flags()>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Enum ExMsg
      InvalidSearchPattern = 1
      SearchFailed = 2
      ForestSearchFailed = 4
    End Enum

    ''' <summary>
    ''' Returns the enum value as a plain number, for example 4 for ForestSearchFailed.
    ''' </summary>
    Protected Overrides Function GetMessageID() As Integer
      Return CInt(_messageID)
    End Function

  End Class
#End Region

End Namespace
