Imports System.IO
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports Xunit

''' <summary>
''' Publishing a remark group through Publish.Provider as the program does. The data source and the
''' lists are process-wide singletons, so each program start runs in its own application domain.
''' </summary>
Public Class PublishTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "priradex-publish-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _domains As New List(Of AppDomain)

    Private Function StartProgram() As PublishSession
        Dim domain As AppDomain = AppDomain.CreateDomain("publish" & _domains.Count, Nothing, AppDomain.CurrentDomain.SetupInformation)
        _domains.Add(domain)
        Dim session = DirectCast(domain.CreateInstanceAndUnwrap(GetType(PublishSession).Assembly.FullName, GetType(PublishSession).FullName), PublishSession)
        session.Open(Path.Combine(_folder, "data"))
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
            Directory.Delete(_folder, True)
        Catch
        End Try
    End Sub

    <Theory>
    <InlineData(FileEndpoint.FilePublishMethod.DeleteCreate)>
    <InlineData(FileEndpoint.FilePublishMethod.Replace)>
    <InlineData(FileEndpoint.FilePublishMethod.MoveCreate)>
    Public Sub FileEndpoint_PublishesGroupAndReplacesThePreviousFile(method As FileEndpoint.FilePublishMethod)
        Dim target = Path.Combine(_folder, "share", "servicedesk.xml")
        Dim program = StartProgram()
        program.CreateFileGroup(target, method, {"Mail server maintenance", "Network outage"})

        program.Publish()
        Dim first = File.ReadAllText(target)
        Assert.Contains("Mail server maintenance", first)
        Assert.Contains("Network outage", first)
        Assert.True(program.AreRemarksPublished())

        program.RenameRemark("Network outage", "Printer outage")
        program.Publish()

        Dim second = File.ReadAllText(target)
        Assert.Contains("Mail server maintenance", second)
        Assert.Contains("Printer outage", second)
        Assert.DoesNotContain("Network outage", second)
        Dim leftOver = Directory.GetFiles(Path.GetDirectoryName(target)).Select(Function(f) Path.GetFileName(f)).Where(Function(f) f <> "servicedesk.xml").ToList()
        If method = FileEndpoint.FilePublishMethod.MoveCreate Then
            ' The previous file is kept once, renamed, until the next publication.
            Dim previous = Assert.Single(leftOver)
            Assert.EndsWith(".ibicu", previous)
            Assert.Contains("Network outage", File.ReadAllText(Path.Combine(Path.GetDirectoryName(target), previous)))
        Else
            Assert.Empty(leftOver)
        End If
    End Sub

    <Fact>
    Public Sub FtpEndpoint_UploadsGroupToTheServer()
        Using server As New FtpServer(Path.Combine(_folder, "ftp"))
            Dim program = StartProgram()
            program.CreateFtpGroup(server.Url & "pub/notices/servicedesk.xml", {"Mail server maintenance", "Network outage"})

            program.Publish()

            Dim uploaded = File.ReadAllText(Path.Combine(server.UploadFolder, "notices", "servicedesk.xml"))
            Assert.Contains("Mail server maintenance", uploaded)
            Assert.Contains("Network outage", uploaded)
            Assert.True(program.AreRemarksPublished())
        End Using
    End Sub

    <Fact>
    Public Sub WebDavEndpoint_UploadsGroupToTheServer()
        Using server As New WebDavServer(Path.Combine(_folder, "webdav"))
            Dim program = StartProgram()
            program.CreateWebDavGroup(server.Url & "notices/servicedesk.xml", {"Mail server maintenance", "Network outage"})

            program.Publish()

            Dim uploaded = File.ReadAllText(Path.Combine(server.Folder, "notices", "servicedesk.xml"))
            Assert.Contains("Mail server maintenance", uploaded)
            Assert.Contains("Network outage", uploaded)
            Assert.True(program.AreRemarksPublished())
        End Using
    End Sub

End Class

''' <summary>
''' One program start with a data source in a folder of its own and one remark group with a file
''' endpoint.
''' </summary>
Public Class PublishSession
    Inherits MarshalByRefObject

    Private _group As RemarkGroup
    Private _endpoint As PublishEndpoint

    Public Sub Open(folder As String)
        ApplicationSettings.TenantPath = folder
        Directory.CreateDirectory(folder)
        LicenceLoader.LoadDesktopClientsLicence()
        Dim opened = DataSource.GetDataSource(Provider.ProviderType.Xml).Open(True,
                                        New DataSource.UnavailableDataSourceDelegate(Sub(e) e.DataSource.Create()),
                                        New DataSource.LockedDataSourceDelegate(Sub(e) Throw New InvalidOperationException("locked")),
                                        New DataSource.CorruptDataSourceDelegate(Sub(e) Throw New InvalidOperationException("corrupt")),
                                        New DataSource.ObsoleteDataSourceDelegate(Sub(e) Throw New InvalidOperationException("obsolete")),
                                        New DataSource.InaccessibleDataSourceDelegate(Sub(e) Throw New InvalidOperationException("inaccessible")),
                                        Nothing)
        If Not opened Then Throw New InvalidOperationException("The data source did not open.")
    End Sub

    Public Sub CreateFileGroup(target As String, method As FileEndpoint.FilePublishMethod, reasons As String())
        Dim endpoint = FileEndpoint.CreateFileEndpoint(Guid.NewGuid())
        endpoint.Path = target
        endpoint.PublishMethod = method
        CreateGroup(endpoint, reasons)
    End Sub

    Public Sub CreateFtpGroup(target As String, reasons As String())
        Dim endpoint = FtpEndpoint.CreateFtpEndpoint(Guid.NewGuid())
        endpoint.Target = New Uri(target)
        CreateGroup(endpoint, reasons)
    End Sub

    Public Sub CreateWebDavGroup(target As String, reasons As String())
        Dim endpoint = WebDavEndpoint.CreateWebDavEndpoint(Guid.NewGuid())
        endpoint.Target = New Uri(target)
        CreateGroup(endpoint, reasons)
    End Sub

    Private Sub CreateGroup(endpoint As PublishEndpoint, reasons As String())
        _endpoint = endpoint
        _group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        _group.Name = "Service desk"
        _group.Endpoints.Add(_endpoint)
        RemarkGroups.List.Add(_group.ID, _group)
        RemarkGroups.List.Store()

        For Each reason In reasons
            Dim remark As Remark = Remark.CreateRemark(Guid.NewGuid(), _group)
            remark.Reason.Default = reason
            remark.Message.Default = "<Text>Please save your work.</Text>"
            remark.StartTime = Date.Now.AddHours(-1)
            remark.EndTime = Date.Now.AddHours(1)
            _group.Remarks.Add(remark)
        Next
        _group.Remarks.Store()
    End Sub

    Public Sub RenameRemark(oldReason As String, newReason As String)
        _group.Remarks.Values.Single(Function(r) r.Reason.Default = oldReason).Reason.Default = newReason
        _group.Remarks.Store()
    End Sub

    Public Sub Publish()
        PRIRADEX.aws.Admin.Core.Publish.Provider.GetProvider(_endpoint).PublishDefault(_group, _group.Remarks.ValidForPublication(_endpoint.ExpiredRemarkPublicationOffset))
    End Sub

    Public Function AreRemarksPublished() As Boolean
        Return _group.Remarks.Values.All(Function(r) r.IsRemarkPublishedOnce)
    End Function

