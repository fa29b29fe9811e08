Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports Newtonsoft.Json.Linq
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.aws.Admin.Core.Services.UpdateService
Imports Xunit

''' <summary>
''' The HTTP, SOAP and mail services against the stand-ins in stubs/PRIRADEXawsAdminCore.Services,
''' started on 127.0.0.1. Every program start runs in its own application domain whose
''' configuration file holds the service addresses as app settings, as the program's exe config
''' would.
''' </summary>
Public Class ServiceTests
    Implements IDisposable

    ''' <summary>
    ''' Owns this test's program starts and their Folder. It is disposed after the service processes
    ''' have been ended.
    ''' </summary>
    Private ReadOnly _program As New ProgramDomains
    ''' <summary>
    ''' Every ServiceStandIn started by the test, so that Dispose can end each one even after a
    ''' failed assertion.
    ''' </summary>
    Private ReadOnly _standIns As New List(Of ServiceStandIn)

    Private Function StartStandIn(script As String, ParamArray arguments As String()) As ServiceStandIn
        ' The constructor starts the process and blocks until its port is known, so the service is
        ' ready when this returns.
        Dim standIn As New ServiceStandIn(script, arguments)
        _standIns.Add(standIn)
        Return standIn
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each standIn In _standIns
            standIn.Dispose()
        Next
        ' The service processes are ended first, then the program domains.
        _program.Dispose()
    End Sub

    ''' <summary>
    ''' Acts as a client outside the program. UploadString sends a POST and throws WebException on
    ''' an error status, so a rejected request fails the test.
    ''' </summary>
    Private Shared Function Post(url As String, json As String) As String
        Using client As New WebClient()
            client.Headers(HttpRequestHeader.ContentType) = "application/json"
            Return client.UploadString(url, json)
        End Using
    End Function

    <Fact>
    Public Sub MobileService_RegistersGroupListsTheDeviceThatRegisteredAndPushesToIt()
        Dim service = StartStandIn("mobile.py")
        Dim baseUrl = $"http://127.0.0.1:{service.Port}/api/v2"
        Dim program = _program.Start(Of ServiceSession)(New Dictionary(Of String, String) From {{"MobileServiceUrl", baseUrl}})
        Dim groupId = Guid.NewGuid()

        ' The token returned by registration is required by both the listing and the push calls
        ' that follow.
        Dim token = program.RegisterMobileGroup(groupId)
        ' The phone registers itself with the group it found in the published file.
        Post($"{baseUrl}/client/remarkgroups/{groupId}/devices",
             "{""Owner"":""anna.berg"",""DeviceModel"":""Pixel 8"",""DeviceOperatingSystem"":""Android"",""Domain"":""contoso.example""}")

        ' Lists the single device that was posted, in the owner, model, system, domain format
        ' built by ListMobileDevices.
        Assert.Equal({"anna.berg Pixel 8 Android contoso.example"}, program.ListMobileDevices(token, groupId))
        ' SendPush returns the number of devices it reached: 1 for the device's own domain and 0
        ' for any other domain.
        Assert.Equal(1, program.SendPush(token, groupId, "contoso.example"))
        Assert.Equal(0, program.SendPush(token, groupId, "fabrikam.example"))
    End Sub

    <Fact>
    Public Sub ReadingConfirmationService_CountsTheReadConfirmationsOfTheRemark()
        Dim service = StartStandIn("count.py")
        Dim baseUrl = $"http://127.0.0.1:{service.Port}"
        Dim program = _program.Start(Of ServiceSession)(New Dictionary(Of String, String) From {{"ReadingConfirmationServiceUrl", baseUrl}})
        Dim remarkId = Guid.NewGuid()
        ' Confirmations are stored under the hash of "Demo", the customer name the session passes
        ' to the services.
        Dim customer = Encryption.CreateSha1Hash("Demo")
        ' Worked example: client-1 reads once, client-2 reads twice, and client-3 only displays.
        ' Repeated reads from one client count once, so there are 2 reads, 1 display and 0
        ' affected.
        For Each confirmation In {"client-1 read", "client-2 read", "client-2 read", "client-3 displayed"}
            Dim parts = confirmation.Split(" "c)
            Post($"{baseUrl}/confirmations", New JObject From {{"customerId", customer}, {"remarkId", remarkId.ToString()}, {"kind", parts(1)}, {"clientId", parts(0)}}.ToString())
        Next

        Assert.Equal(2, program.GetReadingConfirmationCount(remarkId))
        Assert.Equal("affected 0, displayed 1, read 2", program.GetImpact(remarkId))
    End Sub

    <Fact>
    Public Sub UpdateService_OffersTheNewestReleaseAboveTheRunningVersion()
        Dim releases = Path.Combine(_program.Folder, "releases.json")
        Directory.CreateDirectory(_program.Folder)
        File.WriteAllText(releases, "[{""version"": ""9000.1.0.0"", ""critical"": true, ""publishingLocation"": ""https://downloads.example/9000.1""}," &
                                    " {""version"": ""9000.2.0.0"", ""critical"": false, ""publishingLocation"": ""https://downloads.example/9000.2""}," &
                                    " {""version"": ""0.1.0.0"", ""critical"": true}]")
        ' The service reads this file, so the file must be written before the process starts.
        Dim service = StartStandIn("update.py", "--releases", releases)
        ' Uses https because the update service is reached with the certificate of ServiceStandIn.
        Dim program = _program.Start(Of ServiceSession)(New Dictionary(Of String, String) From {{"UpdateServiceUrl", $"https://127.0.0.1:{service.Port}/UpdateService.svc"}})

        Assert.Equal("newer 9000.2.0.0, critical True, https://downloads.example/9000.2", program.CheckForUpdates())
    End Sub

    <Fact>
    Public Sub AzureActiveDirectorySource_SignsInWithItsCertificateAndFindsUsersAndDevicesApart()
        Dim directoryFile = Path.Combine(_program.Folder, "directory.json")
        ' The directory file is written only after the service has started, once the application's
        ' public key is known.
        Dim service = StartStandIn("graph.py", "--data", directoryFile)
        Dim program = _program.Start(Of ServiceSession)(New Dictionary(Of String, String) From {
            {"MicrosoftGraphUrl", $"http://127.0.0.1:{service.Port}/v1.0/"},
            {"MicrosoftOnlineLoginUrl", $"http://127.0.0.1:{service.Port}/"}})
        ' The application's certificate, made with openssl: under Mono 6.8 Certificate.Generate
        ' (no CertificateRequest) and CertificateSecurity.LoadCertificateFromFile (X509Certificate2.Import
        ' is not supported) cannot give one.
        Dim pfx = Path.Combine(_program.Folder, "aws-admin.p12")
        Dim pem = Path.Combine(_program.Folder, "aws-admin.pem")
        ' Creates a self-signed RSA 2048 certificate valid for one day, with an unencrypted
        ' private key.
        Process.Start("openssl", $"req -x509 -newkey rsa:2048 -nodes -days 1 -subj /CN=aws-admin -keyout ""{pem}"" -out ""{pem}.crt""").WaitForExit()
        ' Packs the key and certificate into a PKCS#12 file protected by the password that
        ' CreateAzureSource receives.
        Process.Start("openssl", $"pkcs12 -export -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass:secret -inkey ""{pem}"" -in ""{pem}.crt"" -out ""{pfx}""").WaitForExit()
        Dim publicKey = program.CreateAzureSource("contoso-tenant", "aws-admin-app", pfx, "secret")
        ' Registers the application under its tenant and client id with its public key, so the
        ' service can check the sign-in made with the certificate's private key.
        File.WriteAllText(directoryFile, New JObject From {
            {"applications", New JArray(New JObject From {{"tenantId", "contoso-tenant"}, {"clientId", "aws-admin-app"}, {"modulus", publicKey(0)}, {"exponent", publicKey(1)}})},
            {"users", New JArray(
                New JObject From {{"id", Guid.NewGuid().ToString()}, {"displayName", "Anna Berg"}, {"userPrincipalName", "anna.berg@contoso.example"}, {"accountEnabled", True}},
                New JObject From {{"id", Guid.NewGuid().ToString()}, {"displayName", "Annika Holm"}, {"userPrincipalName", "a.holm@contoso.example"}, {"accountEnabled", True}},
                New JObject From {{"id", Guid.NewGuid().ToString()}, {"displayName", "Bob Stone"}, {"userPrincipalName", "bob.stone@contoso.example"}, {"accountEnabled", True}})},
            {"devices", New JArray(New JObject From {{"id", Guid.NewGuid().ToString()}, {"displayName", "Anna-Laptop"}, {"accountEnabled", True}})}}.ToString())

        ' The same term finds two of the three users when searching users, and only the device
        ' when searching computers.
        Assert.Equal({"Anna Berg", "Annika Holm"}, program.FindAzure("Ann", ObjectType.User))
        Assert.Equal({"Anna-Laptop"}, program.FindAzure("Ann", ObjectType.Computer))
    End Sub

    <Fact>
    Public Sub EmailProcessor_SendsTheRemarkToTheRecipientThroughTheSmtpServerOfTheSettings()
        ' The SMTP service writes each mail it receives to this folder as a numbered JSON file.
        Dim store = Path.Combine(_program.Folder, "mails")
        Dim server = StartStandIn("smtp.py", "--store", store)
        ' No service address is needed here; SendEmail puts the SMTP server into Settings.
        Dim program = _program.Start(Of ServiceSession)(New Dictionary(Of String, String))

        Dim errors = program.SendEmail(server.Port, "it-staff@contoso.example", "Mail server maintenance")
        ' The errors text also serves as the assertion message, so a failure shows the reported
        ' exceptions.
        Assert.True(errors = "", errors)

        Dim mail = JObject.Parse(File.ReadAllText(Path.Combine(store, "1.json")))
        Assert.Equal("it-staff@contoso.example", mail("to")(0).ToString())
        Assert.Equal("servicedesk@contoso.example", mail("from").ToString())
        Assert.Equal("Mail server maintenance", mail("subject").ToString())
        ' The html part holds the message text set by CreateRemark.
        Assert.Contains("Please save your work.", mail("html").ToString())
    End Sub

    <Fact>
    Public Sub MicrosoftTeamsProcessor_PostsTheRemarkToTheChannelWebhook()
        Dim store = Path.Combine(_program.Folder, "posts")
        Dim service = StartStandIn("teams.py", "--store", store)
        Dim program = _program.Start(Of ServiceSession)(New Dictionary(Of String, String))

        ' The webhook URL includes a query string. The stored path below excludes it.
        Dim errors = program.SendTeamsPost($"http://127.0.0.1:{service.Port}/webhookb2/it-staff?key=1", "Mail server maintenance")
        Assert.True(errors = "", errors)

        Dim post = JObject.Parse(File.ReadAllText(Path.Combine(store, "1.json")))
        Assert.Equal("/webhookb2/it-staff", post("path").ToString())
        Assert.Contains("Mail server maintenance", post("body").ToString())
    End Sub

