' Renders one piece of a Remark into a string through an XSL template and hands the result to the
' completion delegate. The piece is the remark itself, one warning, one status update or its
' resolve message. The Teams channel type picks both the template family and the text pipeline.
' Each message is parsed as "Text" XML, escaped into JSON-safe text with markdown-style links,
' passed through VariableResolver, and then has its format tags rewritten per channel. Template
' lookup falls back from the full culture to its language to the base file. An optional cache
' keyed on every input skips all of this for repeated calls.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports System.Xml.Xsl

Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.ExceptionHandling
Imports Newtonsoft.Json

Public Class JsonStringExport
	Implements Export.Remark.IRemarkExport

	Public Delegate Sub ExportCompletedDelegate(html As String)

	Private ReadOnly _exportCompleted As ExportCompletedDelegate
	''' <summary>
	''' Stays Nothing when caching is off, and every use checks for that.
	''' </summary>
	Private ReadOnly _cache As Dictionary(Of CacheKey, String)

	Public Sub New(exportCompleted As ExportCompletedDelegate, enableCache As Boolean)
		_exportCompleted = exportCompleted

		If enableCache Then
			_cache = New Dictionary(Of CacheKey, String)()
		End If
	End Sub

#Region "Export"
	''' <summary>
	''' Runs synchronously. On success the completion delegate is called exactly once, either with
	''' the cached string or with the new transform result.
	''' </summary>
	Public Sub Export(remark As Remark, contentToRemarkExport As Export.Remark.RemarkExportContent, contentId As Guid?, culture As CultureInfo, timezone As TimeZoneInfo, Optional customTemplateType As Object = Nothing) Implements Export.Remark.IRemarkExport.Export
		' The local zone is substituted before the cache key is built, so calls passing Nothing
		' and calls passing TimeZoneInfo.Local share cache entries.
		If timezone Is Nothing Then
			timezone = TimeZoneInfo.Local
		End If

		' Check if cached
		Dim exportCacheKey As New CacheKey()

		If _cache IsNot Nothing Then
			exportCacheKey.Remark = remark
			exportCacheKey.ContentToRemarkExport = contentToRemarkExport
			exportCacheKey.ContentId = contentId
			exportCacheKey.Culture = culture
			exportCacheKey.Timezone = timezone
			exportCacheKey.ChannelType = customTemplateType

			' The key holds the remark, content kind, id, culture, time zone and channel type.
			If _cache.ContainsKey(exportCacheKey) Then
				' A hit skips template loading, compilation and transformation entirely.
				_exportCompleted(_cache(exportCacheKey))

				Return
			End If
		End If

		' Get Time Zone short identifier
		Dim timeZoneDisplay As String = timezone.DisplayName
		' Cuts the display name after the first ")". For a display name "(UTC+01:00) Berlin" the
		' index is 10 + 1 = 11, which leaves "(UTC+01:00)". With no ")" IndexOf gives -1, the
		' index becomes 0, and the full name is kept.
		Dim timeZoneIndex As Integer = timeZoneDisplay.IndexOf(")") + 1

		If timeZoneIndex > 0 Then
			timeZoneDisplay = timeZoneDisplay.Substring(0, timeZoneIndex)
		End If

		' Reason
		Dim reason As String

		' The localized text is used only when a culture is given and the string holds a
		' localization for it. In every other case the default text is used.
		If culture IsNot Nothing AndAlso remark.Reason.Contains(culture) Then
			reason = remark.Reason.GetLocalization(culture)
		Else
			reason = remark.Reason.Default
		End If

		Dim message As String = String.Empty

		If culture IsNot Nothing AndAlso remark.Message.Contains(culture) Then
			message = remark.Message.GetLocalization(culture)
		Else
			message = remark.Message.Default
		End If

		Dim contentToJsonFunc As Func(Of String, String)
		Dim contentReplaceFormatTagsFunc As Func(Of String, String)

		' Both the XML-to-JSON conversion and the format tag rewriting follow the channel. A
		' non-Teams or missing channel type gets the webhook pair, and an undefined enum value
		' throws.
		If customTemplateType IsNot Nothing AndAlso TypeOf customTemplateType Is MicrosoftTeamsChannelType Then
			Dim channelType As MicrosoftTeamsChannelType = CType(customTemplateType, MicrosoftTeamsChannelType)

			Select Case channelType
				Case MicrosoftTeamsChannelType.IncomingWebhook
					contentToJsonFunc = AddressOf GetJsonContentWebhook
					contentReplaceFormatTagsFunc = AddressOf ReplaceFormatTagsInJsonWebhook
				Case MicrosoftTeamsChannelType.Workflow
					contentToJsonFunc = AddressOf GetJsonContentWorkflow
					contentReplaceFormatTagsFunc = AddressOf ReplaceFormatTagsInJsonWorkflow
				Case Else
					Throw New NotImplementedException(channelType.ToString())
			End Select
		Else
			contentToJsonFunc = AddressOf GetJsonContentWebhook
			contentReplaceFormatTagsFunc = AddressOf ReplaceFormatTagsInJsonWebhook
		End If

		' Content to print
		Dim fragment As String = String.Empty

		' Content type
		Dim contentType As String = remark.ContentType.ToString()

		' Datetime specific text is related to
		Dim textDateTime As DateTime = Nothing

		' Warning and StatusUpdate need contentId to have a value, or .Value throws. Any other
		' content kind leaves fragment empty and textDateTime at its default.
		Select Case contentToRemarkExport
			Case RemarkExportContent.Warning
				Dim warningItem As Warning = remark.Warnings(contentId.Value)

				If warningItem.Time.Type = WarningTime.TimeType.[Date] Then
					textDateTime = CType(warningItem.Time, WarningTimeDate).Value
				Else
					' An offset warning counts minutes before the start. With a start of 10:00 and
					' a value of 15, the text time is 09:45.
					textDateTime = remark.StartTime.Subtract(New TimeSpan(0, CType(warningItem.Time, WarningTimeOffset).Value, 0))
				End If

				If culture IsNot Nothing AndAlso warningItem.Message.Contains(culture) Then
					fragment = warningItem.Message.GetLocalization(culture)
				Else
					fragment = warningItem.Message.Default
				End If
			Case RemarkExportContent.StatusUpdate
				Dim statusUpdateItem As StatusUpdate = remark.StatusUpdates(contentId.Value)

				If statusUpdateItem.Time.Type = StatusUpdateTime.TimeType.[Date] Then
					textDateTime = CType(statusUpdateItem.Time, StatusUpdateTimeDate).Value
				Else
					' Status update offsets count forward instead: a start of 10:00 with a value
					' of 30 gives 10:30.
					textDateTime = remark.StartTime.Add(New TimeSpan(0, CType(statusUpdateItem.Time, StatusUpdateTimeOffset).Value, 0))
				End If

				If culture IsNot Nothing AndAlso statusUpdateItem.Message.Contains(culture) Then
					fragment = statusUpdateItem.Message.GetLocalization(culture)
				Else
					fragment = statusUpdateItem.Message.Default
				End If
			Case RemarkExportContent.ResolveMessage
				Dim resolveMessage As MultilingualString = remark.ResolveMessage.Content

				If remark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate Then
					textDateTime = remark.ResolveMessage.StartTime.Value
				Else
					textDateTime = remark.EndTime
				End If

				' Without resolve content the fragment stays empty, but the content type below is
				' still replaced by the resolve message's own type.
				If resolveMessage IsNot Nothing Then
					If culture IsNot Nothing AndAlso remark.ResolveMessage.Content.Contains(culture) Then
						fragment = resolveMessage.GetLocalization(culture)
					Else
						fragment = resolveMessage.Default
					End If
				End If

				contentType = remark.ResolveMessage.ContentType.ToString()
		End Select

		' The template falls back to IncomingWebhook when no channel type is given.
		Dim msChannelType As MicrosoftTeamsChannelType = MicrosoftTeamsChannelType.IncomingWebhook

		If customTemplateType IsNot Nothing AndAlso TypeOf customTemplateType Is MicrosoftTeamsChannelType Then
			msChannelType = CType(customTemplateType, MicrosoftTeamsChannelType)
		End If

		' The template family follows the same channel rule as the conversion functions chosen
		' above.
		Dim xslt As XslCompiledTransform = SetupXslTransform(culture, msChannelType)

		' Setup params
		Dim params As NamedDictionary(Of String, Object) = New NamedDictionary(Of String, Object)(Nothing) From
		{
			{"reason", contentReplaceFormatTagsFunc(reason)},
			{"message", contentReplaceFormatTagsFunc(VariableResolver.Resolve(contentToJsonFunc(message), remark.StartTime, remark.EndTime, remark.CurrentEndTime, textDateTime, Nothing))},
			{"fragment", contentReplaceFormatTagsFunc(VariableResolver.Resolve(contentToJsonFunc(fragment), remark.StartTime, remark.EndTime, remark.CurrentEndTime, textDateTime, Nothing))},
			{"contenttype", contentType.ToLowerInvariant()}
		}

		' Time specification
		If remark.TimeSpecification = TimeSpecification.UTC Then
			' For UTC remarks both times are converted into the target zone and get the short zone
			' label. For other remarks they are printed as stored, with no label. The end shown is
			' CurrentEndTime, not EndTime.
			If remark.ShowStartTime Then
				params.Add("start", TimeZoneInfo.ConvertTimeFromUtc(remark.StartTime.ToUniversalTime(), timezone).GetDateAndTimeString() & " " & timeZoneDisplay)
			End If

			If remark.ShowEndTime Then
				params.Add("end", TimeZoneInfo.ConvertTimeFromUtc(remark.CurrentEndTime.ToUniversalTime(), timezone).GetDateAndTimeString() & " " & timeZoneDisplay)
			End If
		Else
			If remark.ShowStartTime Then
				params.Add("start", remark.StartTime.GetDateAndTimeString())
			End If

			If remark.ShowEndTime Then
				params.Add("end", remark.CurrentEndTime.GetDateAndTimeString())
			End If
		End If

		' Applications/Device Groups
		If remark.Type = RemarkType.ApplicationSpecific OrElse remark.Type = RemarkType.Static Then
			' Direct applications and applications from groups are merged and deduplicated by ID,
			' so an application in both places is named once.
			Dim applications As New Dictionary(Of Guid, Application)()
			applications.AddRange(remark.Applications)

			For Each g As ApplicationGroup In remark.ApplicationGroups.Values
				For Each a As Application In g.Applications.Values
					If Not applications.ContainsKey(a.ID) Then
						applications.Add(a.ID, a)
					End If
				Next
			Next

			Dim applicationNames As New StringBuilder()

			' Builds a comma-separated name list, for example "App A, App B".
			For Each applicationItem As Application In applications.Values
				If applicationNames.Length > 0 Then
					applicationNames.Append(", ")
				End If

				applicationNames.Append(applicationItem.Name)
			Next

			params.Add("applications", applicationNames.ToString())
		End If

		' The template receives a nested "remark" parameter set along with appVersion and
		' registeredName.
		Dim rootParams As NamedDictionary(Of String, Object) = New NamedDictionary(Of String, Object)(Nothing) From {{"remark", params}}

		' Add App Version to parameters
		rootParams.Add("appVersion", My.Application.Info.Version.ToString())

		' Registered Name
		rootParams.Add("registeredName", Security.Licence.GetLicence(Security.Licence.ProductType.DesktopClients).Licencee)

		' A suffix is added for the content kind, so a Static remark's warning gives
		' "StaticWarning". Remark content itself adds no suffix.
		Dim type As String = remark.Type.ToString()

		Select Case contentToRemarkExport
			Case RemarkExportContent.Warning
				type &= "Warning"
			Case RemarkExportContent.StatusUpdate
				type &= "Update"
			Case RemarkExportContent.ResolveMessage
				type &= "Resolve"
		End Select

		' Run transform
		Dim transformResult As String = xslt.Transform(type, rootParams)

		' Stores the result under the key built at the start. A miss there means the key is not
		' yet present.
		If _cache IsNot Nothing Then
			_cache.Add(exportCacheKey, transformResult)
		End If

		_exportCompleted(transformResult)
	End Sub
#End Region

	''' <summary>
	''' Loads and compiles the template again on every call. Only the final export string is cached,
	''' by the caller.
	''' </summary>
	Private Shared Function SetupXslTransform(culture As CultureInfo, channelType As MicrosoftTeamsChannelType) As XslCompiledTransform
		' Load template
		Dim templateDoc As New XmlDocument()

		Dim fileName As String = String.Empty

		Dim resourcesPath As String = Helper.GetResourcesPath()

		Dim baseFileName As String
		Select Case channelType
			Case MicrosoftTeamsChannelType.IncomingWebhook
				baseFileName = "TeamsTemplate"
			Case MicrosoftTeamsChannelType.Workflow
				baseFileName = "TeamsWorkflowTemplate"
			Case Else
				Throw New NotImplementedException(channelType.ToString())
		End Select

		' Lookup order is, for example, TeamsTemplate.de-CH.xsl, then TeamsTemplate.de.xsl, then
		' TeamsTemplate.xsl. The configured default language is used only when no culture is
		' passed.
		If culture IsNot Nothing Then
			' Check template file exists
			fileName = String.Format("{0}\{1}.{2}.xsl", resourcesPath, baseFileName, culture.Name)

			If Not System.IO.File.Exists(fileName) Then
				fileName = String.Format("{0}\{1}.{2}.xsl", resourcesPath, baseFileName, culture.TwoLetterISOLanguageName)

				If Not System.IO.File.Exists(fileName) Then
					fileName = String.Format("{0}\{1}.xsl", resourcesPath, baseFileName)
				End If
			End If
		ElseIf Settings.Instance.ExternalRecipientSettings.RecipientDefaultLanguage IsNot Nothing Then
			fileName = String.Format("{0}\{1}.{2}.xsl", resourcesPath, baseFileName, Settings.Instance.ExternalRecipientSettings.RecipientDefaultLanguage.Name)

			If Not System.IO.File.Exists(fileName) Then
				fileName = String.Format("{0}\{1}.{2}.xsl", resourcesPath, baseFileName, Settings.Instance.ExternalRecipientSettings.RecipientDefaultLanguage.TwoLetterISOLanguageName)

				If Not System.IO.File.Exists(fileName) Then
					fileName = String.Format("{0}\{1}.xsl", resourcesPath, baseFileName)
				End If
			End If
		Else
			' File name setup
			fileName = String.Format("{0}\{1}.xsl", resourcesPath, baseFileName)
		End If

		' Check template file exists
		If Not System.IO.File.Exists(fileName) Then
			' Reached only when even the base template file is missing.
			Throw New ExportException(ExportException.ExMsg.TeamsTemplateNotFound, "1660", ErrorSeverity.Normal, Nothing, {fileName})
		End If

		' Load template
		templateDoc.Load(fileName)

		' Find on image nodes
		Dim imgNodeList As XmlNodeList = templateDoc.SelectNodes(".//img[@src]")

		' Rewrites image src attributes so that local images resolve to full file URIs under the
		' Resources folder.
		For Each node As XmlNode In imgNodeList
			Dim imgUrl As String = node.Attributes("src").Value

			If Not String.IsNullOrWhiteSpace(imgUrl) Then
				Dim imgUri As Uri

				Try
					imgUri = New Uri(imgUrl)

					' An absolute non-file URI, such as an https image, is left unchanged.
					If imgUri.Scheme <> Uri.UriSchemeFile Then
						Continue For
					End If

					imgUrl = Helper.GenerateFullPathWithEnvironmentVariableReplacement(imgUrl, "Resources")
				Catch ex As Exception
					' A src that is not an absolute URI, such as a relative path, makes the Uri
					' constructor throw. It is then resolved the same way as a file URI.
					imgUrl = Helper.GenerateFullPathWithEnvironmentVariableReplacement(imgUrl, "Resources")
				End Try

				imgUri = New Uri(imgUrl)
				node.Attributes("src").Value = imgUri.ToString()
			End If
		Next

		' Compile transform
		Dim xslt As New XslCompiledTransform()
		xslt.Load(templateDoc)
		Return xslt
	End Function

	''' <summary>
	''' Blank input is returned unchanged. Other input must be XML whose root element is "Text", or
	''' First throws.
	''' </summary>
	Private Function GetJsonContentWebhook(xml As String) As String
		If String.IsNullOrWhiteSpace(xml) Then
			Return xml
		End If

		Dim xmlDoc As XDocument = XDocument.Parse(xml, LoadOptions.PreserveWhitespace)

		Dim result As New StringBuilder()

		GetJson(xmlDoc.Elements(XName.[Get]("Text")).First(), result)

		Return result.ToString()
	End Function

	''' <summary>
	''' Currently the same conversion as the webhook version. Only the format tag step differs
	''' between the channels.
	''' </summary>
	Private Function GetJsonContentWorkflow(xml As String) As String
		If String.IsNullOrWhiteSpace(xml) Then
			Return xml
		End If

		Dim xmlDoc As XDocument = XDocument.Parse(xml, LoadOptions.PreserveWhitespace)

		Dim result As New StringBuilder()

		GetJson(xmlDoc.Elements(XName.[Get]("Text")).First(), result)

		Return result.ToString()
	End Function

	''' <summary>
	''' Walks the markup recursively. Text is JSON-escaped with the surrounding quotes removed, so
	''' C:\temp becomes C:\\temp. LineBreak emits the short line-break indicator, and Hyperlink
	''' becomes [text](uri). Variable elements are escaped the same way as text, and any other
	''' element is dropped together with its children.
	''' </summary>
	Private Shared Sub GetJson(node As XNode, sb As StringBuilder)
		' Output content ensuring it is json valid content
		If TypeOf node Is XText Then
			Dim nodeText As XText = TryCast(node, XText)
			' JsonConvert.ToString returns a quoted string
			sb.Append(JsonConvert.ToString(nodeText.Value).Trim(""""c))
		ElseIf TypeOf node Is XElement Then
			Dim nodeElem As XElement = TryCast(node, XElement)

			If nodeElem.Name = "LineBreak" Then
				sb.Append(Constants.LineBreakIndicatorShort)
			ElseIf nodeElem.Name = "Hyperlink" Then
				Dim navigateUri As String

				' Add "[" opening tag
				If Not String.IsNullOrEmpty(nodeElem.@NavigateUri) Then
					' A Hyperlink without NavigateUri outputs only its inner text, with no
					' brackets.
					sb.Append("[")
				End If

				' Print nodes
				For Each n As XNode In nodeElem.Nodes()
					GetJson(n, sb)
				Next

				' Add "](uri)" closing tag and uri
				navigateUri = nodeElem.@NavigateUri

				If Not String.IsNullOrEmpty(navigateUri) Then
					sb.Append("](" & TextConverter.NormalizeAndEscapeUri(navigateUri) & ")")
				End If
			ElseIf nodeElem.Name = "Text" Then
				For Each n As XNode In nodeElem.Nodes()
					GetJson(n, sb)
				Next
			ElseIf nodeElem.Name = "Variable" Then
				' Encode variable
				sb.Append(JsonConvert.ToString(nodeElem.Value).Trim(""""c))
			End If
		End If
	End Sub

	Private Shared Function ReplaceLineBreakIndicator(output As StringBuilder, lineBreakSequence As String) As String
		' StringBuilder.Replace changes the builder passed in and returns that same builder.
		Return output.Replace("⏎", lineBreakSequence).ToString()
	End Function

	Private Shared Function ReplaceFormatTagsInJsonWebhook(input As String) As String
		Dim formatInfos As New List(Of TextConverter.FormatInfo)()

		' For webhooks, "+" tags are removed, "_" becomes em and "*" becomes strong HTML, and line
		' breaks become <br/>.
		formatInfos.Add(New TextConverter.FormatInfo() With {.FormatTag = "+", .StartReplacementTag = "", .EndReplacementTag = ""})
		formatInfos.Add(New TextConverter.FormatInfo() With {.FormatTag = "_", .StartReplacementTag = "<em>", .EndReplacementTag = "</em>"})
		formatInfos.Add(New TextConverter.FormatInfo() With {.FormatTag = "*", .StartReplacementTag = "<strong>", .EndReplacementTag = "</strong>"})

		Dim output As StringBuilder = ReplaceFormatTagsInJson(input, formatInfos)

		Return ReplaceLineBreakIndicator(output, "<br/>")
	End Function

	Private Shared Function ReplaceFormatTagsInJsonWorkflow(input As String) As String
		Dim formatInfos As New List(Of TextConverter.FormatInfo)()

		' The "+" for some reason is not being rendered properly even though it should be and it is for the "_" and "*"
		formatInfos.Add(New TextConverter.FormatInfo() With {.FormatTag = "+", .StartReplacementTag = "", .EndReplacementTag = ""})
		' For workflows the tags become markdown. "*" is doubled to "**" for bold.
		formatInfos.Add(New TextConverter.FormatInfo() With {.FormatTag = "_", .StartReplacementTag = "_", .EndReplacementTag = "_"})
		formatInfos.Add(New TextConverter.FormatInfo() With {.FormatTag = "*", .StartReplacementTag = "**", .EndReplacementTag = "**"})

		' Whole-word mode is used only for workflow formatting.
		Dim output As StringBuilder = ReplaceFormatTagsInJson(input, formatInfos, True)

		' VB does not process escapes in string literals, so this is the JSON text "two spaces,
		' backslash, n". It is read later as two spaces and a newline, which is a markdown hard
		' line break.
		Return ReplaceLineBreakIndicator(output, "  \n")
	End Function

	''' <summary>
	''' Gives every character a format template that starts as "{0}". Each FormatInfo may then
	''' adjust the templates, skipping positions marked as JSON escapes or links, and every
	''' character is finally written through its own template.
	''' </summary>
	Private Shared Function ReplaceFormatTagsInJson(input As String, formatInfos As List(Of TextConverter.FormatInfo), Optional formatWholeWord As Boolean = False) As StringBuilder
		' Empty input gives -1, so the template array is empty, both loops are skipped, and an
		' empty builder is returned.
		Dim index As Integer = input.Length - 1

		Dim formatTemplates As String() = New String(index) {}

		Dim isJsonTagPosition As Boolean() = GetJsonTagPositions(input)

		For i As Integer = 0 To index
			formatTemplates(i) = "{0}"
		Next

		For Each formatInfo As TextConverter.FormatInfo In formatInfos
			formatTemplates = TextConverter.ApplyFormatTemplatesForTag(input, formatInfo, isJsonTagPosition, formatTemplates, formatWholeWord)
		Next

		Dim output As New StringBuilder()

		' Combining template and text together into output string
		For i As Integer = 0 To index
			Dim letter As Char = input(i)
			output.AppendFormat(formatTemplates(i), letter)
		Next

		Return output
	End Function

	''' <summary>
	''' Marks every backslash together with the character after it, such as \" or \n, and every
	''' [text](uri) span. This keeps characters like the underscores inside a URL from being treated
	''' as format tags.
	''' </summary>
	Private Shared Function GetJsonTagPositions(input As String) As Boolean()
		Dim result As Boolean() = New Boolean(input.Length - 1) {}

		Dim specificCharacterMatches As MatchCollection = Regex.Matches(input, "\\.")

		ProcessTagMatches(specificCharacterMatches, result)

		Dim hyperlinksMatches As MatchCollection = Regex.Matches(input, "\[.+?\]\(.+?\)")

		ProcessTagMatches(hyperlinksMatches, result)

		Return result
	End Function

	Private Shared Sub ProcessTagMatches(matches As MatchCollection, ByRef tagPositions As Boolean())
		For Each currentMatch As Match In matches
			Dim startPos As Integer = currentMatch.Index
			' The end is inclusive: a match at index 4 with length 2 marks positions 4 and 5.
			Dim endPos As Integer = currentMatch.Index + currentMatch.Length - 1

			For i As Integer = startPos To endPos
				tagPositions(i) = True
			Next
		Next
	End Sub

	''' <summary>
	''' Equality comes from the default value-type comparison over all six fields, so a cache hit
	''' needs every field to compare equal.
	''' </summary>
	Private Structure CacheKey
		Public Remark As Remark
		Public ContentToRemarkExport As Export.Remark.RemarkExportContent
		Public ContentId As Guid?
		Public Culture As CultureInfo
		Public Timezone As TimeZoneInfo
		Public ChannelType As Object
	End Structure
End Class
