' Builds an HTML mail body for a remark or for one of its warnings, status updates or its resolve
' message, and hands it to a callback rather than returning it. Export first picks the localized
' reason and message text, turning the message's XML markup into HTML through XmlToHtml and
' GetHtml. It then gathers times and application names into a parameter set and runs it through a
' culture-specific XSL mail template chosen by SetupXslTransform. Finally it rewrites relative
' image paths against the resources folder. When caching is enabled, a result is stored per
' CacheKey, and a repeat request with the same key skips all of this work.
Option Explicit On
Option Strict On

Imports HtmlAgilityPack

Imports System.IO
Imports System.Globalization
Imports System.Xml
Imports System.Xml.Xsl

Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.aws.Admin.Core.Exceptions

Namespace Export.Remark.HTML
	''' <summary>
	''' Class for exporting a <see cref="Core.Remark" /> to an HTML string.
	''' </summary>
	Public Class HtmlStringExport
		Implements IRemarkExport

		#Region "[  Types  ]"

		''' <summary>
		''' Receives the finished HTML; Export calls it once when it returns normally, whether the
		''' result comes from the cache or from a fresh transform.
		''' </summary>
		Public Delegate Sub ExportCompletedDelegate(html As String)

		#End Region

		#Region "[  Fields  ]"

		''' <summary>
		''' Export calls this instead of returning a value; if the export throws, it is not called.
		''' </summary>
		Private ReadOnly _exportCompleted As ExportCompletedDelegate

		'Cache key for caching exports. Once exported wo do not reexport the same content with the same options.
		Private ReadOnly _cache As Dictionary(Of CacheKey, String)

		#End Region

		#Region "[  Contruction and Destruction  ]"

		''' <summary>
		''' With enableCache False, _cache stays Nothing, which turns off both the lookup and the
		''' store in Export. Entries are never removed, so an enabled cache keeps one string per
		''' distinct key for the instance's lifetime.
		''' </summary>
		Public Sub New(exportCompleted As ExportCompletedDelegate, enableCache As Boolean)
			_exportCompleted = exportCompleted
			If enableCache Then
				_cache = New Dictionary(Of CacheKey, String)
			End If
		End Sub

		#End Region

		#Region "[  IRemarkExport  ]"

		''' <summary>
		''' Exports the given remark
		''' </summary>
		''' <param name="remark">The remark to export</param>
		''' <param name="contentToRemarkExport">The part of the remark to export.</param>
		''' <param name="contentId">Optional. The Id of the content to export, if it is not the <see cref="Core.Remark"></see> itself. Object type is determined by <paramref name="contentToRemarkExport"></paramref>.</param>
		''' <param name="culture">Optional. The Culture (for example: en-US) of the email to export.
		''' If the Culture is not supplied, the default recipient language will be used.
		''' </param>
		''' <param name="timezone">Optional. Set to export the times in remark specific timezone</param>
		''' <param name="customTemplateType">Optional. You can send custom template name here.</param>
		''' <exception cref="ExportException"></exception>
		''' <remarks>
		''' Creates an HTML document describing a remark intended to send to the external notification recipients using the mail template stylesheet in the resources folder.
		''' </remarks>
		Public Sub Export(remark As Core.Remark,
						  contentToRemarkExport As RemarkExportContent,
						  contentId As Guid?,
						  culture As CultureInfo,
						  timezone As TimeZoneInfo,
						  Optional customTemplateType As Object = Nothing) Implements IRemarkExport.Export

			' This runs before the key is built, so a Nothing time zone and TimeZoneInfo.Local
			' land on the same cache entry.
			If timezone Is Nothing Then
				' use default timezone
				timezone = TimeZoneInfo.Local
			End If

			' When caching is off, this empty key is never read.
			Dim key As CacheKey = New CacheKey
			If _cache IsNot Nothing Then
				' The key holds the remark, content kind, content ID, culture and time zone. A Nothing
				' culture is a separate entry from any explicit culture.
				key = New CacheKey With {
										.Remark = remark,
										.ContentToRemarkExport = contentToRemarkExport,
										.ContentId = contentId,
										.Culture = culture,
										.Timezone = timezone
									}
				' A hit invokes the callback synchronously and returns before any stylesheet or
				' file is touched.
				If _cache.ContainsKey(key) Then
					_exportCompleted(_cache.Item(key))
					Return
				End If
			End If

			' Keeps only the offset prefix of the display name, e.g. "(UTC+01:00) Amsterdam" has
			' ")" at 10, so index 11 yields "(UTC+01:00)". With no ")", IndexOf gives -1, index
			' becomes 0 and the full name is kept.
			Dim timezoneName As String = timezone.DisplayName
			Dim index As Integer = timezoneName.IndexOf(")"c) + 1
			If index > 0 Then
				timezoneName = timezoneName.Substring(0, index)
			End If

			' reason
			Dim htmlReason As String
			' Uses the requested localization only if it exists, otherwise the default text. It is
			' encoded because it is inserted into HTML as plain text.
			If culture IsNot Nothing AndAlso remark.Reason.Contains(culture) Then
				htmlReason = Net.WebUtility.HtmlEncode(remark.Reason.GetLocalization(culture))
			Else
				htmlReason = Net.WebUtility.HtmlEncode(remark.Reason.Default)
			End If

			' message
			Dim htmlMessage As String = String.Empty
			Dim contentType As RemarkContentType = remark.ContentType
			Dim contentTypeName As String = contentType.ToString
			' Nothing here means DateTime.MinValue, which is what VariableResolver receives for
			' the remark's own message (Case Else).
			Dim remarkContentDate As DateTime = Nothing
			Select Case contentToRemarkExport
				Case RemarkExportContent.Warning
					' contentId must have a value for warnings and status updates; otherwise
					' Nullable.Value throws InvalidOperationException.
					Dim currentWarning As Warning = remark.Warnings(contentId.Value)
					If currentWarning.Time.Type = WarningTime.TimeType.Date Then
						remarkContentDate = CType(currentWarning.Time, WarningTimeDate).Value
					Else
						' A warning offset counts minutes before the remark start: offset 30 with
						' start 10:00 gives 09:30.
						Dim offset As Integer = CType(currentWarning.Time, WarningTimeOffset).Value
						remarkContentDate = remark.StartTime.Subtract(New TimeSpan(0, offset, 0))
					End If
					If culture IsNot Nothing AndAlso currentWarning.Message.Contains(culture) Then
						htmlMessage = XmlToHtml(currentWarning.Message.GetLocalization(culture))
					Else
						htmlMessage = XmlToHtml(currentWarning.Message.Default)
					End If
				Case RemarkExportContent.StatusUpdate
					Dim currentStatusUpdate As StatusUpdate = remark.StatusUpdates(contentId.Value)
					If currentStatusUpdate.Time.Type = StatusUpdateTime.TimeType.Date Then
						remarkContentDate = CType(currentStatusUpdate.Time, StatusUpdateTimeDate).Value
					Else
						' A status update offset counts minutes after the start: offset 30 with
						' start 10:00 gives 10:30.
						Dim offset As Integer = CType(currentStatusUpdate.Time, StatusUpdateTimeOffset).Value
						remarkContentDate = remark.StartTime.Add(New TimeSpan(0, offset, 0))
					End If
					If culture IsNot Nothing AndAlso currentStatusUpdate.Message.Contains(culture) Then
						htmlMessage = XmlToHtml(currentStatusUpdate.Message.GetLocalization(culture))
					Else
						htmlMessage = XmlToHtml(currentStatusUpdate.Message.Default)
					End If
				Case RemarkExportContent.ResolveMessage
					Dim resolveMessage As MultilingualString = remark.ResolveMessage.Content
					' The resolve time is either its own specific date or, in any other case, the
					' remark's EndTime.
					If remark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate Then
						remarkContentDate = remark.ResolveMessage.StartTime.Value
					Else
						remarkContentDate = remark.EndTime
					End If
					' Without resolve content the message stays empty, but the rest of the export
					' still runs.
					If resolveMessage IsNot Nothing Then
						If culture IsNot Nothing AndAlso remark.ResolveMessage.Content.Contains(culture) Then
							htmlMessage = XmlToHtml(resolveMessage.GetLocalization(culture))
						Else
							htmlMessage = XmlToHtml(resolveMessage.Default)
						End If
					End If
					' For resolve exports the content type shown comes from the resolve message,
					' not from the remark.
					contentTypeName = remark.ResolveMessage.ContentType.ToString
				Case Else
					Dim remarkMessage As MultilingualString = remark.Message
					If culture IsNot Nothing AndAlso remarkMessage.Contains(culture) Then
						htmlMessage = XmlToHtml(remarkMessage.GetLocalization(culture))
					Else
						htmlMessage = XmlToHtml(remarkMessage.Default)
					End If
			End Select

			'load stylesheet
			Dim resourcesPath As String = Helper.GetResourcesPath()
			' Loaded and compiled again on every call that misses the cache.
			Dim xslTransform As XslCompiledTransform = SetupXslTransform(culture, resourcesPath)

			'content of the remark
			Dim content As New NamedDictionary(Of String, Object)(Nothing)
			' These keys are what the stylesheet receives under the "remark" parameter.
			content.Add("reason", TextConverter.ReplaceFormatTagsInHtml(htmlReason))
			' Variables are resolved after XML-to-HTML conversion, against the remark times and
			' the content date chosen above. Format tags are replaced last.
			content.Add("message", TextConverter.ReplaceFormatTagsInHtml(VariableResolver.Resolve(htmlMessage, remark.StartTime, remark.EndTime, remark.CurrentEndTime, remarkContentDate, Nothing)))
			content.Add("contenttype", contentTypeName.ToLowerInvariant)

			' Only UTC remarks are converted to the target zone and labelled with the trimmed zone
			' name; other remarks print their stored times unlabelled. This means the timezone
			' argument affects their output only through the cache key.
			If remark.TimeSpecification = TimeSpecification.UTC Then
				If remark.ShowStartTime Then
					content.Add("start", TimeZoneInfo.ConvertTimeFromUtc(remark.StartTime.ToUniversalTime, timezone).GetDateAndTimeString & " " & timezoneName)
				End If
				If remark.ShowEndTime Then
					content.Add("end", TimeZoneInfo.ConvertTimeFromUtc(remark.CurrentEndTime.ToUniversalTime, timezone).GetDateAndTimeString & " " & timezoneName)
				End If
			Else
				If remark.ShowStartTime Then
					content.Add("start", remark.StartTime.GetDateAndTimeString)
				End If
				If remark.ShowEndTime Then
					content.Add("end", remark.CurrentEndTime.GetDateAndTimeString)
				End If
			End If

			' Direct applications are merged with those reached through application groups,
			' deduplicated by ID, and joined as "A, B, C".
			If remark.Type = RemarkType.ApplicationSpecific OrElse remark.Type = RemarkType.Static Then
				Dim remarkApps As New Dictionary(Of Guid, Application)
				remarkApps.AddRange(remark.Applications)
				For Each appGroup As ApplicationGroup In remark.ApplicationGroups.Values
					For Each app As Application In appGroup.Applications.Values
						If Not remarkApps.ContainsKey(app.ID) Then
							remarkApps.Add(app.ID, app)
						End If
					Next
				Next

				Dim applications As New Text.StringBuilder
				For Each app As Application In remarkApps.Values
					If applications.Length > 0 Then
						applications.Append(", ")
					End If
					applications.Append(app.Name)
				Next

				content.Add("applications", applications.ToString)
			End If

			'presence of the element indicates that it should be added to the xslt

			'transform
			Dim xslParams As New NamedDictionary(Of String, Object)(Nothing)
			xslParams.Add("remark", content)
			xslParams.Add("appVersion", My.Application.Info.Version.ToString)
			xslParams.Add("registeredName", PRIRADEX.aws.Admin.Core.Security.Licence.GetLicence(PRIRADEX.aws.Admin.Core.Security.Licence.ProductType.DesktopClients).Licencee)
			' The transform input is built as the remark type name plus a suffix, e.g. "Static" +
			' "Warning" = "StaticWarning"; the remark itself (Case Else) adds no suffix.
			Dim resultHtml As String = remark.Type.ToString
			Select Case contentToRemarkExport
				Case RemarkExportContent.Warning
					resultHtml = resultHtml & "Warning"
				Case RemarkExportContent.StatusUpdate
					resultHtml = resultHtml & "Update"
				Case RemarkExportContent.ResolveMessage
					resultHtml = resultHtml & "Resolve"
			End Select
			resultHtml = xslTransform.Transform(resultHtml, xslParams)

			' Relative image sources in the template output are resolved against the resources
			' folder.
			resultHtml = MakeImagePathsAbsolute(resultHtml, resourcesPath)

			If _cache IsNot Nothing Then
				' The key was checked absent at the top of this call, so Add does not meet a
				' duplicate from this call.
				_cache.Add(key, resultHtml)
			End If
			_exportCompleted(resultHtml)
		End Sub

		Private Shared Function XmlToHtml(xml As String) As String
			Dim sb As New Text.StringBuilder
			' The parsed document's root must be a "Text" element; otherwise First throws.
			' Malformed XML throws from Parse. PreserveWhitespace keeps spaces between text runs
			' and inline elements.
			GetHtml(XDocument.Parse(xml, LoadOptions.PreserveWhitespace).Elements("Text").First, sb)
			Return (sb.ToString)
		End Function

		''' <summary>
		''' Walks the nodes recursively. Text is HTML-encoded, LineBreak becomes &lt;br/&gt;,
		''' Hyperlink becomes an anchor around its rendered children, Text recurses, and Variable
		''' emits its flattened text value encoded. Any other element is dropped together with its
		''' content.
		''' </summary>
		Private Shared Sub GetHtml(node As XNode, sb As Text.StringBuilder)
			If TypeOf node Is XText Then
				sb.Append(Net.WebUtility.HtmlEncode(CType(node, XText).Value))
			ElseIf TypeOf node Is XElement Then
				Dim element As XElement = DirectCast(node, XElement)
				If element.Name = "LineBreak" Then
					sb.Append("<br/>")
				ElseIf element.Name = "Hyperlink" Then
					Dim navigateUri As String = element.@NavigateUri
					' With no NavigateUri the link children are still rendered, just without an
					' anchor; the closing check below uses the same test, so tags stay balanced.
					If Not String.IsNullOrEmpty(navigateUri) Then
						sb.Append("<a href=" & Chr(34) & TextConverter.NormalizeAndEscapeUri(navigateUri) & Chr(34) & ">")
					End If

					For Each child As XNode In element.Nodes
						GetHtml(child, sb)
					Next

					If Not String.IsNullOrEmpty(element.@NavigateUri) Then
						sb.Append("</a>")
					End If
				ElseIf element.Name = "Text" Then
					For Each child As XNode In element.Nodes
						GetHtml(child, sb)
					Next
				ElseIf element.Name = "Variable" Then
					sb.Append(Net.WebUtility.HtmlEncode(element.Value))
				End If
			End If
		End Sub

		''' <summary>
		''' Tries "MailTemplate.&lt;culture name&gt;.xsl" (e.g. de-CH), then
		''' "MailTemplate.&lt;two-letter&gt;.xsl" (de), then "MailTemplate.xsl". Without a culture
		''' the same chain uses the recipient default language, or goes straight to the base file
		''' when that is Nothing.
		''' </summary>
		Private Shared Function SetupXslTransform(culture As CultureInfo, resourcesPath As String) As XslCompiledTransform
			Dim xsltXml As New XmlDocument()
			Dim xslt As String = String.Empty
			If culture IsNot Nothing Then
				xslt = String.Format("{0}\{1}.{2}.xsl", resourcesPath, "MailTemplate", culture.Name)
				If Not IO.File.Exists(xslt) Then
					xslt = String.Format("{0}\{1}.{2}.xsl", resourcesPath, "MailTemplate", culture.TwoLetterISOLanguageName)
					If Not IO.File.Exists(xslt) Then
						xslt = String.Format("{0}\{1}.xsl", resourcesPath, "MailTemplate")
					End If
				End If
			Else
				If Settings.Instance.ExternalRecipientSettings.RecipientDefaultLanguage IsNot Nothing Then
					xslt = String.Format("{0}\{1}.{2}.xsl", resourcesPath, "MailTemplate", Settings.Instance.ExternalRecipientSettings.RecipientDefaultLanguage.Name)
					If Not IO.File.Exists(xslt) Then
						xslt = String.Format("{0}\{1}.{2}.xsl", resourcesPath, "MailTemplate", Settings.Instance.ExternalRecipientSettings.RecipientDefaultLanguage.TwoLetterISOLanguageName)
						If Not IO.File.Exists(xslt) Then
							xslt = String.Format("{0}\{1}.xsl", resourcesPath, "MailTemplate")
						End If
					End If
				Else
					xslt = String.Format("{0}\{1}.xsl", resourcesPath, "MailTemplate")
				End If
			End If

			' Only the last candidate path is checked here, and its path is passed in the
			' exception.
			If Not IO.File.Exists(xslt) Then Throw New ExportException(ExportException.ExMsg.MailTemplateNotFound, "DC0C", PRIRADEX.Utils.ExceptionHandling.ErrorSeverity.Higher, Nothing, New String() {xslt})
			xsltXml.Load(xslt)
			Dim xslTransform As New XslCompiledTransform()
			xslTransform.Load(xsltXml)
			Return (xslTransform)
		End Function

		Private Shared Function MakeImagePathsAbsolute(htmlContent As String, rootPath As String) As String
			Dim doc As New HtmlAgilityPack.HtmlDocument()
			doc.LoadHtml(htmlContent)

			Dim imgElements As HtmlNodeCollection = doc.DocumentNode.SelectNodes(".//img[@src]")
			' SelectNodes gives Nothing when no img has a src, so the input is returned unchanged
			' rather than reserialized.
			If imgElements Is Nothing Then Return (htmlContent)

			For Each imgElement As HtmlNode In imgElements
				Dim srcAttribute As HtmlAttribute = imgElement.Attributes("src")
				Dim src As String = srcAttribute.Value
				If Not String.IsNullOrWhiteSpace(src) Then
					Dim isRelative As Boolean = False

					Try
						Dim parsedUri As New Uri(src)
					Catch ex As Exception
						isRelative = Not System.IO.Path.IsPathRooted(src)
					End Try

					If isRelative Then
						srcAttribute.Value = New Uri(Path.Combine(rootPath, src)).ToString
					End If
				End If
			Next

			' The whole document is reserialized, so the output may differ in formatting from the
			' transform result.
			Return (doc.DocumentNode.OuterHtml)
		End Function

		#End Region

		#Region "[  Privates  ]"

		''' <summary>
		''' Relies on default structure equality, which compares all fields.
		''' </summary>
		Private Structure CacheKey
			Public Remark As Core.Remark
			Public ContentToRemarkExport As RemarkExportContent
			Public ContentId As Guid?
			Public Culture As CultureInfo
			''' <summary>
			''' Never Nothing once stored, because Export substitutes the local zone first.
			''' </summary>
			Public Timezone As TimeZoneInfo
		End Structure

		#End Region
	End Class
End Namespace
