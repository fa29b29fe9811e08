' Publishes remark groups to an FTP endpoint as a desktop or mobile XML file or as a JavaScript
' web file, uploaded to the endpoint's target path. The constructor builds and connects one
' FluentFTP client, optionally through an HTTP proxy and with TLS and data-connection settings
' taken from the endpoint; every later operation reuses that connection. Each publish call filters
' the remarks, builds the file object, runs the pre-publish script, uploads, runs the post-publish
' script and then records the publication in the data provider and on the objects. Every upload
' funnels into IWebClientPublish_CreateFile, and the same interface members are handed to
' WebClientPublish so it works over the shared client. Dispose disconnects and clears the client,
' so calls that reach _client afterwards find it Nothing.
Imports FluentFTP
Imports FluentFTP.Client.BaseClient
Imports FluentFTP.Exceptions
Imports FluentFTP.Proxy.SyncProxy
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports System.IO
Imports System.Net
Imports System.Security.Authentication
Imports System.Security.Principal
Imports System.Text

Namespace Publish.Xml

    Partial Public Class FtpPublish
        Implements IPublish, IWebClientPublish
        Implements IDisposable

        ''' <summary>
        ''' Supplies the target Uri, credentials, connection options, output format, scripts and
        ''' client session counter; PublishRestart writes the session counter back.
        ''' </summary>
        Private ReadOnly _endpoint As FtpEndpoint

        ''' <summary>
        ''' Either a plain client or the HTTP-proxy subclass, chosen in SetupFtpClient; connected
        ''' once in the constructor and cleared by DisposeFtpClient.
        ''' </summary>
        Private _client As FtpClient


