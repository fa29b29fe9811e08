Imports System.IO

''' <summary>
''' Program starts. The data source, its provider and the lists are process-wide singletons, so
''' every start runs in its own application domain with the data folder of this instance; the
''' domains of one process share the file locks as two programs would.
''' </summary>
Public Class ProgramDomains
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "priradex-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _domains As New List(Of AppDomain)
    ' Mono builds the default domain's proxy on the first CreateDomain calls, and two test classes
    ' that make it at once can fail with a NullReferenceException: domains are created one at a time.
    Private Shared ReadOnly CreateLock As New Object

    ''' <summary>
    ''' A session of type T in a new domain, opened on the data folder; appSettings go into the
    ''' domain's configuration file as the program's exe config holds them.
    ''' </summary>
    Public Function Start(Of T As ProgramSession)(Optional appSettings As Dictionary(Of String, String) = Nothing) As T
        Dim setup = AppDomain.CurrentDomain.SetupInformation
        If appSettings IsNot Nothing Then
            Directory.CreateDirectory(Folder)
            setup.ConfigurationFile = Path.Combine(Folder, "program" & _domains.Count & ".config")
            Call New XDocument(<configuration><appSettings>
                                                  <%= From setting In appSettings Select <add key=<%= setting.Key %> value=<%= setting.Value %>/> %>
                                              </appSettings></configuration>).Save(setup.ConfigurationFile)
        End If
        Dim domain As AppDomain
        SyncLock CreateLock
            domain = AppDomain.CreateDomain("program" & _domains.Count, Nothing, setup)
        End SyncLock
        _domains.Add(domain)
        Dim session = DirectCast(domain.CreateInstanceAndUnwrap(GetType(T).Assembly.FullName, GetType(T).FullName), T)
        session.Open(Folder)
        Return session
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each domain In _domains
            Try
                AppDomain.Unload(domain)
            Catch
            End Try
        Next
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class