End Class

''' <summary>
''' One program start with a data source in a folder of its own; calls the services as the program does.
''' </summary>
Public Class ServiceSession
    Inherits ProgramSession

    ''' <summary>
    ''' Set by CreateAzureSource and read by FindAzure, so FindAzure needs CreateAzureSource to have
    ''' run first in the same session.
    ''' </summary>
    Private _azureSource As AzureActiveDirectorySource

    Public Overrides Sub Open(folder As String)
        MyBase.Open(folder)
        ' Loads the mobile clients licence before any service is called.
        LicenceLoader.LoadMobileClientsLicence()
        ' The export stylesheets of the mail and Teams texts, in the tenant's Resources folder.
        Dim resources = Directory.CreateDirectory(Path.Combine(folder, "Resources")).FullName
        ' Copies each file from the Resources folder next to the test assembly. File.Copy does not
        ' overwrite, so Open expects a folder that has no Resources yet.
        For Each stylesheet In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources"))
            File.Copy(stylesheet, Path.Combine(resources, Path.GetFileName(stylesheet)))
        Next
    End Sub

    Public Function RegisterMobileGroup(groupId As Guid) As Guid
        ' Registers the group under customer "Demo" with a publishing address and returns the
        ' token that the later calls need.
        Return MobileService.Instance.RegisterRemarkGroup(groupId, "Demo", New Uri("http://127.0.0.1/remarks.xml"))
    End Function

    Public Function ListMobileDevices(token As Guid, groupId As Guid) As String()
        ' Passes Nothing for the other four arguments and formats each device as one line.
        Return MobileService.Instance.LoadMobileDevices(token, groupId, Nothing, Nothing, Nothing, Nothing).Devices.Values.
            Select(Function(d) $"{d.Owner} {d.Model} {d.OperatingSystem} {d.Domain}").ToArray()
    End Function

    Public Function SendPush(token As Guid, groupId As Guid, domain As String) As Integer
        ' Gives only a domain set, so the push goes just to devices of that domain; returns the
        ' number reached.
        Return MobileService.Instance.SendPushNotification(token, groupId, Nothing, New HashSet(Of String) From {domain}, Nothing)
    End Function

    Public Function GetReadingConfirmationCount(remarkId As Guid) As Integer
        ' The service address comes from the domain's app settings, as set by the test.
        Return New RemarkReadingConfirmationService(New RestSharp.RestClient()).GetCount("Demo", remarkId)
    End Function

    Public Function GetImpact(remarkId As Guid) As String
        ' GetImpacts takes a list of remark ids and returns the results keyed by id.
        Dim impact = New CountService(New RestSharp.RestClient()).GetImpacts("Demo", {remarkId})(remarkId).RemarkImpact
        Return $"affected {impact.AffectedCount}, displayed {impact.DisplayedCount}, read {impact.ReadCount}"
    End Function

    Public Function CheckForUpdates() As String
        ' The stand-in's certificate is self-signed.
        ServicePointManager.ServerCertificateValidationCallback = Function(sender, certificate, chain, errors) True
        Dim result As String = Nothing
        ' AsyncCheckForUpdates reports through callbacks. The event makes this method block until
        ' one of them has run.
        Dim done As New ManualResetEventSlim()
        Dim provider As New UpdateServiceChannelProvider()
        provider.AsyncCheckForUpdates(False,
                                      Sub(e)
                                          ' The offer is formatted first and then replaced with
                                          ' "not newer" when IsNewer is false.
                                          result = $"newer {e.ReleaseInfo.NewRelease.Version}, critical {e.ReleaseInfo.ContainsCriticalUpdates}, {e.ReleaseInfo.NewRelease.PublishingLocation}"
                                          If Not e.ReleaseInfo.IsNewer Then result = "not newer"
                                          done.Set()
                                      End Sub,
                                      Sub(e)
                                          ' Returns the full exception text, so the assertion
                                          ' shows it instead of a plain mismatch.
                                          result = e.Error.ToString()
                                          done.Set()
                                      End Sub, Nothing, Nothing)
        ' Waits at most 60 seconds; after a timeout, result stays Nothing and the caller's
        ' comparison fails.
        done.Wait(TimeSpan.FromSeconds(60))
        Return result
    End Function

    ''' <summary>Returns the public key of the source's new certificate (Base64 modulus and exponent).</summary>
    Public Function CreateAzureSource(tenantId As String, applicationId As String, certificateFile As String, password As String) As String()
        ' Tenant, application and active certificate are all set here, before Find uses the
        ' source.
        _azureSource = AzureActiveDirectorySource.CreateNew()
        _azureSource.TenantId = tenantId
        _azureSource.ApplicationId = applicationId
        Dim certificate As New Security.Certificate(New X509Certificate2(File.ReadAllBytes(certificateFile), password, X509KeyStorageFlags.Exportable))
        _azureSource.Certificates.AddOrUpdate(New List(Of Security.Certificate) From {certificate})
        _azureSource.ActiveCertificate = certificate
        ' False exports only the public parts, the modulus and exponent.
        Dim key = certificate.Value.GetRSAPublicKey().ExportParameters(False)
        Return {Convert.ToBase64String(key.Modulus), Convert.ToBase64String(key.Exponent)}
    End Function

    Public Function FindAzure(term As String, objectTypes As ObjectType) As String()
        ' Names are sorted so the comparison does not depend on the order the service returns them
        ' in.
        Return _azureSource.Find(String.Empty, term, objectTypes).Select(Function(e) e.DisplayName).OrderBy(Function(n) n).ToArray()
    End Function

    Private Shared Function CreateRemark(reason As String) As Remark
        ' The remark runs from an hour before now to an hour after, so it spans the moment it is
        ' sent.
        Dim remark As Remark = Remark.CreateRemark(Guid.NewGuid(), Nothing)
        remark.Reason.Default = reason
        remark.Message.Default = "<Text>Please save your work.</Text>"
        remark.StartTime = Date.Now.AddHours(-1)
        remark.EndTime = Date.Now.AddHours(1)
        Return remark
    End Function

    ''' <summary>Returns the errors reported for the recipients, empty when none.</summary>
    Public Function SendEmail(port As Integer, recipient As String, reason As String) As String
        Dim settings = PRIRADEX.aws.Admin.Core.Settings.Instance
        settings.EmailSettings.Server = "127.0.0.1"
        settings.EmailSettings.Port = port
        settings.EmailSettings.SenderAddress = "servicedesk@contoso.example"
        settings.EmailSettings.SenderDisplayName = "Service desk"
        ' Store persists the settings, so the processor reads the local server and the sender set
        ' above.
        settings.Store()

        ' Language and time zone are set on the address for the processor to use.
        Dim address = EmailAddress.CreateEmailAddress(Guid.NewGuid())
        address.Value = recipient
        address.Language = New CultureInfo("en-US")
        address.Timezone = TimeZoneInfo.Utc
        ' VB needs Call to invoke a method on a New expression inside a statement lambda.
        Return CollectErrors(Sub(progress, itemCompleted, completed, failed) Call New EmailProcessor(CreateRemark(reason), RemarkExportContent.Message, Nothing, "mail-", progress, itemCompleted, Nothing, completed, failed).SendEmails({address}))
    End Function

    Public Function SendTeamsPost(webhook As String, reason As String) As String
        Dim channel = MicrosoftTeamsChannel.CreateMicrosoftTeamsChannel(Guid.NewGuid())
        channel.WebhookUri = New Uri(webhook)
        channel.Language = New CultureInfo("en-US")
        channel.Timezone = TimeZoneInfo.Utc
        Return CollectErrors(Sub(progress, itemCompleted, completed, failed) Call New MicrosoftTeamsProcessor(CreateRemark(reason), RemarkExportContent.Message, Nothing, "teams-", progress, itemCompleted, Nothing, completed, failed).SendMicrosoftTeamsMessages({channel}))
    End Function

    ''' <summary>
    ''' Runs send with the processor's handlers and waits for the end; returns the errors reported
    ''' for the recipients, empty when none.
    ''' </summary>
    Private Shared Function CollectErrors(send As Action(Of ExternalRecipientProcessor.ProcessingItemChangedDelegate, ExternalRecipientProcessor.ItemProcessingCompletedDelegate,
                                                            ExternalRecipientProcessor.ProcessingCompletedDelegate, ExternalRecipientProcessor.ProcessingExceptionOccurredDelegate)) As String
        ' Filled from the processor's handlers and joined into the return value.
        Dim errors As New List(Of String)
        Dim done As New ManualResetEventSlim()
        send(Sub(id, index, total)
             End Sub,
             Sub(id, ex)
                 ' Item completion reports an exception only for a recipient that failed.
                 If ex IsNot Nothing Then errors.Add(ex.ToString())
             End Sub,
             Sub(withErrors) done.Set(),
             Sub(ex)
                 ' A processing failure is recorded and also ends the wait.
                 errors.Add(ex.ToString())
                 done.Set()
             End Sub)
        ' Waits at most 60 seconds and then returns whatever errors were collected.
        done.Wait(TimeSpan.FromSeconds(60))
        Return String.Join(Environment.NewLine, errors)
    End Function

End Class

''' <summary>
''' A stand-in of stubs/PRIRADEXawsAdminCore.Services started with python3 on a free
''' port of 127.0.0.1 that it picks and reports itself.
''' </summary>
Public NotInheritable Class ServiceStandIn
    Implements IDisposable

    ''' <summary>
    ''' The Python process, kept so that Dispose can end it.
    ''' </summary>
    Private ReadOnly _process As Process

    Public ReadOnly Property Port As Integer

    Public Sub New(script As String, arguments As String())
        ' The scripts are in the stubs folder, which serves as the working directory so each
        ' script name resolves.
        Dim folder = Path.Combine(PublishStandIn.StubsFolder, "PRIRADEXawsAdminCore.Services")
        ' Each argument is wrapped in double quotes so paths with spaces stay one argument. For
        ' example, update.py with --releases and a path becomes: update.py "--releases" "path".
        Dim info As New ProcessStartInfo("python3", String.Join(" ", {script}.Concat(arguments.Select(Function(a) """" & a & """")))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = folder}
        _process = Process.Start(info)
        ' Blocks until the script prints its first line. The line is null when the process exits
        ' without output.
        Dim line = _process.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("listening on ") Then
            Throw New InvalidOperationException($"The stand-in {script} did not start.")
        End If
        ' "listening on 54321" gives 54321. Integer.Parse throws if anything else follows the
        ' number.
        Port = Integer.Parse(line.Substring("listening on ".Length))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Kill is attempted only while the process runs. Errors, such as the process exiting
            ' between the check and the Kill, are swallowed so that Dispose always reaches the
            ' next step.
            If Not _process.HasExited Then _process.Kill()
        Catch
        End Try
        _process.Dispose()
    End Sub

End Class
