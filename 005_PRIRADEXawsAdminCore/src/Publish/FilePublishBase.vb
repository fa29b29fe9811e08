' Publishes remark groups as output files on a file-system endpoint and records the result. Each
' publish method picks its output by the endpoint's format and builds an XML or JavaScript file
' object. It runs the endpoint's pre-publish script, then hands a write callback to the subclass's
' OnPublish, which decides the working path. Afterwards it runs the post-publish script and
' updates remark, database and endpoint state. The write callbacks serialize into a memory stream
' and send it through CreateFile, retrying about once a second until the endpoint's publish
' timeout. CreateFile and the other file helpers are also exposed through IWebClientPublish, so a
' WebClientPublish can write its files through this same instance.
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Publish.Xml
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.ExceptionHandling
Imports System.Security.Principal

Namespace Publish
''' <summary>
''' Abstract base class for publishers that are publishing to file based destinations.
''' </summary>
Friend MustInherit Class FilePublishBase
    Implements IPublish
    Implements IWebClientPublish

#Region "Constants"
    ''' <summary>
    ''' Key paired with the endpoint's absolute publish path when the pre- and post-publish scripts
    ''' are run.
    ''' </summary>
    Protected Const PublishPathVariableName As String = "PRIRADEX_AWS_PUBLISH_PATH"

    ''' <summary>
    ''' We use this timespan for reducing the logging of CreateFile operations.
    ''' </summary>
    Protected Const EXCEPTION_SLEEP_TIME_IN_MILLISECONDS As Integer = 1000

#End Region

#Region "Private Variables"

    ''' <summary>
    ''' The one endpoint this publisher serves for its whole lifetime. It supplies the target path,
    ''' output format, timeout and scripts, and its publication and session fields are updated after
    ''' a publish.
    ''' </summary>
    Protected ReadOnly _endpoint As FileEndpoint

#End Region

#Region "Constructor"

    Protected Sub New(endpoint As FileEndpoint)
        _endpoint = endpoint
    End Sub

#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' OnPublish performs the physical publishing to a file endpoint.
    ''' </summary>
    ''' <param name="publishPath">The path for publishing as returned by endpoint.GetAbsolutePath().</param>
    ''' <param name="writeFile">An Action that creates the actual Xml content.</param>
    Protected MustOverride Sub OnPublish(publishPath As String, writeFile As Action(Of String))

#End Region