End Class

''' <summary>
''' Debian's vsftpd on 127.0.0.1 with anonymous upload into pub/ of a root folder of its own.
''' </summary>
Public NotInheritable Class FtpServer
    Implements IDisposable

    Private ReadOnly _process As Process

    Public ReadOnly Property Url As String
    Public ReadOnly Property UploadFolder As String

    Public Sub New(root As String)
        Dim port = FreePort()
        UploadFolder = Path.Combine(root, "pub")
        Directory.CreateDirectory(UploadFolder)
        ' vsftpd refuses a writable root; uploads go to pub/, which the ftp user owns.
        Process.Start("chown", "ftp """ & UploadFolder & """").WaitForExit()
        Dim config = root & ".conf"
        Dim empty = Directory.CreateDirectory(root & "-empty").FullName
        File.WriteAllLines(config, {
            "listen=YES", "listen_ipv6=NO", "listen_address=127.0.0.1", "listen_port=" & port, "background=NO",
            "anonymous_enable=YES", "no_anon_password=YES", "local_enable=NO", "write_enable=YES",
            "anon_upload_enable=YES", "anon_mkdir_write_enable=YES", "anon_other_write_enable=YES", "anon_umask=022",
            "anon_root=" & root, "pasv_enable=YES", "pasv_address=127.0.0.1", "pasv_min_port=" & (port + 1),
            "pasv_max_port=" & (port + 20), "seccomp_sandbox=NO", "secure_chroot_dir=" & empty})
        _process = Process.Start(New ProcessStartInfo("/usr/sbin/vsftpd", config) With {.UseShellExecute = False})
        Url = "ftp://127.0.0.1:" & port & "/"
        ' Wait until the server accepts connections.
        For attempt = 1 To 50
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("vsftpd did not start.")
    End Sub

    Friend Shared Function FreePort() As Integer
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = DirectCast(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _process.HasExited Then _process.Kill()
        _process.WaitForExit()
    End Sub

End Class

''' <summary>
''' Debian's apache2 with mod_dav on 127.0.0.1, serving a folder of its own.
''' </summary>
Public NotInheritable Class WebDavServer
    Implements IDisposable

    Private ReadOnly _process As Process
    Private ReadOnly _config As String

    Public ReadOnly Property Url As String
    Public ReadOnly Property Folder As String

    Public Sub New(root As String)
        Dim port = FtpServer.FreePort()
        Folder = Path.Combine(root, "dav")
        Dim run = Path.Combine(root, "run")
        Directory.CreateDirectory(Folder)
        Directory.CreateDirectory(run)
        Process.Start("chown", "-R www-data:www-data """ & root & """").WaitForExit()
        Dim modules = "/usr/lib/apache2/modules/"
        _config = Path.Combine(root, "httpd.conf")
        File.WriteAllLines(_config, {
            "LoadModule mpm_event_module " & modules & "mod_mpm_event.so",
            "LoadModule authz_core_module " & modules & "mod_authz_core.so",
            "LoadModule dav_module " & modules & "mod_dav.so",
            "LoadModule dav_fs_module " & modules & "mod_dav_fs.so",
            "ServerName 127.0.0.1", "Listen 127.0.0.1:" & port, "User www-data", "Group www-data",
            "DefaultRuntimeDir " & run, "PidFile " & Path.Combine(run, "httpd.pid"), "ErrorLog " & Path.Combine(run, "error.log"),
            "DavLockDB " & Path.Combine(run, "DavLock"), "DocumentRoot " & Folder,
            "<Directory " & Folder & ">", "Dav On", "Require all granted", "</Directory>"})
        _process = Process.Start(New ProcessStartInfo("/usr/sbin/apache2", "-f """ & _config & """ -DFOREGROUND") With {.UseShellExecute = False})
        Url = "http://127.0.0.1:" & port & "/"
        For attempt = 1 To 50
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("apache2 did not start.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("/usr/sbin/apache2", "-f """ & _config & """ -k stop").WaitForExit()
        If Not _process.WaitForExit(10000) Then _process.Kill()
    End Sub

End Class
