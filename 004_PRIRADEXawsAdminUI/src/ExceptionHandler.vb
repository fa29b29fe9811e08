' Closes the application when a DataSourceException arrives with a severity above Normal,
' optionally showing it in an error dialog first; any other exception, or Normal severity, returns
' with no effect.
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.UI.Forms
Public Class ExceptionHandler
    Public Shared Sub CheckExceptionSeverity(ex As Exception, Optional showErrorBeforeExit As Boolean = False)
        Dim dsEx As DataSourceException = TryCast(ex, DataSourceException)
        If (dsEx IsNot Nothing) Then
            If (dsEx.Severity > ExceptionHandling.ErrorSeverity.Normal) Then
                If (showErrorBeforeExit) Then
                    ErrorDialog.ShowError(ex)
                End If
                System.Windows.Forms.Application.Exit()
            End If
        End If
    End Sub
End Class