#Region "IPublish Implementation"

    ''' <summary>
    ''' Loads all Default Ouput Remarks and publishes the default ouput xml file to the endpoint path.
    ''' </summary>
    Public Sub PublishDefault(remarkGroup As RemarkGroup, remarks As List(Of Remark)) Implements IPublish.PublishDefault
        ' The final absolute path: both scripts receive it, while the write callback receives
        ' whatever working path OnPublish chooses to pass.
        Dim path = _endpoint.GetAbsolutePath()
        ' Desktop client licence; its expiry date sets the upper bound on which remarks are
        ' written below.
        Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)

        Dim filteredRemarks As List(Of Remark)

        Select Case _endpoint.OutputFormat.Type
            Case OutputFormatType.Default
                Dim format = _endpoint.OutputFormat.OfType(Of OutputFormatDefault)()

                ' Keeps enabled remarks whose current end time is not after the licence expiry.
                ' For example, a remark ending one day after expiry is left out of the file, but
                ' like every other remark passed in, it is still marked as published below.
                filteredRemarks = remarks.Where(Function(r) r.Enabled AndAlso r.CurrentEndTime <= currentLicence.ExpiryDate).ToList()

                ' The client session value comes from the endpoint, and the sync interval and
                ' shutdown flag come from the group.
                Dim defaultXml As New DefaultXmlFile(currentLicence, _endpoint.ClientSession, remarkGroup.SyncInterval, remarkGroup.Shutdown, remarkGroup, filteredRemarks)

                ' The pre-publish script runs before any write, so it still sees the previous
                ' output at path.
                OnExecutePrePublishScript(_endpoint.PrePublishScript, path)
                ' The lambda defers serialization until OnPublish calls it with its working path;
                ' encryption is taken from the Default format settings.
                OnPublish(path, Sub(workingPath) CreateOrOverwriteDefaultFile(defaultXml, workingPath, _endpoint.PublishTimeout, format.EncryptionOption))
            Case OutputFormatType.Web
                Dim format = _endpoint.OutputFormat.OfType(Of OutputFormatWeb)()

                ' Web output also requires IncludeInWebOutput, so a remark can appear in the XML
                ' output but not in the web output.
                filteredRemarks = remarks.Where(Function(r) r.Enabled AndAlso r.IncludeInWebOutput AndAlso r.CurrentEndTime <= currentLicence.ExpiryDate).ToList()

                Dim defaultJavaScript As New DefaultJavaScriptFile(currentLicence, remarkGroup, filteredRemarks, _endpoint)

                OnExecutePrePublishScript(_endpoint.PrePublishScript, path)
                OnPublish(path, Sub(workingPath)
                                    ' The web client is published inside the callback, ahead of
                                    ' the JavaScript data file, each time OnPublish invokes it. It
                                    ' targets the endpoint's absolute path, not workingPath.
                                    If format.WithWebClient Then
                                        PublishWebClient(defaultJavaScript.RemarkGroupId)
                                    End If

                                    CreateOrOverwriteWebFile(defaultJavaScript, workingPath, _endpoint.PublishTimeout)
                                End Sub)
            Case Else
                ' Any other format type stops here, before any script runs or any state changes.
                Throw New NotImplementedException("Dieses Ausgabeformat wird nicht unterstützt.")
        End Select

        ' Reached only when OnPublish returned without throwing; a failed write leaves remarks,
        ' database and endpoint untouched.
        OnExecutePostPublishScript(_endpoint.PostPublishScript, path)

        Dim publishDate = DateTime.Now
        ' Windows account name of the user running the process, stored as the publisher.
        Dim publishedBy = WindowsIdentity.GetCurrent().Name

        ' mark remarks as published
        For Each remark As Remark In remarks
            ' Every remark passed in is marked, including those the filter kept out of the file.
            remark.MarkAsPublished()
        Next

        ' save in db
        Data.Provider.GetCurrentProvider().MarkRemarksAsPublished(remarkGroup, remarks, publishDate)
        ' The same publishDate is written for the remarks and the endpoint, so both database
        ' records carry one timestamp.
        Data.Provider.GetCurrentProvider().MarkEndPointAsPublished(remarkGroup, _endpoint, publishedBy, publishDate)
        remarkGroup.MarkAsPublished(_endpoint)

        ' update endpoint
        _endpoint.PublishingDate = DateTime.Now
        _endpoint.PublishedBy = publishedBy
        ' Clearing the flag means the endpoint no longer counts as awaiting publication.
        _endpoint.PendingPublication = False
    End Sub

    ''' <summary>
    ''' Loads all Mobile Ouput Remarks and publishes the mobile ouput file to the endpoint path.
    ''' </summary>
    Public Sub PublishMobile(remarkGroup As MobileRemarkGroup, remarks As List(Of MobileRemark)) Implements IPublish.PublishMobile
        ' Follows the same sequence as PublishDefault, but with the mobile client licence and
        ' mobile file types. Unlike PublishDefault, it leaves the endpoint's PublishingDate,
        ' PublishedBy and PendingPublication as they are.
        Dim path = _endpoint.GetAbsolutePath()
        Dim currentLicence = Licence.GetLicence(Licence.ProductType.MobileClients)

        Dim filteredRemarks As List(Of MobileRemark)

        Select Case _endpoint.OutputFormat.Type
            Case OutputFormatType.Default
                Dim format = _endpoint.OutputFormat.OfType(Of OutputFormatDefault)()

                filteredRemarks = remarks.Where(Function(r) r.Enabled AndAlso r.CurrentEndTime <= currentLicence.ExpiryDate).ToList()

                ' The mobile XML receives only licence, group and remarks: no client session, sync
                ' interval or shutdown values.
                Dim mobileXml As New MobileXmlFile(currentLicence, remarkGroup, filteredRemarks)

                OnExecutePrePublishScript(_endpoint.PrePublishScript, path)
                OnPublish(path, Sub(workingPath) CreateOrOverwriteDefaultFile(mobileXml, workingPath, _endpoint.PublishTimeout, format.EncryptionOption))
            Case OutputFormatType.Web
                Dim format = _endpoint.OutputFormat.OfType(Of OutputFormatWeb)()

                filteredRemarks = remarks.Where(Function(r) r.Enabled AndAlso r.IncludeInWebOutput AndAlso r.CurrentEndTime <= currentLicence.ExpiryDate).ToList()

                Dim mobileJavaScript As New MobileJavaScriptFile(currentLicence, remarkGroup, filteredRemarks, _endpoint)

                OnExecutePrePublishScript(_endpoint.PrePublishScript, path)
                OnPublish(path, Sub(workingPath)
                                    If format.WithWebClient Then
                                        PublishWebClient(mobileJavaScript.RemarkGroupId)
                                    End If

                                    CreateOrOverwriteWebFile(mobileJavaScript, workingPath, _endpoint.PublishTimeout)
                                End Sub)
            Case Else
                Throw New NotImplementedException("Dieses Ausgabeformat wird für die Mobilen Clients nicht unterstützt.")
        End Select

        OnExecutePostPublishScript(_endpoint.PostPublishScript, path)

        Dim publishDate = DateTime.Now
        Dim publishedBy = WindowsIdentity.GetCurrent().Name

        ' mark remarks as published
        For Each remark As MobileRemark In remarks
            remark.MarkAsPublished()
        Next

        ' save in db
        Data.Provider.GetCurrentProvider().MarkMobileRemarksAsPublished(remarkGroup, remarks, publishDate)
        Data.Provider.GetCurrentProvider().MarkEndPointAsPublished(remarkGroup, _endpoint, publishedBy, publishDate)
        remarkGroup.MarkAsPublished(_endpoint)
    End Sub

    Public Sub PublishRestart(remarkGroup As RemarkGroup) Implements IPublish.PublishRestart
        ' Restarts are supported only in the Default XML format; other formats throw before any
        ' script runs.
        If _endpoint.OutputFormat.Type <> OutputFormatType.Default Then Throw New NotSupportedException("Oberflächen unterstützen keine Neustarts.")

        Dim path = _endpoint.GetAbsolutePath()
        Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)

        ' The pre-publish script runs before the existing file is checked or read.
        OnExecutePrePublishScript(_endpoint.PrePublishScript, path)

        Dim defaultXml As DefaultXmlFile
        ' Checks the final path. Either branch yields a file whose restart value is ClientSession
        ' + 1; for example, session 7 produces 8.
        If Not File.Exists(path) Then
            ' if the file does not exist there is no publishing for this group or the file has been deleted manually by someone
            ' create a default xml without remarks so that apps can continue
            defaultXml = New DefaultXmlFile(currentLicence, _endpoint.ClientSession + 1, remarkGroup.SyncInterval, remarkGroup.Shutdown, remarkGroup, New List(Of Remark))
        Else
            ' load the xml file from the repository
            defaultXml = New DefaultXmlFile(currentLicence, remarkGroup)
            ' Reads the currently published file back, retrying until the publish timeout, so its
            ' existing remarks are kept and only the restart value changes.
            LoadXmlFile(defaultXml, path, _endpoint.PublishTimeout, remarkGroup)

            ' simply reset the Restart Timestamp
            defaultXml.LastRestartTimestamp = _endpoint.ClientSession + 1
        End If

        ' Rewritten through the same OnPublish callback as a normal publish, with encryption from
        ' the Default format.
        OnPublish(path, Sub(workingPath) CreateOrOverwriteDefaultFile(defaultXml, workingPath, _endpoint.PublishTimeout, _endpoint.OutputFormat.OfType(Of OutputFormatDefault)().EncryptionOption))
        OnExecutePostPublishScript(_endpoint.PostPublishScript, path)

        ' The endpoint adopts the new value only after the write and the post script succeed, so
        ' the next restart counts on from it (8 becomes 9).
        _endpoint.ClientSession = defaultXml.LastRestartTimestamp
        remarkGroup.MarkAsRestarted(_endpoint)
    End Sub

    Public Sub CreatePreview(remark As RemarkBase) Implements IPublish.CreatePreview
        ' Remark previews need the Default format, while StandaloneRemark previews are written in
        ' any format; any other RemarkBase type produces nothing.
        If TypeOf remark Is Remark Then
            If _endpoint.OutputFormat.Type <> OutputFormatType.Default Then Throw New NotSupportedException("Die Vorschau auf Oberflächen wird noch nicht unterstützt.")
            ' The preview is written straight to the absolute path, bypassing OnPublish and both
            ' scripts.
            PublishDefaultPreview(DirectCast(remark, Remark), _endpoint.GetAbsolutePath())
        ElseIf TypeOf remark Is StandaloneRemark Then
            PublishStandalonePreview(DirectCast(remark, StandaloneRemark))
        End If
    End Sub

    ''' <summary>
    ''' Publishes a standalone remark as xml file to the endpoint path.
    ''' Only the default output format is supported.
    ''' </summary>
    Public Sub PublishStandalone(remark As StandaloneRemark) Implements IPublish.PublishStandalone
        If _endpoint.OutputFormat.Type <> OutputFormatType.Default Then Throw New NotSupportedException("Der ""Alleinstehende Nachricht"" wird noch nicht unterstützt.")

        Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)

        ' An expired desktop licence blocks standalone publishing with error code 0738; the
        ' standalone preview path performs no such check.
        If currentLicence.IsExpired Then
            Throw New PublishException(PublishException.ExMsg.RemarkOutOfDemoPeriod, "0738", ErrorSeverity.Higher)
        End If

        Dim xmlFile = New StandaloneXmlFile(currentLicence, remark, remark.Timeout)

        ' Written directly to the absolute path with a single CreateFile call: there is no
        ' OnPublish, no scripts, no retries, and no publish state is recorded.
        CreateOrOverwriteStandaloneFile(xmlFile, _endpoint.GetAbsolutePath(), _endpoint.OutputFormat.OfType(Of OutputFormatDefault)().EncryptionOption)
    End Sub

