' Publishes remark groups to a WebDAV server with HttpWebRequest calls. Each payload is rendered
' into a UTF-8 memory stream and PUT to the endpoint's Target URL, after any missing parent
' collections are created with PROPFIND and MKCOL. PublishDefault and PublishMobile choose between
' the XML and JavaScript file types by the endpoint's output format, then run the pre-publish
' script, upload, run the post-publish script, and only then record the publish in the data
' provider and in memory. PublishRestart reads the existing file back, moves its restart timestamp
' forward and writes it again. The IWebClientPublish members expose the same file and directory
' operations to WebClientPublish, which is given this instance.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Net.Cache
Imports System.Security.Principal
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security

Namespace Publish.Xml

    Partial Public Class WebDavPublish
        Implements IPublish
        Implements IWebClientPublish

        Private ReadOnly _endpoint As WebDavEndpoint

        Public Sub New(endpoint As WebDavEndpoint)
            Me._endpoint = endpoint
        End Sub

        Public Sub PublishDefault(remarkGroup As RemarkGroup, remarks As List(Of Remark)) Implements IPublish.PublishDefault
            ' The desktop licence's expiry is the cutoff that decides which remarks go into either
            ' format.
            Dim licence As Licence = Licence.GetLicence(Licence.ProductType.DesktopClients)
            Try
                Dim usedRemarks As List(Of Remark)
                ' The output format decides both the remark filter and the file type.
                Select Case Me._endpoint.OutputFormat.Type
                    Case OutputFormatType.Default
                        Dim outputFormat As OutputFormatDefault = Me._endpoint.OutputFormat.OfType(Of OutputFormatDefault)()
                        usedRemarks = (From r As Remark In remarks
                                       Where r.Enabled() = True _
                                       AndAlso Not r.CurrentEndTime > licence.ExpiryDate).ToList()
                        Dim xmlFile As New DefaultXmlFile(licence,
                                                          Me._endpoint.ClientSession(),
                                                          remarkGroup.SyncInterval(),
                                                          remarkGroup.Shutdown(),
                                                          remarkGroup,
                                                          usedRemarks)

                        ' The pre-publish script runs only after the file object is built. An
                        ' unknown format throws at Case Else without running any script.
                        Me.OnExecutePrePublishScript(Me._endpoint.PrePublishScript())

                        Me.WriteDefaultFile(xmlFile, outputFormat.EncryptionOption)

                    Case OutputFormatType.Web
                        Dim outputFormat As OutputFormatWeb = Me._endpoint.OutputFormat.OfType(Of OutputFormatWeb)()
                        ' This uses the same expiry rule as the Default branch plus the web-output
                        ' flag. A remark that is enabled and unexpired but not marked for web
                        ' output is dropped.
                        usedRemarks = (From r As Remark In remarks
                                       Where r.Enabled() = True AndAlso r.IncludeInWebOutput() _
                                       AndAlso Not r.CurrentEndTime > licence.ExpiryDate).ToList()
                        Dim webFile As New DefaultJavaScriptFile(licence, remarkGroup, usedRemarks, Me._endpoint)

                        Me.OnExecutePrePublishScript(Me._endpoint.PrePublishScript())

                        ' When the format asks for the web client, its files are published before
                        ' the remark data file.
                        Me.WriteWebFile(webFile, outputFormat.WithWebClient())

                    Case Else
                        Throw New NotImplementedException("1B7A")
                End Select

                ' This is reached only if the upload did not throw. Any failure skips the
                ' post-script and leaves the remarks unmarked.
                Me.OnExecutePostPublishScript(Me._endpoint.PostPublishScript)

                Dim timestamp As DateTime = DateTime.Now
                Dim user As String = WindowsIdentity.GetCurrent().Name()

                ' The unfiltered remarks list is marked, so remarks excluded from the file are
                ' also recorded as published at this timestamp.
                Data.Provider.GetCurrentProvider().MarkRemarksAsPublished(remarkGroup, remarks, timestamp)
                Data.Provider.GetCurrentProvider().MarkEndPointAsPublished(remarkGroup, Me._endpoint, user, timestamp)
                For Each remark As Remark In remarks
                    remark.MarkAsPublished()
                Next
                remarkGroup.MarkAsPublished(Me._endpoint)
            Finally
                ' This runs on success and on exceptions alike, so a certificate validation
                ' callback in effect during the upload does not stay in place for later requests
                ' anywhere in the process.
                ServicePointManager.ServerCertificateValidationCallback = Nothing
            End Try
        End Sub

        Public Sub PublishMobile(remarkGroup As MobileRemarkGroup, remarks As List(Of MobileRemark)) Implements IPublish.PublishMobile
            ' Mirrors PublishDefault, but reads the mobile licence, builds MobileXmlFile or
            ' MobileJavaScriptFile, and records the publish through MarkMobileRemarksAsPublished.
            Dim licence As Licence = Licence.GetLicence(Licence.ProductType.MobileClients)

            Try
                Dim usedRemarks As List(Of MobileRemark)

                Select Case Me._endpoint.OutputFormat.Type
                    Case OutputFormatType.Default
                        Dim outputFormat As OutputFormatDefault = Me._endpoint.OutputFormat.OfType(Of OutputFormatDefault)()
                        usedRemarks = (From r As MobileRemark In remarks
                                       Where r.Enabled() = True _
                                       AndAlso Not r.CurrentEndTime > licence.ExpiryDate).ToList()
                        Dim xmlFile As New MobileXmlFile(licence, remarkGroup, usedRemarks)

                        Me.OnExecutePrePublishScript(Me._endpoint.PrePublishScript)

                        Me.WriteDefaultFile(xmlFile, outputFormat.EncryptionOption)

                    Case OutputFormatType.Web
                        Dim outputFormat As OutputFormatWeb = Me._endpoint.OutputFormat.OfType(Of OutputFormatWeb)()
                        usedRemarks = (From r As MobileRemark In remarks
                                       Where r.Enabled() = True AndAlso r.IncludeInWebOutput() _
                                       AndAlso Not r.CurrentEndTime > licence.ExpiryDate).ToList()
                        Dim webFile As New MobileJavaScriptFile(licence, remarkGroup, usedRemarks, Me._endpoint)

                        Me.OnExecutePrePublishScript(Me._endpoint.PrePublishScript)

                        Me.WriteWebFile(webFile, outputFormat.WithWebClient())

                    Case Else
                        Throw New NotImplementedException("37B9")
                End Select

                Me.OnExecutePostPublishScript(Me._endpoint.PostPublishScript)

                Dim timestamp As DateTime = DateTime.Now
                Dim user As String = WindowsIdentity.GetCurrent().Name()

                Data.Provider.GetCurrentProvider().MarkMobileRemarksAsPublished(remarkGroup, remarks, timestamp)
                Data.Provider.GetCurrentProvider().MarkEndPointAsPublished(remarkGroup, Me._endpoint, user, timestamp)
                For Each remark As MobileRemark In remarks
                    remark.MarkAsPublished()
                Next
                remarkGroup.MarkAsPublished(Me._endpoint)
            Finally
                ServicePointManager.ServerCertificateValidationCallback = Nothing
            End Try
        End Sub

        Public Sub CreatePreview(remark As RemarkBase) Implements IPublish.CreatePreview
            Throw New NotSupportedException()
        End Sub

        Public Sub PublishRestart(remarkGroup As RemarkGroup) Implements IPublish.PublishRestart
            ' This check is outside the Try, so an unsupported format throws before any script
            ' runs and before the callback reset.
            If Me._endpoint.OutputFormat.Type <> OutputFormatType.Default Then Throw New NotSupportedException("1C13")
            Try
                Me.OnExecutePrePublishScript(Me._endpoint.PrePublishScript())

                ' Fetches the current file at Target with the endpoint's credentials and proxy.
                ' The pre-publish script has already run by this point.
                Dim request As HttpWebRequest = Me.CreateRequest(Me._endpoint.Target, "GET")
                Dim found As Boolean = True
                Dim response As WebResponse = Nothing
                ' Only a 404 reply counts as "not found" and leads to a new file with no remarks.
                ' Other errors are passed on to the caller.
                Try
                    response = CType(request.GetResponse(), HttpWebResponse)
                Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse AndAlso
                        DirectCast(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound
                    found = False
                End Try

                Dim xmlFile As DefaultXmlFile
                Dim licence As Licence = Licence.GetLicence(Licence.ProductType.DesktopClients)
                If found Then
                    xmlFile = New DefaultXmlFile(licence, remarkGroup)

                    Using output As Stream = response.GetResponseStream()
                        Using reader As New StreamReader(output)
                            ' The file is read without a shared key, matching WriteDefaultFile,
                            ' which also saves with Nothing as the key.
                            xmlFile.Load(reader, remarkGroup, Nothing)
                        End Using
                    End Using

                    ' Both branches end with LastRestartTimestamp one past the endpoint's session,
                    ' e.g. session 4 gives 5. The endpoint adopts that value only after the upload
                    ' and post-script succeed.
                    xmlFile.LastRestartTimestamp = Me._endpoint.ClientSession() + 1
                Else
                    ' When nothing was found, a new file is built from the group's sync interval
                    ' and shutdown settings, and the incremented session is passed straight to the
                    ' constructor.
                    xmlFile = New DefaultXmlFile(licence,
                                                 Me._endpoint.ClientSession() + 1,
                                                 remarkGroup.SyncInterval(),
                                                 remarkGroup.Shutdown(),
                                                 remarkGroup,
                                                 New List(Of Remark)())
                End If

                Me.WriteDefaultFile(xmlFile, Me._endpoint.OutputFormat.OfType(Of OutputFormatDefault)().EncryptionOption())

                Me.OnExecutePostPublishScript(Me._endpoint.PostPublishScript())
                Me._endpoint.ClientSession = xmlFile.LastRestartTimestamp()
                remarkGroup.MarkAsRestarted(Me._endpoint)
            Finally
                ServicePointManager.ServerCertificateValidationCallback = Nothing
            End Try
        End Sub

        Public Sub PublishStandalone(remark As StandaloneRemark) Implements IPublish.PublishStandalone
            Throw New NotSupportedException("4EBD")
        End Sub

        Protected Overridable Sub OnExecutePrePublishScript(script As String)
            Helper.ExecuteScript(script, New KeyValuePair(Of String, String)() {})
        End Sub

        Protected Overridable Sub OnExecutePostPublishScript(script As String)
            Helper.ExecuteScript(script, New KeyValuePair(Of String, String)() {})
        End Sub

        Private Sub SetupProxy(request As WebRequest)
            ' An empty WebProxy has no address, so requests go directly to the server instead of
            ' through the configured proxy.
            If ApplicationSettings.WebDavProxyBypassEnabled() Then
                request.Proxy = New WebProxy()
            Else
                request.Proxy = ProxySettings.GetCurrentProxy()
            End If
        End Sub

        Private Sub SetupCredentials(request As WebRequest)
            ' With no credentials configured, the request keeps its default of none. Otherwise it
            ' uses either the process's Windows credentials or the stored username and password.
            If Me._endpoint.Credentials IsNot Nothing Then
                If Me._endpoint.Credentials.UseDefaultCredentials Then
                    request.Credentials = CredentialCache.DefaultCredentials
                Else
                    request.Credentials = New NetworkCredential(Me._endpoint.Credentials.Username, Me._endpoint.Credentials.Password)
                End If
            End If
        End Sub

        Private Sub WriteDefaultFile(xmlFile As XmlFileBase, encryptionOption As EncryptionOption)
            Using fileContent = New MemoryStream()
                ' BaseStream is the fileContent memory stream, and UploadFile rewinds it to
                ' position 0 before copying it into the request.
                Using unicodeFileContentWriter = New StreamWriter(fileContent, Encoding.UTF8)
                    xmlFile.Save(unicodeFileContentWriter, encryptionOption, False, Nothing)

                    Me.UploadFile(Me._endpoint.Target, unicodeFileContentWriter.BaseStream)
                End Using
            End Using
        End Sub

        Private Sub WriteWebFile(webFile As JavaScriptFileBase, withWebClient As Boolean)
            If withWebClient Then
                ' The web client files go up first, so if that upload throws, the remark data file
                ' is not uploaded.
                Me.PublishWebClient(webFile.RemarkGroupId)
            End If

            Me.UploadWebFile(webFile)
        End Sub

        Private Sub UploadWebFile(webFile As JavaScriptFileBase)
            Using fileContent = New MemoryStream()
                Using unicodeFileContentWriter = New StreamWriter(fileContent, Encoding.UTF8)
                    webFile.Save(unicodeFileContentWriter)

                    Me.UploadFile(Me._endpoint.Target, unicodeFileContentWriter.BaseStream)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Uploads the whole content of the stream to url with a PUT, creating missing collections
        ''' on the way.
        ''' </summary>
        Private Sub UploadFile(url As Uri, content As Stream)
            Me.CreateFileImpl(url, content)
        End Sub

        Private Sub PublishWebClient(remarkGroupId As Guid)
            Dim webClientPublish As New WebClientPublish(Me, remarkGroupId, Me._endpoint.Target)
            webClientPublish.Publish()
        End Sub

#Region "IWebClientPublish Implementation"

        ''' <summary>
        ''' Creates the parent collections, rewinds the content so a stream that was just written is
        ''' sent from its start, buffers the body and PUTs it. CheckResponse raises WebDavException
        ''' for a non-success status.
        ''' </summary>
        Private Sub CreateFileImpl(url As Uri, content As Stream) Implements IWebClientPublish.CreateFile
            Me.CreateDirectoryRecursive(url)

            content.Position = 0

            Dim request As HttpWebRequest = Me.CreateRequest(url, "PUT")
            request.AllowWriteStreamBuffering = True
            Using requestStream As Stream = request.GetRequestStream()
                content.CopyTo(requestStream)
            End Using

            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                Me.CheckResponse(response, "6DED")
            End Using
        End Sub

        ''' <summary>
        ''' Any WebException, such as one for a missing file, yields Nothing instead of throwing.
        ''' Other exceptions propagate.
        ''' </summary>
        Private Function GetFileContent(url As Uri) As String Implements IWebClientPublish.GetFileContent
            Dim request As HttpWebRequest = Me.CreateRequest(url, "GET")

            Try
                Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                    Me.CheckResponse(response, "8784")

                    Using responseStream As Stream = response.GetResponseStream()
                        Using reader As New StreamReader(responseStream, Encoding.UTF8)
                            Return reader.ReadToEnd()
                        End Using
                    End Using
                End Using
            Catch ex As WebException
            End Try


            Return Nothing
        End Function

        ''' <summary>
        ''' Files and directories are checked the same way, because a PROPFIND answers for either
        ''' kind of resource.
        ''' </summary>
        Private Function FileExists(url As Uri) As Boolean Implements IWebClientPublish.FileExists
            Return Me.EntryExists(url)
        End Function

        Private Function DirectoryExists(url As Uri) As Boolean Implements IWebClientPublish.DirectoryExists
            Return Me.EntryExists(url)
        End Function

        Private Function EntryExists(url As Uri) As Boolean
            ' Depth 0 limits the PROPFIND to the resource itself and not its children. The body
            ' asks only for getlastmodified.
            Dim request As HttpWebRequest = Me.CreateRequest(url, "PROPFIND")
            request.Headers.Add("Depth: 0")
            request.AllowWriteStreamBuffering = True

            ''body
            Dim contentBuilder As New StringBuilder()
            contentBuilder.Append("<?xml version=""1.0"" encoding=""utf-8"" ?>")
            contentBuilder.Append("<propfind xmlns=""DAV:"">")
            contentBuilder.Append("   <prop> ")
            contentBuilder.Append("     <getlastmodified/>")
            contentBuilder.Append("   </prop> ")
            contentBuilder.Append("</propfind>")
            Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(contentBuilder.ToString)
            ' ContentLength is set to the byte count of the UTF-8 body, not its character count,
            ' so the declared length matches what is written.
            request.ContentLength = data.Length
            ''body

            Try
                Using requestStream As Stream = request.GetRequestStream()
                    requestStream.Write(data, 0, data.Length)
                End Using

                ' Any response that does not raise a WebException counts as existing. A
                ' WebException, such as one for a 404, makes the method return False.
                Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                    Return True

                End Using
            Catch ex As WebException
            End Try

            Return False
        End Function

        Private Function CreateRequest(url As Uri, method As String) As HttpWebRequest
            Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = method
            ' Turning off Expect100Continue sends the body without waiting for a 100 reply.
            ' Bypassing the cache lets existence and content checks see the server's current
            ' state. PreAuthenticate sends credentials with later requests after the first
            ' authentication.
            request.ServicePoint.Expect100Continue = False
            request.CachePolicy = New HttpRequestCachePolicy(HttpRequestCacheLevel.BypassCache)
            request.UserAgent = ApplicationSettings.UserAgent
            request.PreAuthenticate = True

            Me.SetupCredentials(request)
            Me.SetupProxy(request)
            Return request
        End Function

        Private Sub DeleteFileImpl(url As Uri) Implements IWebClientPublish.DeleteFile
            Me.DeleteEntry(url)
        End Sub

        Private Sub DeleteDirectory(url As Uri) Implements IWebClientPublish.DeleteDirectory
            Me.DeleteEntry(url)
        End Sub

        ''' <summary>
        ''' Files and collections are both removed with a plain DELETE, and a non-success status
        ''' raises WebDavException.
        ''' </summary>
        Private Sub DeleteEntry(url As Uri)
            Dim request As HttpWebRequest = Me.CreateRequest(url, "DELETE")

            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                Me.CheckResponse(response, "3486")
            End Using
        End Sub

        Private Sub CreateDirectoryImpl(url As Uri) Implements IWebClientPublish.CreateDirectory
            ' The recursive walk is skipped entirely when the target collection already exists.
            If Not Me.DirectoryExists(url) Then
                Me.CreateDirectoryRecursive(url)
            End If
        End Sub

        Private Sub CreateDirectoryInternal(url As Uri)
            ' MKCOL is sent only for a collection that PROPFIND does not find. Existing
            ' collections are left alone, so the walk can be repeated without harm.
            If Not Me.DirectoryExists(url) Then
                Dim request As HttpWebRequest = Me.CreateRequest(url, "MKCOL")

                Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                    Me.CheckResponse(response, "2F7B")
                End Using
            End If
        End Sub

        Private Sub CreateDirectoryRecursive(url As Uri)
            ' Resolving "." drops the file name. A path /a/b/file.xml becomes /a/b/ with segments
            ' "/", "a/" and "b/", and the loop then checks /a/ and then /a/b/, each resolved
            ' against the endpoint's Target.
            url = New Uri(url, ".")
            Dim segments As String() = url.Segments()
            ' A root-only path has a single segment, so nothing is created.
            If segments.Count() > 1 Then
                Dim dir As New StringBuilder()
                dir.Append(segments(0))

                For index As Integer = 1 To segments.Count() - 1
                    Dim segment As String = segments(index)
                    dir.Append(segment)
                    Dim url2 As New Uri(Me._endpoint.Target, dir.ToString())
                    Me.CreateDirectoryInternal(url2)
                Next
            End If
        End Sub

#End Region

        Private Shared Sub CheckResponse(response As HttpWebResponse, errorId As String)
            If Not response.StatusCode.IsSuccessStatusCode() Then
                'Try and get some message from the Response Stream
                Dim responseMessage As String = String.Empty
                ' The body is read only when the server reports a positive length, and it is
                ' decoded with the response's declared character set. Otherwise the message stays
                ' empty.
                If response.ContentLength > 0 Then
                    Dim charSet As Encoding = Encoding.GetEncoding(response.CharacterSet)
                    Using output As Stream = response.GetResponseStream()
                        Using reader As New StreamReader(output, charSet)
                            responseMessage = reader.ReadToEnd()
                        End Using
                    End Using
                End If

                Throw New WebDavException(errorId, response.StatusCode, responseMessage)
            End If
        End Sub

    End Class

End Namespace
