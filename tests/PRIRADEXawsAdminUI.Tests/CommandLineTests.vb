Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Services
Imports Xunit
Imports Texts = PRIRADEX.aws.Admin.UI.My.Resources.Resources

''' <summary>
''' The program started with arguments, as a caller runs it: a copy of the program whose
''' App.config points at a data folder prepared through Core and at the mobile-service stand-in.
''' </summary>
<Collection(NameOf(CommandLineTests))>
Public Class CommandLineTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance, because xUnit builds the class again for every test method.
    ''' So every test gets its own root named with a new GUID, with its own program copy, data and
    ''' published files and its own mobile service process. Dispose removes the whole tree again.
    ''' </summary>
    Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "priradex-cli-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _program As String = Path.Combine(_root, "program")
    Private ReadOnly _data As String = Path.Combine(_root, "data")
    ''' <summary>
    ''' The desktop group's file endpoint writes here and the tests read the file back. The mobile
    ''' file sits in the same folder, which the constructor creates once for both.
    ''' </summary>
    Private ReadOnly _published As String = Path.Combine(_root, "published", "remarks.xml")
    Private ReadOnly _publishedMobile As String = Path.Combine(_root, "published", "mobile.xml")
    ''' <summary>
    ''' Started in the constructor and killed in Dispose. The port it reports becomes part of
    ''' _serviceUrl, which both the program's config and the device registration in the Publish test
    ''' use.
    ''' </summary>
    Private ReadOnly _mobileService As Process
    Private ReadOnly _serviceUrl As String
    ''' <summary>
    ''' Filled from the array that DataPreparation.CreateGroups returns: index 0 is the desktop
    ''' group and index 1 is the mobile group.
    ''' </summary>
    Private ReadOnly _groupId As Guid
    Private ReadOnly _mobileGroupId As Guid

    Public Sub New()
        Directory.CreateDirectory(_program)
        Directory.CreateDirectory(Path.GetDirectoryName(_published))
        ' The program runs from its own folder so that it reads the config file written below
        ' instead of the test runner's. Only files ending exactly in ".dll" or ".exe" are copied,
        ' and the comparison is case-sensitive.
        For Each file In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If file.EndsWith(".dll") OrElse file.EndsWith(".exe") Then IO.File.Copy(file, Path.Combine(_program, Path.GetFileName(file)))
        Next

        ' The folder is found from this source file's compile-time path, via SourceFile, and not
        ' from the working directory. It resolves to the stubs folder two levels above this file's
        ' folder, whatever directory the runner starts in.
        Dim stubs = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(SourceFile()), "..", "..", "stubs", "PRIRADEXawsAdminCore.Services"))
        _mobileService = Process.Start(New ProcessStartInfo("python3", "mobile.py") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = stubs})
        Dim line = _mobileService.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("listening on ") Then Throw New InvalidOperationException("The mobile service stand-in did not start.")
        _serviceUrl = $"http://127.0.0.1:{line.Substring("listening on ".Length)}/api/v2"

        ' The file is named after the executable, so the program loads it as its application
        ' config. It points the XML data at _data, turns multi-tenant mode off and directs mobile
        ' calls to the local service.
        Dim config = Path.Combine(_program, "PRIRADEXawsAdminUI.exe.config")
        IO.File.WriteAllText(config,
            "<?xml version=""1.0"" encoding=""utf-8""?><configuration><appSettings>" &
            $"<add key=""Data_XmlFileLocation"" value=""{_data}"" /><add key=""MultiTenantMode"" value=""false"" />" &
            $"<add key=""MobileServiceUrl"" value=""{_serviceUrl}"" />" &
            "</appSettings></configuration>")

        ' Prepared in a domain of its own with the program's settings, which is unloaded with its
        ' lock before the program runs.
        Dim setup = AppDomain.CurrentDomain.SetupInformation
        ' The preparation domain reads the same settings as the program later does, so Core code
        ' in DataPreparation sees the same MobileServiceUrl and data location.
        setup.ConfigurationFile = config
        Dim domain = AppDomain.CreateDomain("prepare", Nothing, setup)
        Try
            ' DataPreparation is a MarshalByRefObject, so the unwrapped object is a proxy and
            ' CreateGroups runs inside the new domain. Only the returned Guid array crosses back
            ' into the test domain.
            Dim preparation = DirectCast(domain.CreateInstanceAndUnwrap(GetType(DataPreparation).Assembly.FullName, GetType(DataPreparation).FullName), DataPreparation)
            Dim ids = preparation.CreateGroups(_data, _published, _publishedMobile)
            _groupId = ids(0)
            _mobileGroupId = ids(1)
        Finally
            ' Static fields belong to their AppDomain. Unloading therefore also discards the Core
            ' settings and licences that preparation set. It runs in Finally, so the domain goes
            ' away even when preparation throws.
            AppDomain.Unload(domain)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' The process may exit between the HasExited check and Kill, which throws. Errors are
            ' swallowed so that Dispose still releases the handle and deletes the files.
            If Not _mobileService.HasExited Then _mobileService.Kill()
        Catch
        End Try
        _mobileService.Dispose()
        Try
            ' The recursive delete covers the program copy, the data and the published files. A
            ' failure, such as a file still held by a lingering program process, is ignored so
            ' cleanup never fails a test.
            Directory.Delete(_root, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' CallerFilePath fills the parameter with this source file's path at compile time when the
    ''' caller passes nothing. The constructor relies on that to find the stubs folder.
    ''' </summary>
    Private Shared Function SourceFile(<Runtime.CompilerServices.CallerFilePath> Optional path As String = Nothing) As String
        Return path
    End Function

    Private Function Start(arguments As String) As Process
        ' The executable path is quoted so a temp path with spaces stays one argument. The test
        ' arguments are appended verbatim, including the brace expressions, which this code does
        ' not expand.
        Dim info As New ProcessStartInfo("mono", $"""{Path.Combine(_program, "PRIRADEXawsAdminUI.exe")}"" {arguments}") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        ' MONO_IOMAP=all makes Mono map file paths case-insensitively and accept backslashes in
        ' paths the program builds.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Diagnostics.Process.Start(info)
    End Function

    Private Function Run(arguments As String, ByRef output As String) As Integer
        Using process = Start(arguments)
            ' Both pipes are drained asynchronously before waiting. Otherwise a full stdout or
            ' stderr buffer could block the child, and WaitForExit would run into the timeout.
            Dim stdout = process.StandardOutput.ReadToEndAsync()
            Dim stderr = process.StandardError.ReadToEndAsync()
            ' The timeout is 120000 ms, two minutes. On a timeout the process is killed and the
            ' exception carries the arguments, so the hanging call can be identified.
            If Not process.WaitForExit(120000) Then
                process.Kill()
                Throw New TimeoutException(arguments)
            End If
            ' Stdout comes first and stderr is appended after it, not interleaved. The tests only
            ' search the combined text or show it in a failure message.
            output = stdout.Result & stderr.Result
            Return process.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' Runs the action in Silent mode on the desktop group and then on the mobile group; both must
    ''' exit with 0. Gives both outputs.
    ''' </summary>
    Private Function RunOnBoth(arguments As String) As String()
        Dim outputs As New List(Of String)
        ' Desktop runs first, so outputs(0) always belongs to the desktop group and outputs(1) to
        ' the mobile group. Each run is a separate program process.
        For Each id In {_groupId, _mobileGroupId}
            Dim output As String = Nothing
            ' A nonzero exit fails the test at once, and the program's own output becomes the
            ' assertion message.
            Assert.True(0 = Run($"/mode Silent /remarkGroupId {id} {arguments}", output), output)
            outputs.Add(output)
        Next
        Return outputs.ToArray()
    End Function

    ''' <summary>
    ''' The template text "Network switch replacement" exists only in the template. Finding it in
    ''' both published files shows that Create built the message from the template and that
    ''' publishing rewrote each group's file.
    ''' </summary>
    <Fact>
    Public Sub CreateMakesAMessageFromTheTemplateStoresAndPublishesIt()
        Dim outputs = RunOnBoth("/action Create /templateId maintenance /startTime {now+30} /publish true")

        Assert.Contains("Remark created and stored and published", outputs(0))
        Assert.Contains("Remark created and stored and published", outputs(1))
        Assert.Contains("Network switch replacement", File.ReadAllText(_published))
        Assert.Contains("Network switch replacement", File.ReadAllText(_publishedMobile))
    End Sub

    ''' <summary>
    ''' The prepared running remark has ExternalId INC-1 and runs from an hour ago until an hour
    ''' from now. A template message starting at {now} overlaps it, so the program reports the match
    ''' on externalId and creates nothing.
    ''' </summary>
    <Fact>
    Public Sub CreateIfNotExistingCreatesNothingBesideAnOverlappingMessageWithTheSameExternalId()
        Dim outputs = RunOnBoth("/action CreateIfNotExisting /templateId maintenance /startTime {now} /externalId INC-1")

        Assert.Contains("No message was created because an overlapping message with identical properties exists: externalId", outputs(0))
        Assert.Contains("No message was created because an overlapping message with identical properties exists: externalId", outputs(1))
    End Sub

    ''' <summary>
    ''' Both prepared remarks carry INC-1. After Disable, the running remark's reason must be gone
    ''' from each group's freshly published file.
    ''' </summary>
    <Fact>
    Public Sub DisableSwitchesTheMatchingMessageOffAndPublishes()
        Dim outputs = RunOnBoth("/action Disable /externalId INC-1 /publish true")

        Assert.Contains("Messages disabled and published: externalId", outputs(0))
        Assert.Contains("Messages disabled and published: externalId", outputs(1))
        Assert.DoesNotContain("Mail server maintenance", File.ReadAllText(_published))
        Assert.DoesNotContain("Mail server maintenance", File.ReadAllText(_publishedMobile))
    End Sub

    <Fact>
    Public Sub ResolveGivesTheMatchingMessageAResolveMessageAndPublishes()
        ' The display duration of 90 must reach the published XML as the resolveMessage element's
        ' displayDuration attribute in both files.
        Dim outputs = RunOnBoth("/action Resolve /externalId INC-1 /displayDuration 90 /publish true")

        Assert.Contains("Messages resolved and published: externalId", outputs(0))
        Assert.Contains("Messages resolved and published: externalId", outputs(1))
        Assert.Contains("<resolveMessage displayDuration=""90""", File.ReadAllText(_published))
        Assert.Contains("<resolveMessage displayDuration=""90""", File.ReadAllText(_publishedMobile))
    End Sub

    <Fact>
    Public Sub PublishWritesTheFileEndpointAndNotifiesTheMobileDevices()
        ' A phone registers itself with the mobile group, as after reading the published file.
        Using client As New WebClient()
            ' The device is registered directly through the service's client API under the mobile
            ' group's ID. The mobile Publish run therefore reports exactly one notified device.
            client.Headers(HttpRequestHeader.ContentType) = "application/json"
            client.UploadString($"{_serviceUrl}/client/remarkgroups/{_mobileGroupId}/devices", "{""Owner"":""anna.berg"",""Domain"":""contoso.example""}")
        End Using

        Dim outputs = RunOnBoth("/action Publish")

        ' Only the mobile output is checked for the notification count. The desktop group has no
        ' devices registered with the service.
        Assert.Contains("Remark group published", outputs(0))
        Assert.Contains("Mail server maintenance", File.ReadAllText(_published))
        Assert.Contains("Remark group published ( notification was directly sent to 1 devices.)", outputs(1))
        Assert.Contains("Mail server maintenance", File.ReadAllText(_publishedMobile))
    End Sub

    ''' <summary>
    ''' The ended remark started four days and an hour ago and ended two hours later, so about three
    ''' days and 23 hours ago. The running remark ends an hour from now. A threshold between the two
    ''' archives exactly one remark per group.
    ''' </summary>
    <Fact>
    Public Sub ArchiveMovesTheMessagesThatEndedBeforeTheThreshold()
        Dim outputs = RunOnBoth("/action Archive /threshold {now-2880}")

        Assert.Matches("Messages that ended before .* were archived: 1", outputs(0))
        Assert.Matches("Messages that ended before .* were archived: 1", outputs(1))
    End Sub

    <Fact>
    Public Sub ResultUIShowsTheResultInADialogAndExitsWhenItIsClosed()
        ' Windows of the same title that other tests left on the shared display are not the dialog.
        Dim earlier = ResultDialog.FindAll(Texts.Common_ProductName)
        ' In ResultUI mode the program shows its result in a dialog and keeps running. In Silent
        ' mode it only writes output and exits, as in the other tests.
        Using process = Start($"/action Publish /mode ResultUI /remarkGroupId {_groupId}")
            Dim stdout = process.StandardOutput.ReadToEndAsync()
            Dim stderr = process.StandardError.ReadToEndAsync()
            Try
                ' The result dialog carries the product name; the group is published before it.
                Dim dialog = ResultDialog.WaitFor(Texts.Common_ProductName, TimeSpan.FromSeconds(60), earlier)
                ' WaitFor polls for up to 60 seconds and ignores the windows recorded in earlier.
                ' A zero handle means no new window with the product name appeared.
                Assert.True(dialog <> IntPtr.Zero, "No result dialog appeared.")
                ' The program must still be running while its dialog is open. It waits for the
                ' dialog, yet it has already written the published file.
                Assert.False(process.HasExited)
                Assert.Contains("Mail server maintenance", File.ReadAllText(_published))

                ' The dialog is closed through a WM_DELETE_WINDOW client message, with no window
                ' manager involved. The program must then exit within 60000 ms.
                ResultDialog.Close(dialog)
                Assert.True(process.WaitForExit(60000), "The program did not end after its dialog was closed.")
            Finally
                ' Killing the process in Finally keeps a failed assertion from leaving a window
                ' with the product title behind. Later title searches on the shared display would
                ' otherwise find it.
                If Not process.HasExited Then process.Kill()
            End Try
            ' The Result values wait until each stream has been read to its end, so the full
            ' output is available for the message and the check below.
            Assert.True(0 = process.ExitCode, stdout.Result & stderr.Result)
            Assert.Contains("Remark group published", stdout.Result)
        End Using
    End Sub

    <Fact>
    Public Sub ArgumentErrorsEndWithTheirCodedExitValues()
        Dim output As String = Nothing

        ' Class 2 (command line) * 10 + MissingArgument (2).
        Assert.Equal(22, Run("/action Publish /mode Silent", output))
        ' The error text names the missing argument. The second case below uses a new random GUID,
        ' which matches no prepared group.
        Assert.Contains("remarkGroupId", output)

        ' Class 2 * 10 + NoMessageGroupWithTheSpecifiedRemarkGroupIdFound (4).
        Assert.Equal(24, Run($"/action Publish /mode Silent /remarkGroupId {Guid.NewGuid()}", output))
    End Sub
End Class

''' <summary>
''' Runs alone: the result dialog is found by its title on the display the other tests share.
''' </summary>
<CollectionDefinition(NameOf(CommandLineTests), DisableParallelization:=True)>
Public Class CommandLineTestsCollection
End Class

''' <summary>
''' The top-level window of another process on the X display (Xvfb), found by its title and
''' closed as a window manager closes it (WM_DELETE_WINDOW).
''' </summary>
Friend Module ResultDialog
    ''' <summary>
    ''' Each call resolves this shared object through P/Invoke, so these tests need libX11 and a
    ''' reachable X display.
    ''' </summary>
    Private Const Library As String = "libX11.so.6"

    <DllImport(Library)> Private Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport(Library)> Private Function XCloseDisplay(display As IntPtr) As Integer
    End Function
    <DllImport(Library)> Private Function XDefaultRootWindow(display As IntPtr) As IntPtr
    End Function
    <DllImport(Library)> Private Function XQueryTree(display As IntPtr, window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport(Library)> Private Function XFetchName(display As IntPtr, window As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <DllImport(Library)> Private Function XFree(data As IntPtr) As Integer
    End Function
    <DllImport(Library)> Private Function XInternAtom(display As IntPtr, name As String, onlyIfExists As Boolean) As IntPtr
    End Function
    ''' <summary>
    ''' The Long array is marshalled as a pointer to its first element, which stands in for the
    ''' XEvent pointer that XSendEvent expects.
    ''' </summary>
    <DllImport(Library)> Private Function XSendEvent(display As IntPtr, window As IntPtr, propagate As Boolean, eventMask As IntPtr, xevent As Long()) As Integer
    End Function
    <DllImport(Library)> Private Function XFlush(display As IntPtr) As Integer
    End Function

    Public Function WaitFor(title As String, timeout As TimeSpan, earlier As List(Of IntPtr)) As IntPtr
        ' The deadline is computed once in UTC, so a local clock change during the wait doesn't
        ' move it.
        Dim deadline = Date.UtcNow + timeout
        Do
            ' Except drops the windows that existed before the program started. FirstOrDefault
            ' returns IntPtr.Zero when nothing new matches, and the first new match in tree order
            ' wins.
            Dim found = FindAll(title).Except(earlier).FirstOrDefault()
            If found <> IntPtr.Zero Then Return found
            ' The loop polls every 250 ms. It checks at least once, even with a zero timeout, and
            ' then returns IntPtr.Zero.
            Threading.Thread.Sleep(250)
        Loop While Date.UtcNow < deadline
        Return IntPtr.Zero
    End Function

    Public Function FindAll(title As String) As List(Of IntPtr)
        Dim result As New List(Of IntPtr)
        ' A null name connects to the display named by the DISPLAY environment variable. Each call
        ' opens its own connection and closes it in Finally.
        Dim display = XOpenDisplay(IntPtr.Zero)
        Try
            ' The search walks the whole window tree depth first from the root and collects every
            ' window whose name matches.
            Find(display, XDefaultRootWindow(display), title, result)
        Finally
            XCloseDisplay(display)
        End Try
        Return result
    End Function

    Private Sub Find(display As IntPtr, window As IntPtr, title As String, result As List(Of IntPtr))
        Dim root, parent, children As IntPtr
        Dim count As Integer
        ' XQueryTree returns zero on failure. In that case no children array was allocated, so the
        ' method returns before the Try and its XFree.
        If XQueryTree(display, window, root, parent, children, count) = 0 Then Return
        Try
            For index = 0 To count - 1
                ' The children pointer holds count window IDs side by side. Index 2 on a 64-bit
                ' system is read at byte offset 16.
                Dim child = Marshal.ReadIntPtr(children, index * IntPtr.Size)
                Dim name As IntPtr
                ' The name is copied into a managed string before XFree releases Xlib's buffer. A
                ' window without a name is skipped for matching but is still searched below.
                If XFetchName(display, child, name) <> 0 AndAlso name <> IntPtr.Zero Then
                    Dim text = Marshal.PtrToStringAnsi(name)
                    XFree(name)
                    ' The comparison is exact and case-sensitive.
                    If text = title Then result.Add(child)
                End If
                ' The search recurses into every child whether or not it matched, so a titled
                ' window nested under a frame or other parent is still found.
                Find(display, child, title, result)
            Next
        Finally
            ' The children array belongs to Xlib. It is freed in Finally, even when a nested call
            ' throws.
            If children <> IntPtr.Zero Then XFree(children)
        End Try
    End Sub

    Public Sub Close(window As IntPtr)
        Dim display = XOpenDisplay(IntPtr.Zero)
        Try
            ' XClientMessageEvent on 64 bits: type, serial, send_event, display, window,
            ' message_type, format, data.l(0..4), padded to the size of an XEvent.
            Dim xevent(23) As Long
            ' 24 Longs give 192 bytes, the size of an XEvent on 64 bits. The serial slot at index
            ' 1 stays 0.
            xevent(0) = 33 ' ClientMessage
            ' This is the send_event flag, set to true.
            xevent(2) = 1
            ' These are the display and the target window, the fields at indexes 3 and 4 that the
            ' layout above names.
            xevent(3) = display.ToInt64()
            xevent(4) = window.ToInt64()
            ' The message type is WM_PROTOCOLS. Format 32 makes the data read as longs, and
            ' data.l(0) at index 7 holds the WM_DELETE_WINDOW atom. The receiving toolkit treats
            ' this as a close request.
            xevent(5) = XInternAtom(display, "WM_PROTOCOLS", False).ToInt64()
            xevent(6) = 32
            xevent(7) = XInternAtom(display, "WM_DELETE_WINDOW", False).ToInt64()
            ' An event mask of zero delivers the event only to the client that created the window,
            ' that is, the program under test.
            XSendEvent(display, window, False, IntPtr.Zero, xevent)
            ' XFlush pushes the buffered request to the server before Finally closes the
            ' connection.
            XFlush(display)
        Finally
            XCloseDisplay(display)
        End Try
    End Sub
End Module

''' <summary>
''' Creates Data.xml with a desktop and a mobile group that publish unencrypted to files, each with
''' a running message (external ID INC-1) and one that ended three days ago, and a template
''' "maintenance" with a desktop and a mobile message.
''' </summary>
Public Class DataPreparation
    Inherits MarshalByRefObject

    Public Function CreateGroups(folder As String, target As String, mobileTarget As String) As Guid()
        ' Every Core call below depends on these static settings, so they are set first. They live
        ' only in this AppDomain and disappear when the domain unloads.
        ApplicationSettings.TenantPath = folder
        ApplicationSettings.IsAdminModeEnabled = True
        Directory.CreateDirectory(folder)
        ' The mobile licence must be loaded here, because its CustomerId is passed when the mobile
        ' group is registered below.
        LicenceLoader.LoadDesktopClientsLicence()
        LicenceLoader.LoadMobileClientsLicence()
        ' The delegate creates the data source when it is unavailable. Opening against an empty
        ' folder therefore makes a new Data.xml instead of failing.
        Dim opened = DataSource.GetDataSource(Provider.ProviderType.Xml).Open(True,
                                        New DataSource.UnavailableDataSourceDelegate(Sub(e) e.DataSource.Create()),
                                        Nothing, Nothing, Nothing, Nothing, Nothing)
        If Not opened Then Throw New InvalidOperationException("The data source did not open.")

        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        group.Endpoints.Add(CreateEndpoint(target))
        ' The group list is stored first. The group's remarks are stored separately below through
        ' group.Remarks.Store.
        RemarkGroups.List.Add(group.ID, group)
        RemarkGroups.List.Store()
        ' Two remarks go into each group and share ExternalId INC-1. The one that has not ended
        ' runs from now minus 1 h to now plus 1 h. The ended one runs from now minus 4 days 1 h to
        ' now minus 4 days plus 1 h.
        For Each ended In {False, True}
            Dim remark As Remark = Remark.CreateRemark(Guid.NewGuid(), group)
            Fill(remark.Reason, remark.Message, If(ended, "Printer outage", "Mail server maintenance"))
            remark.ExternalId = "INC-1"
            remark.StartTime = Date.Now.AddDays(If(ended, -4, 0)).AddHours(-1)
            remark.EndTime = remark.StartTime.AddHours(2)
            group.Remarks.Add(remark)
        Next
        group.Remarks.Store()

        ' Registered at the mobile service first, as the group dialog does.
        Dim mobileId = Guid.NewGuid()
        ' MobileService.Instance uses this domain's config, so the call goes to the local service.
        ' The permission token it returns is required to construct the mobile group with the same
        ' ID.
        Dim permissionToken = MobileService.Instance.RegisterRemarkGroup(mobileId, Licence.GetLicence(Licence.ProductType.MobileClients).CustomerId, New Uri("http://127.0.0.1/mobile.xml"))
        Dim mobileGroup = MobileRemarkGroup.CreateRemarkGroup(mobileId, permissionToken)
        mobileGroup.Name = "Field staff"
        ' The URI given to the service at registration also becomes the group's public client
        ' access location.
        mobileGroup.PublicClientAccessLocation = New Uri("http://127.0.0.1/mobile.xml")
        mobileGroup.Endpoints.Add(CreateEndpoint(mobileTarget))
        MobileRemarkGroups.List.Add(mobileGroup.ID, mobileGroup)
        MobileRemarkGroups.List.Store()
        ' The same two remarks as for the desktop group, so each test can expect identical
        ' outcomes from both groups.
        For Each ended In {False, True}
            Dim remark = MobileRemark.CreateRemark(Guid.NewGuid(), mobileGroup)
            Fill(remark.Reason, remark.Message, If(ended, "Printer outage", "Mail server maintenance"))
            remark.ExternalId = "INC-1"
            remark.StartTime = Date.Now.AddDays(If(ended, -4, 0)).AddHours(-1)
            remark.EndTime = remark.StartTime.AddHours(2)
            mobileGroup.Remarks.Add(remark)
        Next
        mobileGroup.Remarks.Store()

        ' The key "maintenance" is what /templateId maintenance in the Create tests refers to.
        Dim template = RemarkTemplate.CreateTemplate(Guid.NewGuid(), "maintenance")
        template.Name = "Maintenance"
        template.Remark = Remark.CreateRemark(Guid.NewGuid(), group)
        template.MobileRemark = MobileRemark.CreateRemark(Guid.NewGuid(), mobileGroup)
        Fill(template.Remark.Reason, template.Remark.Message, "Network switch replacement")
        Fill(template.MobileRemark.Reason, template.MobileRemark.Message, "Network switch replacement")
        template.Remark.StartTime = Date.Now
        template.Remark.EndTime = Date.Now.AddHours(1)
        ' The mobile template message shares the desktop message's start and end, one hour from
        ' its creation time.
        template.MobileRemark.StartTime = template.Remark.StartTime
        template.MobileRemark.EndTime = template.Remark.EndTime
        RemarkTemplates.List.RootTemplateFolder.Templates.Add(template.ID, template)
        RemarkTemplates.List.Store()

        ' Closing here, before the domain unload, releases the data source's hold on Data.xml
        ' before the program opens it.
        DataSource.Current.Close()
        ' The order, desktop then mobile, is what the constructor relies on for ids(0) and ids(1).
        Return {group.ID, mobileGroup.ID}
    End Function

    Private Shared Function CreateEndpoint(target As String) As FileEndpoint
        Dim endpoint = FileEndpoint.CreateFileEndpoint(Guid.NewGuid())
        endpoint.Path = target
        endpoint.PublishMethod = FileEndpoint.FilePublishMethod.DeleteCreate
        ' EncryptionOption.None keeps the published XML readable, so the tests can search it with
        ' plain string checks.
        endpoint.OutputFormat = New OutputFormatDefault(EncryptionOption.None)
        endpoint.PrePublishScript = String.Empty
        endpoint.PostPublishScript = String.Empty
        Return endpoint
    End Function

    Private Shared Sub Fill(reason As MultilingualString, message As MultilingualString, text As String)
        reason.Default = text
        ' Every message body is the same, and only the reason carries the distinguishing text that
        ' the tests look for.
        message.Default = "<Text>Please save your work.</Text>"
    End Sub
End Class