#End Region

#Region "Private Methods"

    Private Sub PublishWebClient(remarkGroupId As Guid)
        ' Passes Me as the IWebClientPublish, so the web client's file operations go through this
        ' class's helpers, rooted at the endpoint's absolute path as a Uri.
        Dim publisher = New WebClientPublish(Me, remarkGroupId, New Uri(_endpoint.GetAbsolutePath))
        publisher.Publish()
    End Sub

    Private Sub PublishDefaultPreview(remark As Remark, path As String)
        ' create a default xml file containing our one and only remark
        Dim filteredRemarks As New List(Of Remark)
        filteredRemarks.Add(remark)

        Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)
        ' Preview settings: client session 0, sync interval 5, no shutdown, and the remark's own
        ' group.
        Dim defaultXml As New DefaultXmlFile(currentLicence, 0, 5, False, remark.RemarkGroup, filteredRemarks)

        ' call the same routine that's being used for actual publishing
        CreateOrOverwriteDefaultFile(defaultXml, path, 0, EncryptionOption.None)
    End Sub

    Private Sub PublishStandalonePreview(remark As StandaloneRemark)
        Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)
        Dim xmlFile = New StandaloneXmlFile(currentLicence, remark, remark.Timeout)
        ' Encryption is forced off for previews, so the written file is plain signed XML.
        CreateOrOverwriteStandaloneFile(xmlFile, _endpoint.GetAbsolutePath(), EncryptionOption.None)
    End Sub

    ''' <summary>
    ''' Serializes once into memory, then retries only the write. On any exception it sleeps one
    ''' second and tries again, until Helper.IsTimeoutElapsed, measured from the UTC start time,
    ''' reports the timeout; then it rethrows the last exception. Because CreateFile rewinds the
    ''' stream, every attempt writes the full content.
    ''' </summary>
    Private Sub CreateOrOverwriteDefaultFile(xmlFile As XmlFileBase, path As String, publishTimeout As Integer, encryptionOption As EncryptionOption)
        Dim timestampStartPublish = DateTime.UtcNow
        Dim isPublished As Boolean = False

        ' create the file
        Using stream As New MemoryStream
            ' Disposing the writer also disposes the memory stream, so all write attempts happen
            ' inside this block.
            Using sw As New StreamWriter(stream, Encoding.UTF8) ' save encoding of the file as UTF-8

                ' No remark tags and no custom key; the encryption option passed in decides
                ' whether the content is encrypted.
                xmlFile.Save(sw, encryptionOption, False, Nothing)

                Do Until isPublished
                    Try
                        ' A new Uri is built from path on each attempt. A relative path makes the
                        ' Uri constructor throw, and that failure is retried like any other write
                        ' failure until the timeout.
                        CreateFile(New Uri(path), stream)

                        isPublished = True
                    Catch ex As Exception
                        ' if we hit the specified timeout for publishing we give up
                        If Helper.IsTimeoutElapsed(timestampStartPublish, publishTimeout) Then
                            Throw
                        Else
                            Thread.Sleep(EXCEPTION_SLEEP_TIME_IN_MILLISECONDS)
                        End If
                    End Try
                Loop
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Uses the same serialize-once, retry-the-write scheme as CreateOrOverwriteDefaultFile, for
    ''' JavaScript output that has no encryption option.
    ''' </summary>
    Private Sub CreateOrOverwriteWebFile(webFile As JavaScriptFileBase, path As String, publishTimeout As Integer)
        Dim timestampStartPublish = DateTime.UtcNow
        Dim isPublished As Boolean = False

        ' create the file
        Using stream As New MemoryStream
            Using sw As New StreamWriter(stream, Encoding.UTF8) ' save encoding of the file as UTF-8

                webFile.Save(sw)

                Do Until isPublished
                    Try
                        CreateFile(New Uri(path), stream)

                        isPublished = True
                    Catch ex As Exception
                        ' if we hit the specified timeout for publishing we give up
                        If Helper.IsTimeoutElapsed(timestampStartPublish, publishTimeout) Then
                            Throw
                        Else
                            Thread.Sleep(EXCEPTION_SLEEP_TIME_IN_MILLISECONDS)
                        End If
                    End Try
                Loop
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Only one attempt is made; any failure goes straight back to the caller.
    ''' </summary>
    Private Sub CreateOrOverwriteStandaloneFile(xmlFile As StandaloneXmlFile, path As String, encryptionOption As EncryptionOption)
        ' create the file
        Using stream As New MemoryStream
            Using sw As New StreamWriter(stream, Encoding.UTF8) ' save encoding of the file as UTF-8

                xmlFile.Save(sw, encryptionOption, False, Nothing)

                CreateFile(New Uri(path), stream)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Retries the whole read, not just the open. Any exception while opening or parsing waits a
    ''' second and starts over with a fresh reader until the timeout, then rethrows.
    ''' </summary>
    Private Sub LoadXmlFile(xmlFile As DefaultXmlFile, path As String, publishTimeout As Integer, remarkGroup As RemarkGroupBase)
        Dim timestampStartPublish = DateTime.UtcNow
        Dim isLoaded As Boolean = False

        ' first load the file
        Do Until isLoaded
            Try
                ' This StreamReader constructor also detects a byte order mark, so a file starting
                ' with the UTF-8 BOM that Encoding.UTF8 writers emit is decoded as UTF-8 rather
                ' than UTF-16.
                Using sr As New StreamReader(path, Encoding.Unicode)
                    xmlFile.Load(sr, remarkGroup, Nothing)
                End Using
                isLoaded = True
            Catch ex As Exception
                ' if we hit the specified timeout for publishing we give up
                If Helper.IsTimeoutElapsed(timestampStartPublish, publishTimeout) Then
                    Throw
                Else
                    Thread.Sleep(EXCEPTION_SLEEP_TIME_IN_MILLISECONDS)
                End If
            End Try
        Loop
    End Sub

#End Region

#Region "Helper Methods"

    Private Sub CreateFile(url As Uri, content As Stream) Implements IWebClientPublish.CreateFile
        ' LocalPath turns the file URI into a platform path; the rest of the method works only on
        ' that path.
        Dim filePath = url.LocalPath()

        ' make sure that the directory exists 
        CreateDirectoryRecursive(Path.GetDirectoryName(filePath))

        ' create the file
        content.Position = 0

        ' The content stream was rewound just before, so each retry copies from the start.
        ' FileMode.Create truncates an existing file instead of appending to it.
        Using stream As New FileStream(filePath, FileMode.Create)
            Helper.DisableFileDateMutationWhileWriting(stream.SafeFileHandle)

            content.CopyTo(stream)

            ' After the copy, the file's access dates are set through the open handle to the
            ' current UTC time, before the handle closes.
            Helper.SetFileAccessDates(stream.SafeFileHandle, DateTime.UtcNow)
        End Using
    End Sub

    Private Function IWebClientPublish_GetFileContent(url As Uri) As String Implements IWebClientPublish.GetFileContent
        Dim path = url.LocalPath()

        If Not File.Exists(path) Then
            ' Returning Nothing lets the web client tell a missing file apart from an empty one,
            ' which yields an empty string.
            Return Nothing
        Else
            ' Read as UTF-8, the encoding the writers in this class use.
            Return File.ReadAllText(path, Encoding.UTF8)
        End If
    End Function

    Private Function IWebClientPublish_FileExists(url As Uri) As Boolean Implements IWebClientPublish.FileExists
        Return File.Exists(url.LocalPath)
    End Function

    Private Function IWebClientPublish_DirectoryExists(url As Uri) As Boolean Implements IWebClientPublish.DirectoryExists
        Return Directory.Exists(url.LocalPath)
    End Function

    Private Sub IWebClientPublish_DeleteFile(url As Uri) Implements IWebClientPublish.DeleteFile
        File.Delete(url.LocalPath)
    End Sub

    Private Sub IWebClientPublish_DeleteDirectory(url As Uri) Implements IWebClientPublish.DeleteDirectory
        ' The true argument deletes the directory recursively, with all its contents.
        Directory.Delete(url.LocalPath, True)
    End Sub

    Private Sub IWebClientPublish_CreateDirectory(url As Uri) Implements IWebClientPublish.CreateDirectory
        If Not Directory.Exists(url.LocalPath) Then
            CreateDirectoryRecursive(url.LocalPath)
        End If
    End Sub

    ''' <summary>
    ''' Creates each missing directory from the outermost level inward. It walks up with
    ''' Path.GetDirectoryName, pushing paths until one exists or the parent is empty or Nothing,
    ''' then pops and creates them in order. For C:\a\b\c with only C:\a present, it pushes ...\c
    ''' then ...\b, and creates b before c.
    ''' </summary>
    Private Shared Sub CreateDirectoryRecursive(directoryPath As String)
        Dim missingDirectoryStack = New Stack(Of String)

        While Not String.IsNullOrWhiteSpace(directoryPath) AndAlso Not Directory.Exists(directoryPath)
            missingDirectoryStack.Push(directoryPath)
            directoryPath = Path.GetDirectoryName(directoryPath)
        End While

        While missingDirectoryStack.Count > 0
            directoryPath = missingDirectoryStack.Pop()
            Directory.CreateDirectory(directoryPath)
        End While
    End Sub

    Protected Shared Function AddTempSuffix(path As String) As String
        ' Appends the suffix to the full path, so out.xml becomes out.xml.temp.
        Return path + ".temp"
    End Function

    Protected Overridable Sub OnExecutePrePublishScript(script As String, publishPath As String)
        ' The script receives the publish path paired with PublishPathVariableName; the method is
        ' overridable so a subclass can replace or skip this step.
        Helper.ExecuteScript(script, New KeyValuePair(Of String, String)(PublishPathVariableName, publishPath))
    End Sub

    Protected Overridable Sub OnExecutePostPublishScript(script As String, publishPath As String)
        ' The same pairing for the post-publish script, which the publish methods run only after
        ' OnPublish has returned.
        Helper.ExecuteScript(script, New KeyValuePair(Of String, String)(PublishPathVariableName, publishPath))
    End Sub

#End Region

End Class
End Namespace
