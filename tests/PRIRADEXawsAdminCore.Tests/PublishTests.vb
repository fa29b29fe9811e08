Imports System.IO
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' Publishing a remark group through Publish.Provider as the program does. The data source and the
''' lists are process-wide singletons, so each program start runs in its own application domain.
''' </summary>
Public Class PublishTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own ProgramDomains, so its data folder and domains are not shared. xUnit
    ''' calls Dispose after the test, which unloads the domains and deletes the folder with
    ''' everything published into it.
    ''' </summary>
    Private ReadOnly _program As New ProgramDomains

    Public Sub Dispose() Implements IDisposable.Dispose
        _program.Dispose()
    End Sub

    <Theory>
    <InlineData(FileEndpoint.FilePublishMethod.DeleteCreate)>
    <InlineData(FileEndpoint.FilePublishMethod.Replace)>
    <InlineData(FileEndpoint.FilePublishMethod.MoveCreate)>
    Public Sub FileEndpoint_PublishesGroupAndReplacesThePreviousFile(method As FileEndpoint.FilePublishMethod)
        ' The share folder is not created here, so the first publication has to create it.
        Dim target = Path.Combine(_program.Folder, "share", "servicedesk.xml")
        ' The session is created in a new application domain opened on the data folder; the test
        ' itself reads the published files directly.
        Dim program = _program.Start(Of PublishSession)()
        program.CreateFileGroup(target, method, {"Mail server maintenance", "Network outage"})

        ' After the first publication, both reasons must be in the file and every remark must be
        ' marked as published at least once.
        program.Publish()
        Dim first = File.ReadAllText(target)
        Assert.Contains("Mail server maintenance", first)
        Assert.Contains("Network outage", first)
        Assert.True(program.AreRemarksPublished())

        ' A changed reason and a second publication show that the file is replaced, not appended
        ' to.
        program.RenameRemark("Network outage", "Printer outage")
        program.Publish()

        Dim second = File.ReadAllText(target)
        Assert.Contains("Mail server maintenance", second)
        Assert.Contains("Printer outage", second)
        Assert.DoesNotContain("Network outage", second)
        ' Lists every other file in the target folder, so any temporary or earlier file left
        ' behind by a method shows up.
        Dim leftOver = Directory.GetFiles(Path.GetDirectoryName(target)).Select(Function(f) Path.GetFileName(f)).Where(Function(f) f <> "servicedesk.xml").ToList()
        If method = FileEndpoint.FilePublishMethod.MoveCreate Then
            ' The previous file is kept once, renamed, until the next publication.
            Dim previous = Assert.Single(leftOver)
            ' For MoveCreate, the kept file carries the first publication, with the old reason in
            ' it.
            Assert.EndsWith(".ibicu", previous)
            Assert.Contains("Network outage", File.ReadAllText(Path.Combine(Path.GetDirectoryName(target), previous)))
        Else
            ' DeleteCreate and Replace must leave only the target file.
            Assert.Empty(leftOver)
        End If
    End Sub

    <Fact>
    Public Sub FtpEndpoint_UploadsGroupToTheServer()
        ' vsftpd serves this folder as its anonymous root. The URL path
        ' pub/notices/servicedesk.xml lands in UploadFolder/notices, a folder the upload itself
        ' has to create.
        Using server As New FtpServer(Path.Combine(_program.Folder, "ftp"))
            Dim program = _program.Start(Of PublishSession)()
            program.CreateFtpGroup(server.Url & "pub/notices/servicedesk.xml", {"Mail server maintenance", "Network outage"})

            program.Publish()

            Dim uploaded = File.ReadAllText(Path.Combine(server.UploadFolder, "notices", "servicedesk.xml"))
            Assert.Contains("Mail server maintenance", uploaded)
            Assert.Contains("Network outage", uploaded)
            Assert.True(program.AreRemarksPublished())
        End Using
    End Sub

    <Fact>
    Public Sub FtpEndpoint_WithPassiveOff_UploadsOverAnActiveConnection()
        ' With passive:=False the server's config sets pasv_enable=NO, so the upload only works if
        ' the endpoint, also set not to use passive mode, opens an active data connection.
        Using server As New FtpServer(Path.Combine(_program.Folder, "ftp"), passive:=False)
            Dim program = _program.Start(Of PublishSession)()
            program.CreateFtpGroup(server.Url & "pub/servicedesk.xml", {"Mail server maintenance"}, usePassive:=False)

            program.Publish()

            Assert.Contains("Mail server maintenance", File.ReadAllText(Path.Combine(server.UploadFolder, "servicedesk.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub WebDavEndpoint_UploadsGroupToTheServer()
        ' The server's URL maps to its dav folder, so notices/servicedesk.xml ends up under
        ' Folder/notices, which the upload has to create.
        Using server As New WebDavServer(Path.Combine(_program.Folder, "webdav"))
            Dim program = _program.Start(Of PublishSession)()
            program.CreateWebDavGroup(server.Url & "notices/servicedesk.xml", {"Mail server maintenance", "Network outage"})

            program.Publish()

            Dim uploaded = File.ReadAllText(Path.Combine(server.Folder, "notices", "servicedesk.xml"))
            Assert.Contains("Mail server maintenance", uploaded)
            Assert.Contains("Network outage", uploaded)
            Assert.True(program.AreRemarksPublished())
        End Using
    End Sub

    <Fact>
    Public Sub FileEndpoint_WebOutput_WritesWebClientAndRemarksScript()
        Dim folder = Path.Combine(_program.Folder, "web")
        Dim program = _program.Start(Of PublishSession)()
        ' The target is the remarks script; the web client's index.html and its folder are written
        ' beside it.
        program.CreateWebFileGroup(Path.Combine(folder, "servicedesk.js"), {"Mail server maintenance", "Network outage"})

        program.Publish()

        Dim index = File.ReadAllText(Path.Combine(folder, "index.html"))
        ' index.html loads the script by the endpoint's file name, with a query string after it.
        Assert.Contains("src=""servicedesk.js?", index)
        Assert.Contains("<meta name=""priradex-aws-webclient-version""", index)
        Assert.True(File.Exists(Path.Combine(folder, "PRIRADEX.aws.WebClient", "webclient.js")))
        ' The script runs as the web client loads it and hands over the group with its remarks.
        Dim reasons = RunNode("global.window = global; eval(require('fs').readFileSync(process.argv[1], 'utf8'));" &
                              "console.log(priradexAws.remarkGroups[0].remarks.map(function (r) { return r.reason['default'] + '|' + r.message['default'] + '|' + (r.startTime < r.endTime); }).join('\n'));",
                              Path.Combine(folder, "servicedesk.js"))
        ' The node script makes window an alias of global so the browser script sets priradexAws
        ' where the next statement reads it. It then prints, one line per remark, the reason, the
        ' message text and whether the start precedes the end; the message markup must arrive as
        ' plain text.
        Assert.Equal({"Mail server maintenance|Please save your work.|true", "Network outage|Please save your work.|true"}, reasons.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Assert.True(program.AreRemarksPublished())
    End Sub

    <Fact>
    Public Sub AzureBlobStorageEndpoint_UploadsEncryptedGroupToTheContainer()
        Using server As New AzuriteServer(Path.Combine(_program.Folder, "azurite"))
            Dim program = _program.Start(Of PublishSession)()
            program.CreateAzureGroup(server.ContainerUrl, "servicedesk.xml", server.SasToken)

            program.Publish()

            ' Reads the blob back with the account token through the emulator's plain HTTP
            ' interface.
            Dim uploaded = New Net.WebClient().DownloadString(server.ContainerUrl & "/servicedesk.xml?" & server.SasToken)
            ' The reason must not be readable in the blob, yet DecryptRemarks recovers both
            ' reasons, so the group was stored signed and encrypted with the session's shared key.
            Assert.DoesNotContain("Network outage", uploaded)
            Assert.Equal({"Mail server maintenance", "Network outage"}, program.DecryptRemarks(uploaded))
            Assert.True(program.AreRemarksPublished())
        End Using
    End Sub

    <Fact>
    Public Sub MongoDbAtlasEndpoint_StoresEncryptedGroupAsDocument()
        Using server As New PublishStandIn("MongoDbAtlasDataApi/data_api.py", "admin-key")
            Dim program = _program.Start(Of PublishSession)()
            program.CreateMongoDbAtlasGroup(server.Url & "data/v1", "admin-key")

            program.Publish()

            Dim request = New JObject From {{"dataSource", "Cluster0"}, {"database", "aws"}, {"collection", "Data"}, {"filter", New JObject From {{"_id", program.GroupId.ToString()}}}}
            Dim client As New Net.WebClient()
            client.Headers.Add("api-key", "admin-key")
            client.Headers.Add("Content-Type", "application/json")
            Dim found = JObject.Parse(client.UploadString(server.Url & "data/v1/action/findOne", request.ToString()))
            ' The remarks field holds the published text as Base64 of its UTF-8 bytes, which is
            ' undone before decryption.
            Dim stored = Text.Encoding.UTF8.GetString(Convert.FromBase64String(found("document")("remarks").ToString()))
            Assert.Equal({"Mail server maintenance", "Network outage"}, program.DecryptRemarks(stored))
            Assert.True(program.AreRemarksPublished())
        End Using
    End Sub

    <Fact>
    Public Sub FirebaseRealtimeDatabaseEndpoint_StoresEncryptedGroupWithServiceAccountToken()
        Using server As New PublishStandIn("FirebaseRealtimeDatabase/firebase.py")
            Dim program = _program.Start(Of PublishSession)(New Dictionary(Of String, String) From {{"GoogleOAuthTokenUrl", server.Url & "token"}})
            ' A freshly generated key, so the token request is signed with a working RSA key.
            program.CreateFirebaseGroup(server.Url, "publisher@project.iam.gserviceaccount.example", CreatePkcs8Key())

            Try
                program.Publish()
            Catch ex As NotImplementedException When Type.GetType("Mono.Runtime") IsNot Nothing
                ' Mono does not implement the CNG key import (CngKey.Import) that signs the token
                ' request, so the publication stops before anything is sent or marked.
                Assert.False(program.AreRemarksPublished())
                Return
            End Try

            Dim client As New Net.WebClient()
            client.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
            Dim claims = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("{""aud"":""" & server.Url & "token"",""exp"":4102444800}")).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
            Dim token = JObject.Parse(client.UploadString(server.Url & "token", "grant_type=urn%3Aietf%3Aparams%3Aoauth%3Agrant-type%3Ajwt-bearer&assertion=e30." & claims & ".x"))("access_token").ToString()
            ' Parsing the response and calling ToString turns a stored JSON string back into its
            ' unescaped text, the form DecryptRemarks takes.
            Dim stored = JToken.Parse(New Net.WebClient().DownloadString(server.Url & "_.json?access_token=" & token)).ToString()
            Assert.Equal({"Mail server maintenance", "Network outage"}, program.DecryptRemarks(stored))
            Assert.True(program.AreRemarksPublished())
        End Using
    End Sub

    ''' <summary>
    ''' A new RSA key as Base64 PKCS#8 without PEM lines, the form of a service account's private key.
    ''' </summary>
    Private Function CreatePkcs8Key() As String
        Dim keyFile = Path.Combine(_program.Folder, "service-account.key")
        ' ProgramDomains creates the folder only when it writes settings, so it is made here in
        ' case it does not exist yet.
        Directory.CreateDirectory(_program.Folder)
        ' genpkey writes PKCS#8, and DER output gives the raw bytes, so the Base64 of the file
        ' needs no header lines removed.
        Using openssl = Process.Start(New ProcessStartInfo("openssl", "genpkey -algorithm RSA -pkeyopt rsa_keygen_bits:2048 -outform DER -out """ & keyFile & """") With {.UseShellExecute = False})
            openssl.WaitForExit()
        End Using
        Return Convert.ToBase64String(File.ReadAllBytes(keyFile))
    End Function

    Private Shared Function RunNode(script As String, argument As String) As String
        ' The script is quoted for the command line with inner double quotes escaped by a
        ' backslash; node -e sees the argument after it as process.argv[1].
        Dim start As New ProcessStartInfo("node", "-e """ & script.Replace("""", "\""") & """ """ & argument & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using node = Process.Start(start)
            ' Standard output is read to its end before waiting, so a full pipe cannot keep node
            ' from exiting.
            Dim output = node.StandardOutput.ReadToEnd()
            node.WaitForExit()
            ' A script error makes node exit with a nonzero code and fails the test here.
            Assert.Equal(0, node.ExitCode)
            Return output
        End Using
    End Function

    <Fact>
    Public Sub FirebaseRealtimeDatabaseEndpoint_EditedApiKeyReplacesTheStoredOne()
        ' No server is needed, because only the endpoint settings held by the group are checked.
        Dim program = _program.Start(Of PublishSession)()
        program.CreateFirebaseGroup("https://aws-project.firebaseio.example/", "publisher@project.iam.gserviceaccount.example", "key")

        ' The group must hold the edited key afterwards, not the first one.
        Assert.Equal("AIza-second", program.EditFirebaseApiKey("AIza-first", "AIza-second"))
    End Sub

    <Fact>
    Public Sub WebDavEndpoint_RestartWhenTheFileCannotBeRead_KeepsItsRemarks()
        Using server As New WebDavServer(Path.Combine(_program.Folder, "webdav"))
            Dim program = _program.Start(Of PublishSession)()
            program.CreateWebDavGroup(server.Url & "servicedesk.xml", {"Mail server maintenance"})
            ' The first publication runs while the server can still read the file.
            program.Publish()
            Dim published = Path.Combine(server.Folder, "servicedesk.xml")
            ' The server may write the file but not read it: its GET answers 403 Forbidden.
            Process.Start("chmod", "200 """ & published & """").WaitForExit()

            ' Restart must stop with the WebException raised by the 403 answer.
            Assert.Throws(Of Net.WebException)(Sub() program.Restart())
            ' The file on the server still holds the remark, so the failed restart left it as
            ' published.
            Assert.Contains("Mail server maintenance", File.ReadAllText(published))
        End Using
    End Sub

End Class

''' <summary>
''' One program start with a data source in a folder of its own and one remark group with a file
''' endpoint.
''' </summary>
Public Class PublishSession
    Inherits ProgramSession

    ''' <summary>
    ''' _group and _endpoint are set by CreateGroup, so one of the Create methods must run before
    ''' Publish, Restart or any other member that reads them.
    ''' </summary>
    Private _group As RemarkGroup
    Private _endpoint As PublishEndpoint
    ''' <summary>
    ''' One AES key per session, generated in Base64; the encrypting endpoints get it on creation,
    ''' and DecryptRemarks reads their output with the same key.
    ''' </summary>
    Private ReadOnly _sharedKey As New SecureString(Encryption.GenerateAesKeyBase64Encoded())

    Public Sub CreateFileGroup(target As String, method As FileEndpoint.FilePublishMethod, reasons As String())
        Dim endpoint = FileEndpoint.CreateFileEndpoint(Guid.NewGuid())
        endpoint.Path = target
        endpoint.PublishMethod = method
        CreateGroup(endpoint, reasons)
    End Sub

    ''' <summary>
    ''' Passive mode stays on unless the caller turns it off, as the active-mode test does.
    ''' </summary>
    Public Sub CreateFtpGroup(target As String, reasons As String(), Optional usePassive As Boolean = True)
        Dim endpoint = FtpEndpoint.CreateFtpEndpoint(Guid.NewGuid())
        endpoint.Target = New Uri(target)
        endpoint.UsePassive = usePassive
        CreateGroup(endpoint, reasons)
    End Sub

    Public Sub CreateWebDavGroup(target As String, reasons As String())
        Dim endpoint = WebDavEndpoint.CreateWebDavEndpoint(Guid.NewGuid())
        endpoint.Target = New Uri(target)
        CreateGroup(endpoint, reasons)
    End Sub

    Public Sub CreateWebFileGroup(target As String, reasons As String())
        Dim endpoint = FileEndpoint.CreateFileEndpoint(Guid.NewGuid())
        endpoint.Path = target
        endpoint.PublishMethod = FileEndpoint.FilePublishMethod.DeleteCreate
        ' Web output with DeleteCreate, so the group is written as the remarks script plus the web
        ' client files checked in the web test.
        endpoint.OutputFormat = New OutputFormatWeb(True)
        CreateGroup(endpoint, reasons)
    End Sub

    Public Sub CreateAzureGroup(containerUrl As String, fileName As String, sasToken As String)
        Dim endpoint = AzureBlobStorageEndpoint.CreateAzureBlobStorageEndpoint(Guid.NewGuid(), _sharedKey)
        endpoint.AzureStorageContainerUrl = New Uri(containerUrl)
        endpoint.RemarksFileName = fileName
        ' The same account SAS token serves as both the admin and the client token.
        endpoint.AdminSasToken = New SecureString(sasToken)
        endpoint.ClientSasToken = New SecureString(sasToken)
        ' Each of the cloud endpoints here encrypts with the shared key, which DecryptRemarks
        ' checks.
        endpoint.OutputFormat = New OutputFormatDefault(EncryptionOption.EncryptWithSharedKey)
        CreateGroup(endpoint, {"Mail server maintenance", "Network outage"})
    End Sub

    Public Sub CreateMongoDbAtlasGroup(dataApiUrl As String, apiKey As String)
        Dim endpoint = MongoDbAtlasEndpoint.CreateMongoDbAtlasEndpoint(Guid.NewGuid(), _sharedKey)
        endpoint.DataApiUrl = New Uri(dataApiUrl)
        ' The data source and database must match the names the MongoDB test queries with.
        endpoint.DataSource = "Cluster0"
        endpoint.DatabaseName = "aws"
        endpoint.AdminApiKey = New SecureString(apiKey)
        endpoint.ClientApiKey = New SecureString(apiKey)
        endpoint.OutputFormat = New OutputFormatDefault(EncryptionOption.EncryptWithSharedKey)
        CreateGroup(endpoint, {"Mail server maintenance", "Network outage"})
    End Sub

    Public Sub CreateFirebaseGroup(databaseUrl As String, email As String, privateKey As String)
        Dim endpoint = FirebaseRealtimeDatabaseEndpoint.CreateFirebaseRealtimeDatabaseEndpoint(Guid.NewGuid(), _sharedKey)
        endpoint.Target = New Uri(databaseUrl)
        endpoint.ServiceAccount = FirebaseServiceAccount.Create(email, privateKey)
        endpoint.OutputFormat = New OutputFormatDefault(EncryptionOption.EncryptWithSharedKey)
        CreateGroup(endpoint, {"Mail server maintenance", "Network outage"})
    End Sub

    Public ReadOnly Property GroupId As Guid
        Get
            Return _group.ID
        End Get
    End Property

    ''' <summary>
    ''' Checks the signature of a published file, decrypts it with the endpoint's shared key and
    ''' returns the default reasons of its remarks.
    ''' </summary>
    Public Function DecryptRemarks(published As String) As String()
        XmlSecurity.VerifyXml(published, _group)
        Dim document = XDocument.Parse(published, LoadOptions.PreserveWhitespace)
        ' DecryptXmlIfNecessary decrypts the document that the next line reads and returns the
        ' option it found, so a file published without shared-key encryption fails here.
        Assert.Equal(EncryptionOption.EncryptWithSharedKey, XmlSecurity.DecryptXmlIfNecessary(document, _group, _sharedKey))
        ' Takes the text of the first localization element of each remark's reason, in document
        ' order.
        Return document.<root>.<remarks>.<remark>.Select(Function(r) r.<reason>.<localization>.First().Value).ToArray()
    End Function

    ''' <summary>
    ''' The group is added to the process-wide list and stored before its remarks are created, and
    ''' then the remarks are stored too.
    ''' </summary>
    Private Sub CreateGroup(endpoint As PublishEndpoint, reasons As String())
        ' The endpoint dialogs hand in the text of their (empty) script boxes.
        endpoint.PrePublishScript = String.Empty
        endpoint.PostPublishScript = String.Empty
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
            ' Each remark starts an hour before now and ends an hour after, so it is current when
            ' it is published.
            remark.StartTime = Date.Now.AddHours(-1)
            remark.EndTime = Date.Now.AddHours(1)
            ' The web test expects every remark in the script, so each one is marked for web
            ' output.
            remark.IncludeInWebOutput = True
            _group.Remarks.Add(remark)
        Next
        _group.Remarks.Store()
    End Sub

    Public Sub RenameRemark(oldReason As String, newReason As String)
        ' Single throws unless exactly one remark has the old reason; the change is stored before
        ' the next publication.
        _group.Remarks.Values.Single(Function(r) r.Reason.Default = oldReason).Reason.Default = newReason
        _group.Remarks.Store()
    End Sub

    Public Sub Publish()
        ' The provider for the endpoint publishes the group with only those remarks that count as
        ' valid for publication, given the endpoint's offset for expired remarks.
        PRIRADEX.aws.Admin.Core.Publish.Provider.GetProvider(_endpoint).PublishDefault(_group, _group.Remarks.ValidForPublication(_endpoint.ExpiredRemarkPublicationOffset))
    End Sub

    Public Function AreRemarksPublished() As Boolean
        ' All is true for a group with no remarks; otherwise each remark must have been published
        ' at least once.
        Return _group.Remarks.Values.All(Function(r) r.IsRemarkPublishedOnce)
    End Function

    ''' <summary>
    ''' Gives the endpoint the first key, then edits it as the group dialog does (on a clone handed
    ''' back through AddOrUpdate) and returns the group's key.
    ''' </summary>
    Public Function EditFirebaseApiKey(first As String, second As String) As String
        DirectCast(_endpoint, FirebaseRealtimeDatabaseEndpoint).ApiKey = first
        ' The clone keeps the endpoint's ID, so AddOrUpdate matches it to the endpoint already in
        ' the group, and the key is then read from the group's collection by that ID.
        Dim edited = DirectCast(_endpoint.Clone(), FirebaseRealtimeDatabaseEndpoint)
        edited.ApiKey = second
        _group.Endpoints.AddOrUpdate(New List(Of PublishEndpoint) From {edited})
        Return DirectCast(_group.Endpoints(_endpoint.ID), FirebaseRealtimeDatabaseEndpoint).ApiKey
    End Function

    Public Sub Restart()
        ' PublishRestart takes the group alone and, as the WebDAV test shows, fails when the
        ' published file cannot be read back.
        PRIRADEX.aws.Admin.Core.Publish.Provider.GetProvider(_endpoint).PublishRestart(_group)
    End Sub

End Class

''' <summary>
''' Debian's vsftpd on 127.0.0.1 with anonymous upload into pub/ of a root folder of its own.
''' </summary>
Public NotInheritable Class FtpServer
    Implements IDisposable

    Private ReadOnly _process As Process

    Public ReadOnly Property Url As String
    Public ReadOnly Property UploadFolder As String

    Public Sub New(root As String, Optional passive As Boolean = True)
        Dim port = FreePort()
        UploadFolder = Path.Combine(root, "pub")
        Directory.CreateDirectory(UploadFolder)
        ' vsftpd refuses a writable root; uploads go to pub/, which the ftp user owns.
        Process.Start("chown", "ftp """ & UploadFolder & """").WaitForExit()
        ' The config and an empty folder sit beside root, not inside it, so they stay out of the
        ' anonymous FTP tree.
        Dim config = root & ".conf"
        ' vsftpd uses secure_chroot_dir as an empty directory that must exist.
        Dim empty = Directory.CreateDirectory(root & "-empty").FullName
        ' The server listens on loopback only and in the foreground, so the started process is the
        ' server itself and Kill stops it. Anonymous users log in without a password and may
        ' upload, create folders, rename and delete. The passive data ports are the twenty after
        ' the control port, so control port 40000 gives 40001 to 40020.
        File.WriteAllLines(config, {
            "listen=YES", "listen_ipv6=NO", "listen_address=127.0.0.1", "listen_port=" & port, "background=NO",
            "anonymous_enable=YES", "no_anon_password=YES", "local_enable=NO", "write_enable=YES",
            "anon_upload_enable=YES", "anon_mkdir_write_enable=YES", "anon_other_write_enable=YES", "anon_umask=022",
            "anon_root=" & root, "pasv_enable=" & If(passive, "YES", "NO"), "pasv_address=127.0.0.1", "pasv_min_port=" & (port + 1),
            "pasv_max_port=" & (port + 20), "seccomp_sandbox=NO", "secure_chroot_dir=" & empty})
        ' The config file path is vsftpd's only argument.
        _process = Process.Start(New ProcessStartInfo("/usr/sbin/vsftpd", config) With {.UseShellExecute = False})
        Url = "ftp://127.0.0.1:" & port & "/"
        PublishStandIn.WaitForPort(port, "vsftpd")
    End Sub

    Friend Shared Function FreePort() As Integer
        ' Binding to port 0 lets the system pick a free loopback port; the listener is stopped
        ' right away and only the number is returned, for a server to bind.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = DirectCast(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills vsftpd if it is still running, then waits for it to end.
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
        ' apache2 runs as www-data, so the whole root, the dav and run folders included, is handed
        ' to that user for uploads, the lock database and the log.
        Process.Start("chown", "-R www-data:www-data """ & root & """").WaitForExit()
        ' Debian's path for the apache2 module files.
        Dim modules = "/usr/lib/apache2/modules/"
        _config = Path.Combine(root, "httpd.conf")
        ' Only the event MPM, core authorization and the two DAV modules are loaded. The pid file,
        ' error log and lock database go into run, and the dav folder is the document root, with
        ' DAV on and open to all.
        File.WriteAllLines(_config, {
            "LoadModule mpm_event_module " & modules & "mod_mpm_event.so",
            "LoadModule authz_core_module " & modules & "mod_authz_core.so",
            "LoadModule dav_module " & modules & "mod_dav.so",
            "LoadModule dav_fs_module " & modules & "mod_dav_fs.so",
            "ServerName 127.0.0.1", "Listen 127.0.0.1:" & port, "User www-data", "Group www-data",
            "DefaultRuntimeDir " & run, "PidFile " & Path.Combine(run, "httpd.pid"), "ErrorLog " & Path.Combine(run, "error.log"),
            "DavLockDB " & Path.Combine(run, "DavLock"), "DocumentRoot " & Folder,
            "<Directory " & Folder & ">", "Dav On", "Require all granted", "</Directory>"})
        ' -DFOREGROUND keeps apache2 in the foreground, so the started process stays the main
        ' server until it is stopped.
        _process = Process.Start(New ProcessStartInfo("/usr/sbin/apache2", "-f """ & _config & """ -DFOREGROUND") With {.UseShellExecute = False})
        Url = "http://127.0.0.1:" & port & "/"
        PublishStandIn.WaitForPort(port, "apache2")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' apache2 is stopped through its own -k stop with the same config; only if the main
        ' process has not ended within ten seconds is it killed.
        Process.Start("/usr/sbin/apache2", "-f """ & _config & """ -k stop").WaitForExit()
        If Not _process.WaitForExit(10000) Then _process.Kill()
    End Sub

End Class
