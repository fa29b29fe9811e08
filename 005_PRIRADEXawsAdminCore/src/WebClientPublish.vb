' Deploys an embedded, zipped web client to a target location through an IWebClientPublish
' abstraction and links a remark group's settings script into its index.html. Publish first reads
' the index page already on the target. When that page is missing, cannot be parsed or carries an
' older web client version, every archive file is written and a fresh index page gets meta tags
' for the admin and web client versions. In every case, a script tag keyed by the remark group id
' is added or updated with a timestamp query, and the index page is written back. A newer version
' on the target stops the publish with a PublishException.
Imports HtmlAgilityPack
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Text
Imports ICSharpCode.SharpZipLib.Zip

Friend Class WebClientPublish

	' ReSharper disable InconsistentNaming
	Private Const WebClientIndexFileName As String = "index.html"
	Private Const WebClientCustomStylesheetFileName As String = "custom-style.css"
	Private Const WebClientCustomLocalizationsFileName As String = "custom-localizations.js"
	Private Const WebClientSettingsFileName As String = "settings.js"
	Private Const AdminVersionAttributeName = "priradex-aws-version"
	Private Const WebClientVersionAttributeName = "priradex-aws-webclient-version"
	Private Const WebClientRootFolderName As String = "PRIRADEX.aws.WebClient"
	' ReSharper restore InconsistentNaming

	Private ReadOnly _webClientPublish As IWebClientPublish
	Private _remarkGroupId As Guid
	''' <summary>
	''' Base URI against which every file path is resolved with a "./" prefix.
	''' </summary>
	Private _target As Uri

	Friend Sub New(webClientPublish As IWebClientPublish, remarkGroupId As Guid, target As Uri)
		_webClientPublish = webClientPublish
		_remarkGroupId = remarkGroupId
		_target = target
	End Sub

	Friend Sub Publish()
		Using ms As New MemoryStream(My.Resources.WebClient)
			' Opens the archive over the embedded resource bytes and reads entry names with code
			' page 850. The archive stays open until the index page has been written.
			Using z As New ZipFile(ms, False, StringCodec.FromCodePage(850))
				Dim indexHtml As ZipEntry = z.GetEntry(WebClientIndexFileName)
				Dim indexHtmlTargetUrl As New Uri(_target, "./" & indexHtml.Name)
				Dim adminVersion As Version = My.Application.Info.Version

				Dim webClientVersion As New Version(My.Resources.WebClientVersion)
				Dim indexHtmlDoc As New HtmlDocument()

				' When no update is needed, indexHtmlDoc still holds the target's page as the
				' check loaded it, so only the settings script tag changes.
				If CheckIfWebClientUpdateIsNecessary(indexHtmlTargetUrl, indexHtmlDoc, webClientVersion) Then
					WriteWebClientFiles(z)

					' A fresh document replaces whatever the check loaded, so the written page
					' starts from the archive copy.
					indexHtmlDoc = New HtmlDocument()

					Using str As Stream = z.GetInputStream(indexHtml)
						Using sr As New StreamReader(str, Encoding.UTF8)
							Dim s As String = sr.ReadToEnd()

							indexHtmlDoc.LoadHtml(s)
						End Using
					End Using

					Dim head As HtmlNode = indexHtmlDoc.DocumentNode.SelectSingleNode("html/head")

					Dim adminVersionMeta As HtmlNode = indexHtmlDoc.CreateElement("meta")
					adminVersionMeta.SetAttributeValue("name", AdminVersionAttributeName)
					adminVersionMeta.SetAttributeValue("content", adminVersion.ToString())
					head.AppendChild(adminVersionMeta)

					Dim webClientVersionMeta As HtmlNode = indexHtmlDoc.CreateElement("meta")
					webClientVersionMeta.SetAttributeValue("name", WebClientVersionAttributeName)
					webClientVersionMeta.SetAttributeValue("content", webClientVersion.ToString())
					head.AppendChild(webClientVersionMeta)
				End If

				' Changes on every publish so browsers fetch the settings script again. The
				' query has 14 digits in the form yyyyMMddHHmmss.
				Dim cacheBusting As String = $"?{DateTime.UtcNow.ToString("yyyyMMddHHmmss")}"
				' The script src is the last segment of the target path plus the query, e.g. a
				' target ending in /web/group.js yields group.js followed by the timestamp.
				Dim settingsJSFileNameWithCacheBusting As String = $"{Path.GetFileName(_target.AbsolutePath)}{cacheBusting}"

				Dim body As HtmlNode = indexHtmlDoc.DocumentNode.SelectSingleNode("html/body")
				' Using the group id as the tag id gives each remark group a single tag;
				' republishing only updates its src.
				Dim settingsScript As HtmlNode = body.SelectSingleNode($"script[@id='{_remarkGroupId.ToString()}']")

				If settingsScript Is Nothing Then
					settingsScript = indexHtmlDoc.CreateElement("script")
					settingsScript.SetAttributeValue("id", _remarkGroupId.ToString())
					settingsScript.SetAttributeValue("type", "text/javascript")
					settingsScript.SetAttributeValue("src", settingsJSFileNameWithCacheBusting)

					' Prepending puts the settings script ahead of the existing body content.
					body.PrependChild(settingsScript)
				Else
					settingsScript.Attributes.Item("src").Value = settingsJSFileNameWithCacheBusting
				End If

				Using ms2 As New MemoryStream()
					Using wr As New StreamWriter(ms2, Encoding.UTF8)
						indexHtmlDoc.Save(wr)
						wr.Flush()
						ms2.Flush()

						' The stream is passed on while the writer is still open, because
						' disposing the writer would close the stream.
						_webClientPublish.CreateFile(indexHtmlTargetUrl, wr.BaseStream)
					End Using
				End Using
			End Using
		End Using
	End Sub

	''' <summary>
	''' Returns True when the target page is empty, lacks the version meta tag, has an older version
	''' or cannot be processed, and False when the versions are equal.
	''' </summary>
	Private Function CheckIfWebClientUpdateIsNecessary(indexHtmlTargetUrl As Uri, indexHtmlDoc As HtmlDocument, webClientVersion As Version) As Boolean
		Dim content As String = _webClientPublish.GetFileContent(indexHtmlTargetUrl)

		If String.IsNullOrWhiteSpace(content) Then
			Return True
		Else
			Try
				indexHtmlDoc.LoadHtml(content)
				Dim indexHtmlWebClientVersionMeta As HtmlNode = indexHtmlDoc.DocumentNode.SelectSingleNode($"html/head/meta[@name='{WebClientVersionAttributeName}']")

				If indexHtmlWebClientVersionMeta Is Nothing Then
					Return True
				Else
					Dim indexHtmlWebClientVersionContent As HtmlAttribute = indexHtmlWebClientVersionMeta.Attributes("content")
					Dim indexHtmlWebClientVersion As New Version(indexHtmlWebClientVersionContent.Value)

					If indexHtmlWebClientVersionContent Is Nothing Then
						Return True
					Else
						Dim comparison As VersionComparison = CompareVersions(indexHtmlWebClientVersion, webClientVersion)

						If comparison = VersionComparison.LessThan Then
							Return True
						ElseIf comparison = VersionComparison.GreaterThan Then
							' This is rethrown past the general catch below, so a newer target
							' version aborts the publish instead of triggering a rewrite.
							Throw New PublishException(PublishException.ExMsg.WebClientVersionOnTargetIsNewer, "CEA2", Utils.ExceptionHandling.ErrorSeverity.Normal)
						End If
					End If
				End If
			Catch ex As PublishException
				Throw
			Catch ex As Exception
				' Any other failure, such as an unparsable version string, leads to a full
				' rewrite.
				Return True
			End Try

			Return False
		End If
	End Function

	Private Sub WriteWebClientFiles(webClientZip As ZipFile)
		' The existing web client folder is deleted first, so files no longer in the archive do
		' not remain on the target.
		Dim webClientLocalRoot As New Uri(_target, "./" & WebClientRootFolderName)

		If _webClientPublish.DirectoryExists(webClientLocalRoot) Then
			_webClientPublish.DeleteDirectory(webClientLocalRoot)
		End If

		For Each webClientFile As ZipEntry In webClientZip
			Dim fileUri As New Uri(_target, "./" & webClientFile.Name)

			If webClientFile.IsDirectory Then
				_webClientPublish.CreateDirectory(fileUri)
			Else
				If webClientFile.Name = WebClientCustomStylesheetFileName AndAlso _webClientPublish.FileExists(fileUri) Then
					' Do not override custom stylesheet if it is already present
					Continue For
				End If

				If webClientFile.Name = WebClientCustomLocalizationsFileName AndAlso _webClientPublish.FileExists(fileUri) Then
					' Do not override custom localizations (custom labels and translations) if it is already present
					Continue For
				End If

				If webClientFile.Name = WebClientSettingsFileName AndAlso _webClientPublish.FileExists(fileUri) Then
					' Do not override the custom settings if it is already present
					' The content will be overwritten with each publish of a remark group
					Continue For
				End If

				Using ms As Stream = webClientZip.GetInputStream(webClientFile)
					Using ms2 As New MemoryStream()
						ms.CopyTo(ms2)
						ms2.Flush()

						_webClientPublish.CreateFile(fileUri, ms2)
					End Using
				End Using
			End If
		Next
	End Sub

	''' <summary>
	''' Maps Version.CompareTo onto the enum. Components compare numerically, so 1.2 against 1.10
	''' gives LessThan.
	''' </summary>
	Private Function CompareVersions(v1 As Version, candidate As Version) As VersionComparison
		Dim cResult As Integer = v1.CompareTo(candidate)

		If cResult < 0 Then
			Return VersionComparison.LessThan
		ElseIf cResult = 0 Then
			Return VersionComparison.Equal
		ElseIf cResult > 0 Then
			Return VersionComparison.GreaterThan
		End If
	End Function

End Class