#Region "Constructor"

        ''' <summary>
        ''' Connects right away; if setup or Connect throws, the partly built client is disposed and
        ''' cleared before the exception is rethrown, so a failed construction does not leave a
        ''' client open.
        ''' </summary>
        Public Sub New(endpoint As FtpEndpoint)
            _endpoint = endpoint
            Try
                StartupFtpClient()
            Catch
                If _client IsNot Nothing Then
                    _client.Dispose()
                    _client = Nothing
                End If
                Throw
            End Try
        End Sub

#End Region

#Region "Interface"

        ''' <summary>
        ''' Builds a DefaultXmlFile or DefaultJavaScriptFile according to the endpoint's output
        ''' format. Only enabled remarks whose CurrentEndTime is not later than the desktop licence
        ''' expiry go into the file, and web output also needs IncludeInWebOutput. A remark ending
        ''' one day after expiry is left out of the file but still marked as published, because the
        ''' marking steps use the unfiltered list.
        ''' </summary>
        Public Sub PublishDefault(remarkGroup As RemarkGroup, remarks As List(Of Remark)) Implements IPublish.PublishDefault
            Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)
            Select Case _endpoint.OutputFormat.Type
                Case OutputFormatType.Default
                    Dim formatInfo = _endpoint.OutputFormat.OfType(Of OutputFormatDefault)()

                    Dim remarksToShow = remarks _
                        .Where(Function(r) _
                                    r.Enabled _
                                    AndAlso r.CurrentEndTime <= currentLicence.ExpiryDate) _
                        .ToList

                    ' The desktop XML also carries the endpoint's client session plus the group's
                    ' sync interval and shutdown values.
                    Dim defaultFile As New DefaultXmlFile(currentLicence, _endpoint.ClientSession, remarkGroup.SyncInterval, remarkGroup.Shutdown, remarkGroup, remarksToShow)

                    ' The pre-publish script runs only after the file object is built, so an
                    ' unknown format type throws before any script runs.
                    OnExecutePrePublishScript(_endpoint.PrePublishScript)
                    WriteDefaultFile(defaultFile, formatInfo.EncryptionOption)
                Case OutputFormatType.Web
                    Dim formatInfo = _endpoint.OutputFormat.OfType(Of OutputFormatWeb)()

                    Dim remarksToShow = remarks _
                        .Where(Function(r) _
                                    r.Enabled _
                                    AndAlso r.IncludeInWebOutput _
                                    AndAlso r.CurrentEndTime <= currentLicence.ExpiryDate) _
                        .ToList

                    Dim webFile As New DefaultJavaScriptFile(currentLicence, remarkGroup, remarksToShow, _endpoint)

                    OnExecutePrePublishScript(_endpoint.PrePublishScript)
                    WriteWebFile(webFile, formatInfo.WithWebClient)
                Case Else
                    Throw New NotImplementedException(
                        <CriticalException>
                        </CriticalException>.GetMessage)
            End Select
            ' Reached only when the upload did not throw; a failed upload skips the post-publish
            ' script and all marking, leaving the group recorded as unpublished.
            OnExecutePostPublishScript(_endpoint.PostPublishScript)

            ' One timestamp is shared by the remark and endpoint records so they match;
            ' publishedBy is the current Windows account name.
            Dim publishedOn = Date.Now
            Dim publishedBy = WindowsIdentity.GetCurrent().Name
            Data.Provider.GetCurrentProvider().MarkRemarksAsPublished(remarkGroup, remarks, publishedOn)
            Data.Provider.GetCurrentProvider().MarkEndPointAsPublished(remarkGroup, _endpoint, publishedBy, publishedOn)
            For Each remark In remarks
                remark.MarkAsPublished()
            Next
            ' The in-memory group is marked only after both provider updates succeed.
            remarkGroup.MarkAsPublished(_endpoint)
        End Sub

        ''' <summary>
        ''' Mirrors PublishDefault but checks the mobile licence and builds mobile file types;
        ''' MobileXmlFile takes no session, sync interval or shutdown values.
        ''' </summary>
        Public Sub PublishMobile(remarkGroup As MobileRemarkGroup, remarks As List(Of MobileRemark)) Implements IPublish.PublishMobile
            Dim currentLicence = Licence.GetLicence(Licence.ProductType.MobileClients)
            Select Case _endpoint.OutputFormat.Type
                Case OutputFormatType.Default
                    Dim formatInfo = _endpoint.OutputFormat.OfType(Of OutputFormatDefault)()

                    Dim remarksToShow = remarks _
                        .Where(Function(r) _
                                    r.Enabled _
                                    AndAlso r.CurrentEndTime <= currentLicence.ExpiryDate) _
                        .ToList

                    Dim defaultFile As New MobileXmlFile(currentLicence, remarkGroup, remarksToShow)

                    OnExecutePrePublishScript(_endpoint.PrePublishScript)
                    WriteDefaultFile(defaultFile, formatInfo.EncryptionOption)
                Case OutputFormatType.Web
                    Dim formatInfo = _endpoint.OutputFormat.OfType(Of OutputFormatWeb)()

                    Dim remarksToShow = remarks _
                        .Where(Function(r) _
                                    r.Enabled _
                                    AndAlso r.IncludeInWebOutput _
                                    AndAlso r.CurrentEndTime <= currentLicence.ExpiryDate) _
                        .ToList

                    Dim webFile As New MobileJavaScriptFile(currentLicence, remarkGroup, remarksToShow, _endpoint)

                    OnExecutePrePublishScript(_endpoint.PrePublishScript)
                    WriteWebFile(webFile, formatInfo.WithWebClient)
                Case Else
                    Throw New NotImplementedException(
                        <CriticalException>
                        </CriticalException>.GetMessage)
            End Select
            OnExecutePostPublishScript(_endpoint.PostPublishScript)

            Dim publishedOn = Date.Now
            Dim publishedBy = WindowsIdentity.GetCurrent().Name
            ' Remarks go through the mobile-specific provider call, while the endpoint record uses
            ' the same call as the desktop path.
            Data.Provider.GetCurrentProvider().MarkMobileRemarksAsPublished(remarkGroup, remarks, publishedOn)
            Data.Provider.GetCurrentProvider().MarkEndPointAsPublished(remarkGroup, _endpoint, publishedBy, publishedOn)
            For Each remark In remarks
                remark.MarkAsPublished()
            Next
            remarkGroup.MarkAsPublished(_endpoint)
        End Sub

        ''' <summary>
        ''' Previews are not produced for FTP endpoints.
        ''' </summary>
        Public Sub CreatePreview(remark As RemarkBase) Implements IPublish.CreatePreview
            Throw New NotSupportedException
        End Sub


        ''' <summary>
        ''' Raises the client session by one; only the Default format is allowed. If the target file
        ''' exists it is downloaded and loaded so its content is kept and only LastRestartTimestamp
        ''' changes; otherwise an empty file is written. With ClientSession 4 the file is uploaded
        ''' with 5 and the endpoint then holds 5.
        ''' </summary>
        Public Sub PublishRestart(remarkGroup As RemarkGroup) Implements IPublish.PublishRestart
            If _endpoint.OutputFormat.Type <> OutputFormatType.Default Then
                Throw New NotSupportedException(
                    <CriticalException>
                    </CriticalException>.GetMessage)
            End If

            ' Runs before the download, so the script can affect the file that gets loaded.
            OnExecutePrePublishScript(_endpoint.PrePublishScript)

            Dim defaultFile As DefaultXmlFile
            Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)
            If _client.FileExists(GetUnrootedRelativePath(_endpoint.Target)) Then
                Using stream As New MemoryStream
                    _client.DownloadStream(stream, GetUnrootedRelativePath(_endpoint.Target))
                    ' DownloadStream leaves the position at the end; rewinding lets the reader see
                    ' the downloaded bytes.
                    stream.Position = 0
                    Using reader As New StreamReader(stream)
                        defaultFile = New DefaultXmlFile(currentLicence, remarkGroup)
                        defaultFile.Load(reader, remarkGroup, Nothing)
                    End Using
                    ' Set after Load so the value read from the server is overwritten.
                    defaultFile.LastRestartTimestamp = _endpoint.ClientSession + 1
                End Using
            Else
                defaultFile = New DefaultXmlFile(currentLicence, _endpoint.ClientSession + 1, remarkGroup.SyncInterval, remarkGroup.Shutdown, remarkGroup, New List(Of Remark))
            End If

            WriteDefaultFile(defaultFile, _endpoint.OutputFormat.OfType(Of OutputFormatDefault).EncryptionOption)

            OnExecutePostPublishScript(_endpoint.PostPublishScript)

            ' Updated only after upload and post-publish script succeed; a failure leaves the
            ' counter unchanged, so the next restart writes the same value again.
            _endpoint.ClientSession = defaultFile.LastRestartTimestamp
            remarkGroup.MarkAsRestarted(_endpoint)
        End Sub

        Public Sub PublishStandalone(remark As StandaloneRemark) Implements IPublish.PublishStandalone
            Throw New NotSupportedException(
                <CriticalException>
                </CriticalException>.GetMessage)
        End Sub

        ''' <summary>
        ''' Overridable hooks; both run the given script with an empty argument array.
        ''' </summary>
        Protected Overridable Sub OnExecutePrePublishScript(script As String)
            Call Helper.ExecuteScript(script, {})
        End Sub

        Protected Overridable Sub OnExecutePostPublishScript(script As String)
            Call Helper.ExecuteScript(script, {})
        End Sub

