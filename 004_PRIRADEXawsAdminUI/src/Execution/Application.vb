Imports System.IO
Imports PRIRADEX.aws.Admin.Core

Namespace Execution
''' <summary>
''' Class to start and stop of an application instance.
''' </summary>
Public Class Application
    ''' <summary>
    ''' Restart the current application.
    ''' </summary>
    ''' <remarks>Starts a new application instance with the current application path and the initial command line arguments without the Process-ID of the current application process and wihtout the choosen language. The new instance terminates the current instance.</remarks>
    ''' <param name="ignoreLanguage">(Optional)</param>
    ''' <param name="enableAdminMode">(Optional)</param>
    Public Shared Sub Restart(Optional ignoreLanguage As Boolean = False, Optional enableAdminMode As Boolean = False)
        ' Starts from this process's own arguments, so anything not removed below is passed on to
        ' the new instance.
        Dim cmdArguments As New Core.Execution.CommandLineArguments(Environment.GetCommandLineArgs())

        'Delete Process-ID of application to be closed
        cmdArguments.DeleteEntry("pid")

        'Add Process-ID of current process so the new instance will initiate to close this process as soon as it is started
        cmdArguments.AddEntry("pid", Process.GetCurrentProcess.Id.ToString)

        'Delete start language to be used as language of the new instance
        If (ignoreLanguage) Then
            cmdArguments.DeleteEntry("language")
        End If

        'Reset the admin mode
        cmdArguments.DeleteEntry("admin")
        ' The flag was removed just above, so it is added at most once and only on request.
        If (enableAdminMode) Then
            cmdArguments.AddEntry("admin", String.Empty)
        End If

        'Reset the tenant argument
        cmdArguments.DeleteEntry("tenant")
        If (ApplicationSettings.MultiTenantMode) Then
            ' Only the last folder name is passed: a TenantPath ending in \Tenants\North gives
            ' "North".
            cmdArguments.AddEntry("tenant", New DirectoryInfo(ApplicationSettings.TenantPath).Name)
        End If

        'Start a new instance of the current application with the cleared command line arguments
        Process.Start(New ProcessStartInfo() With {.FileName = System.Windows.Forms.Application.ExecutablePath, .Arguments = cmdArguments.ToString})
        ' Exit is reached only after Start returns. If Start throws, this instance stays open.
        System.Windows.Forms.Application.[Exit]()
    End Sub
End Class
End Namespace