#End Region

#Region "Methods"

#Region "Client Methods"

        ''' <summary>
        ''' SetupFtpClient must create _client before credentials and the certificate handler are
        ''' attached, and every Config value is set before Connect because they govern the handshake
        ''' and data channels. SslProtocols.None leaves the protocol version to the system default.
        ''' </summary>
        Private Sub StartupFtpClient()
            SetupFtpClient()
            SetupCredentials(_client)

            AddHandler _client.ValidateCertificate, AddressOf OnServerCertificateValidation
            _client.Config.SslProtocols = SslProtocols.None

            If _endpoint.UseSSL Then
                ' The endpoint's own enum is mapped onto FluentFTP's same-named values; any other
                ' value maps to None.
                Select Case _endpoint.EncryptionMode
                    Case FtpEncryptionMode.Explicit
                        _client.Config.EncryptionMode = FluentFTP.FtpEncryptionMode.Explicit
                    Case FtpEncryptionMode.Implicit
                        _client.Config.EncryptionMode = FluentFTP.FtpEncryptionMode.Implicit
                    Case Else
                        _client.Config.EncryptionMode = FluentFTP.FtpEncryptionMode.None
                End Select
                _client.Config.DataConnectionEncryption = True
            Else
                _client.Config.DataConnectionEncryption = False
            End If

            If _endpoint.UsePassive Then
                _client.Config.DataConnectionType = FtpDataConnectionType.PASVEX
            Else
                ' AutoActive tries the extended active command first and falls back to plain
                ' active.
                _client.Config.DataConnectionType = FtpDataConnectionType.AutoActive
            End If

            _client.Connect()
        End Sub

        ''' <summary>
        ''' The Nothing check makes repeated Dispose calls do nothing; the handler is removed so the
        ''' client no longer refers to this instance.
        ''' </summary>
        Private Sub DisposeFtpClient()
            If _client IsNot Nothing Then
                _client.Disconnect()
                RemoveHandler _client.ValidateCertificate, AddressOf OnServerCertificateValidation
                _client = Nothing
            End If
        End Sub

        ''' <summary>
        ''' A proxy is used only when bypass is off, a proxy is configured, and that proxy's
        ''' GetProxy returns a Uri other than the target; returning the target itself means the
        ''' address bypasses the proxy.
        ''' </summary>
        Private Sub SetupFtpClient()
            If Not ApplicationSettings.FtpProxyBypassEnabled Then
                Dim proxy = ProxySettings.GetCurrentProxy()
                If proxy IsNot Nothing Then
                    Dim proxyUrl = proxy.GetProxy(_endpoint.Target)
                    If proxyUrl <> _endpoint.Target Then
                        Dim proxyProfile As New FtpProxyProfile
                        proxyProfile.ProxyHost = proxyUrl.Host
                        proxyProfile.ProxyPort = proxyUrl.Port
                        proxyProfile.ProxyCredentials = ProxySettings.GetCurrentNetworkCredentials()

                        _client = New FtpClientHttp11Proxy(proxyProfile)
                    End If
                End If
            End If
            If _client Is Nothing Then
                _client = New FtpClient
            End If

            ' Set in both cases so the proxy client still knows the real destination; Uri.Port
            ' gives the scheme default, such as 21 for ftp, when the target has none.
            _client.Host = _endpoint.Target.Host
            _client.Port = _endpoint.Target.Port
        End Sub

        ''' <summary>
        ''' Without endpoint credentials the client keeps its default login.
        ''' </summary>
        Private Sub SetupCredentials(client As FtpClient)
            If _endpoint.Credentials IsNot Nothing Then
                client.Credentials = New NetworkCredential(_endpoint.Credentials.Username, _endpoint.Credentials.Password)
            End If
        End Sub

#End Region

#Region "WriteFile Methods"

        ''' <summary>
        ''' The upload must stay inside both Using blocks, because disposing the writer also closes
        ''' the memory stream.
        ''' </summary>
        Private Sub WriteDefaultFile(xmlFile As XmlFileBase, encryptionOption As EncryptionOption)
            Using memoryStream As New MemoryStream()
                Using writer As New StreamWriter(memoryStream, Encoding.UTF8)
                    xmlFile.Save(writer, encryptionOption, False)
                    UploadFile(_endpoint.Target, memoryStream)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Web client files are published before the data file, so the data file is uploaded last.
        ''' </summary>
        Private Sub WriteWebFile(webFile As JavaScriptFileBase, withWebClient As Boolean)
            If withWebClient Then
                PublishWebClient(webFile.RemarkGroupId)
            End If
            UploadWebFile(webFile)
        End Sub

        Private Sub UploadWebFile(webFile As JavaScriptFileBase)
            Using stream As New MemoryStream
                Using writer As New StreamWriter(stream, Encoding.UTF8)
                    webFile.Save(writer)
                    UploadFile(_endpoint.Target, stream)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Uploads the whole content of the stream to url, creating missing folders on the way.
        ''' </summary>
        Private Sub UploadFile(url As Uri, content As Stream)
            IWebClientPublish_CreateFile(url, content)
        End Sub

        Private Sub PublishWebClient(remarkGroupId As Guid)
            ' Passing Me lets WebClientPublish read, write and delete files through this
            ' instance's connected client.
            Dim webClientPublish As New WebClientPublish(Me, remarkGroupId, _endpoint.Target)
            webClientPublish.Publish()
        End Sub

#End Region

#Region "Fluent Interface"

        ''' <summary>
        ''' The folder is created first, and the stream is rewound because writing left its position
        ''' at the end.
        ''' </summary>
        Private Sub IWebClientPublish_CreateFile(url As Uri, content As Stream) Implements IWebClientPublish.CreateFile
            CreateDirectoryRecursive(url)
            content.Position = 0
            _client.UploadStream(content, GetUnrootedRelativePath(url))
        End Sub

        ''' <summary>
        ''' Returns the file decoded as UTF-8, or Nothing when FluentFTP raises an FtpException such
        ''' as for a missing file; other exceptions still propagate.
        ''' </summary>
        Private Function IWebClientPublish_GetFileContent(url As Uri) As String Implements IWebClientPublish.GetFileContent
            Try
                Using ftpStream As New MemoryStream()
                    _client.DownloadStream(ftpStream, GetUnrootedRelativePath(url))
                    ftpStream.Position = 0
                    Using textStream As New StreamReader(ftpStream, Encoding.UTF8)
                        Return textStream.ReadToEnd()
                    End Using
                End Using
            Catch ex As FtpException
            End Try
            Return Nothing
        End Function

        Private Function IWebClientPublish_FileExists(url As Uri) As Boolean Implements IWebClientPublish.FileExists
            Return _client.FileExists(GetUnrootedRelativePath(url))
        End Function

        Private Function IWebClientPublish_DirectoryExists(url As Uri) As Boolean Implements IWebClientPublish.DirectoryExists
            Return _client.DirectoryExists(GetUnrootedRelativePath(url))
        End Function

        Private Sub IWebClientPublish_DeleteFile(url As Uri) Implements IWebClientPublish.DeleteFile
            _client.DeleteFile(GetUnrootedRelativePath(url))
        End Sub

        Private Sub IWebClientPublish_DeleteDirectory(url As Uri) Implements IWebClientPublish.DeleteDirectory
            ' FtpListOption.AllFiles is passed to DeleteDirectory for its listing of the folder
            ' contents.
            _client.DeleteDirectory(GetUnrootedRelativePath(url), FtpListOption.AllFiles)
        End Sub

        Private Sub IWebClientPublish_CreateDirectory(url As Uri) Implements IWebClientPublish.CreateDirectory
            CreateDirectoryRecursive(url)
        End Sub

        Private Sub CreateDirectoryRecursive(url As Uri)
            url = New Uri(url, ".")
            _client.CreateDirectory(GetUnrootedRelativePath(url), True)
        End Sub

        Private Sub OnServerCertificateValidation(control As BaseFtpClient, e As FtpSslValidationEventArgs)
            ' If there are any SSL policy errors then do not allow the connection if the option to ignore them is not selected
            e.Accept = e.PolicyErrors = Net.Security.SslPolicyErrors.None OrElse _endpoint.IgnoreCertificateErrors
        End Sub

#End Region

#End Region

#Region "Helpers"

        Private Shared Function GetUnrootedRelativePath(url As Uri) As String
            Return url.AbsolutePath.TrimStart("/"c)
        End Function

#End Region

#Region "IDisposable Support"

        ''' <summary>
        ''' Disconnects the shared client; the instance cannot publish afterwards.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            DisposeFtpClient()
        End Sub

#End Region

    End Class

End Namespace
