' Converts remark groups to XML elements and back, and reads, adds and edits remark templates
' stored under the remarkTemplates element of the provider's XML document. CreateRemarkGroup and
' RetrieveRemarkGroup mirror each other: the element names, the "s" date format and the "Infinity"
' sentinel written by one are what the other parses. Each template entry point calls
' OpenXmlFile(False), walks _xmlDoc, and calls CloseXmlFileIfNotAdmin in a Finally block. Add and
' edit also refresh lastUpdate timestamps and then call SaveXmlFile.
' CheckAndUpdateRemarkTemplatesLastUpdate keeps RemarkTemplates.List.LastUpdate in step with the
' file's stamp.
Imports System.Xml.Linq
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.StateManagement
Imports PRIRADEX.Utils.ExceptionHandling

Namespace Data.Xml
	Partial Friend Class XmlDataProvider
		Implements IDataProvider

#Region "Remark Group"

		''' <summary>
		''' Builds the full remarkGroup element from the object. CreationDate and ModificationDate
		''' are read through .Value, so both must have values. Restrictions, certificates and remark
		''' lists are written as empty placeholder elements.
		''' </summary>
		Private Function CreateRemarkGroup(remarkGroup As RemarkGroup) As XElement
			Dim remarkGroupNode As XElement = New XElement(XName.Get("remarkGroup"))
			remarkGroupNode.Add(New XAttribute(XName.Get("id"), remarkGroup.ID.ToString()))
			remarkGroupNode.Add(New XAttribute(XName.Get("name"), remarkGroup.Name))

			' Line breaks are escaped so the description stays a single text value;
			' RetrieveRemarkGroup reverses this with UnescapeLineBreaks.
			remarkGroupNode.Add(New XElement(XName.Get("description"), remarkGroup.Description.EscapeLineBreaks()))
			' The "s" format gives the sortable yyyy-MM-ddTHH:mm:ss pattern, which DateTime.Parse
			' reads back in RetrieveRemarkGroup.
			remarkGroupNode.Add(New XElement(XName.Get("creationDate"), remarkGroup.CreationDate.Value.ToString("s")))
			remarkGroupNode.Add(New XElement(XName.Get("modificationDate"), remarkGroup.ModificationDate.Value.ToString("s")))

			Dim clientSettingsNode As XElement = New XElement(XName.Get("clientSettings"))
			clientSettingsNode.Add(New XElement(XName.Get("shutdown"), remarkGroup.Shutdown.ToString()))
			clientSettingsNode.Add(New XElement(XName.Get("syncInterval"), remarkGroup.SyncInterval.ToString()))
			clientSettingsNode.Add(New XElement(XName.Get("fullscreenCountdown"), remarkGroup.FullscreenCountdown.ToString()))
			' A permanent duration is stored as "Infinity"; otherwise the inner number is stored,
			' e.g. 30 is written as "30" and read back as New Duration(30).
			clientSettingsNode.Add(New XElement(XName.Get("insertionDuration"), If(remarkGroup.InsertionDuration.IsPermanently, "Infinity", remarkGroup.InsertionDuration.Value.Value.ToString())))
			clientSettingsNode.Add(New XElement(XName.Get("autoSilentMode"), remarkGroup.AutoSilentMode.ToString()))
			clientSettingsNode.Add(New XElement(XName.Get("printViewEnabled"), remarkGroup.PrintViewEnabled.ToString()))
			remarkGroupNode.Add(clientSettingsNode)

			Dim settingsNode As XElement = New XElement(XName.Get("remarkSettings"))
			' Here the null case maps to "Infinity" (no maximum), and RetrieveRemarkGroup turns
			' "Infinity" back into an empty Integer?.
			settingsNode.Add(New XElement(XName.Get("maximumReasonLength"), If(remarkGroup.RemarkReasonMaximumLength.HasValue, remarkGroup.RemarkReasonMaximumLength.ToString(), "Infinity")))
			' LINQ to XML writes the Boolean as "true" or "false", which Boolean.Parse accepts on
			' reading.
			settingsNode.Add(New XElement(XName.Get("includeNewRemarksInWebOutput"), remarkGroup.IncludeNewRemarksInWebOutput))
			remarkGroupNode.Add(settingsNode)

			Dim confirmationNode As XElement = New XElement(XName.Get("confirmation"))
			' Each confirmation flag becomes its own boolean attribute, e.g. Affected Or Read
			' gives affected="true" displayed="false" read="true".
			confirmationNode.Add(New XAttribute(XName.Get("affected"), remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Affected)))
			confirmationNode.Add(New XAttribute(XName.Get("displayed"), remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Displayed)))
			confirmationNode.Add(New XAttribute(XName.Get("read"), remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Read)))
			' A missing URL is stored as an empty string; on reading, an empty or whitespace-only
			' value becomes Nothing.
			confirmationNode.Add(New XElement(XName.Get("webServiceUrl"), If(remarkGroup.ReadingConfirmationServiceUrl IsNot Nothing, remarkGroup.ReadingConfirmationServiceUrl.ToString(), String.Empty)))
			remarkGroupNode.Add(confirmationNode)

			Dim globalRestrictionsNode = New XElement(XName.Get("globalRestrictions"))
			globalRestrictionsNode.Add(New XElement(XName.Get("modificationDate"), remarkGroup.GlobalRestrictionsModificationDate.ToString("s")))
			' The restrictions element is written empty but must exist, because
			' RetrieveRemarkGroup calls First() on it four times.
			globalRestrictionsNode.Add(New XElement(XName.Get("restrictions")))
			remarkGroupNode.Add(globalRestrictionsNode)

			' Create empty nodes for certificates and remarks
			remarkGroupNode.Add(New XElement(XName.Get("certificates")))
			remarkGroupNode.Add(New XElement(XName.Get("remarks")))
			remarkGroupNode.Add(New XElement(XName.Get("archivedRemarks")))
			remarkGroupNode.Add(New XElement(XName.Get("removedRemarks")))

			' The default template is stored only as an id reference inside remarkSettings. This
			' step must run after settingsNode has been added, because remarkSettings is found by
			' searching remarkGroupNode.
			If remarkGroup.DefaultTemplate IsNot Nothing Then
				Dim remarkSettingsNode As XElement = remarkGroupNode.Elements(XName.Get("remarkSettings")).First()
				Dim defaultTemplateNode As XElement = New XElement(XName.Get("defaultTemplate"))
				defaultTemplateNode.Add(New XAttribute(XName.Get("reference"), remarkGroup.DefaultTemplate.ID.ToString()))
				remarkSettingsNode.Add(defaultTemplateNode)
			End If

			Dim endpointsNode As XElement = New XElement(XName.Get("exportEndpoints"))
			' One child per endpoint in the dictionary's Values, written in the order the
			' dictionary enumerates them.
			For Each ep As PublishEndpoint In remarkGroup.Endpoints.Values
				endpointsNode.Add(CreateEndpoint(ep))
			Next
			remarkGroupNode.Add(endpointsNode)

			Return remarkGroupNode
		End Function

		''' <summary>
		''' Rebuilds a RemarkGroup from its element. On an element sequence, .Value gives the first
		''' match's text, or Nothing if there is no match, so a missing date element counts as
		''' empty. A missing Boolean or Integer element instead makes the Parse calls fail.
		''' </summary>
		Private Function RetrieveRemarkGroup(remarkGroup As XElement) As RemarkGroup
			Dim creationDate As DateTime? = If(String.IsNullOrEmpty(remarkGroup.Elements(XName.Get("creationDate")).Value), New DateTime?(), New DateTime?(DateTime.Parse(remarkGroup.Elements(XName.Get("creationDate")).Value)))
			Dim modificationDate As DateTime? = If(String.IsNullOrEmpty(remarkGroup.Elements(XName.Get("modificationDate")).Value), New DateTime?(), New DateTime?(DateTime.Parse(remarkGroup.Elements(XName.Get("modificationDate")).Value)))
			' Unlike the two dates above, a missing global-restrictions modification date falls
			' back to the current local time rather than Nothing.
			Dim globalRestrictionsModificationDate = If(String.IsNullOrEmpty(remarkGroup.Elements(XName.Get("globalRestrictions")).Elements(XName.Get("modificationDate")).Value), DateTime.Now, DateTime.Parse(remarkGroup.Elements(XName.Get("globalRestrictions")).Elements(XName.Get("modificationDate")).Value))

			' Optional, so FirstOrDefault is used. When it is absent, the group gets Nothing as
			' its default template.
			Dim defaultTemplateReference As XElement = remarkGroup.Elements(XName.Get("remarkSettings")).Elements(XName.Get("defaultTemplate")).FirstOrDefault()

			' Arguments are positional and must follow the RemarkGroup constructor's order. The
			' lastUpdate attribute is read as Nothing if it is absent.
			Return New RemarkGroup(
				New Guid(remarkGroup.@id),
				remarkGroup.@name,
				creationDate,
				modificationDate,
				remarkGroup.Elements(XName.Get("description")).Value.UnescapeLineBreaks(),
				Boolean.Parse(remarkGroup.Elements(XName.Get("clientSettings")).Elements(XName.Get("shutdown")).Value),
				Integer.Parse(remarkGroup.Elements(XName.Get("clientSettings")).Elements(XName.Get("syncInterval")).Value),
				GetEndpoints(remarkGroup.Elements(XName.Get("exportEndpoints")).First()),
				Integer.Parse(remarkGroup.Elements(XName.Get("clientSettings")).Elements(XName.Get("fullscreenCountdown")).Value),
				If(remarkGroup.Elements(XName.Get("clientSettings")).Elements(XName.Get("insertionDuration")).Value.Equals("Infinity"), Duration.Permanently(), New Duration(Integer.Parse(remarkGroup.Elements(XName.Get("clientSettings")).Elements(XName.Get("insertionDuration")).Value))),
				Boolean.Parse(remarkGroup.Elements(XName.Get("clientSettings")).Elements(XName.Get("autoSilentMode")).Value),
				Boolean.Parse(remarkGroup.Elements(XName.Get("clientSettings")).Elements(XName.Get("printViewEnabled")).Value),
				XmlRemarkDataProcessor.GetConfirmationType(remarkGroup.Elements(XName.Get("confirmation")).FirstOrDefault()),
				If(String.IsNullOrWhiteSpace(remarkGroup.Elements(XName.Get("confirmation")).Elements(XName.Get("webServiceUrl")).Value), Nothing, New Uri(remarkGroup.Elements(XName.Get("confirmation")).Elements(XName.Get("webServiceUrl")).Value.Trim())),
				globalRestrictionsModificationDate,
				XmlRemarkDataProcessor.GetNetworkRestrictions(remarkGroup.Elements(XName.Get("globalRestrictions")).Elements(XName.Get("restrictions")).First(), True),
				XmlRemarkDataProcessor.GetDirectoryServiceObjectRestrictions(remarkGroup.Elements(XName.Get("globalRestrictions")).Elements(XName.Get("restrictions")).First(), True),
				XmlRemarkDataProcessor.GetDirectoryServiceAttributeRestrictions(remarkGroup.Elements(XName.Get("globalRestrictions")).Elements(XName.Get("restrictions")).First(), True),
				XmlRemarkDataProcessor.GetRegistryRestrictions(remarkGroup.Elements(XName.Get("globalRestrictions")).Elements(XName.Get("restrictions")).First(), True),
				Boolean.Parse(remarkGroup.Elements(XName.Get("remarkSettings")).Elements(XName.Get("includeNewRemarksInWebOutput")).Value),
				If(remarkGroup.Elements(XName.Get("remarkSettings")).Elements(XName.Get("maximumReasonLength")).Value.Equals("Infinity"), New Integer?(), Integer.Parse(remarkGroup.Elements(XName.Get("remarkSettings")).Elements(XName.Get("maximumReasonLength")).Value)),
				GetCertificates(remarkGroup.Elements(XName.Get("certificates")).FirstOrDefault()),
				If(defaultTemplateReference IsNot Nothing, GetRemarkTemplateReference(New Guid(defaultTemplateReference.@reference)), Nothing),
				remarkGroup.@lastUpdate
			)
		End Function

		''' <summary>
		''' Searches template elements at any folder depth and returns Nothing when no id matches.
		''' </summary>
		Friend Function GetRemarkTemplate(id As Guid) As RemarkTemplate Implements IDataProvider.GetRemarkTemplate
			Try
				OpenXmlFile(False)
				Dim template = _xmlDoc.Elements(XName.Get("root")).Elements(XName.Get("remarkTemplates")).Descendants("template").FirstOrDefault(Function(t) New Guid(t.@id) = id)

				If template Is Nothing Then
					Return Nothing
				End If

				' A template sits in a templates element inside its folder, so Parent.Parent is
				' either a templateFolder or the remarkTemplates element itself; the latter maps
				' to RemarkTemplatesRootId.
				Dim parentFolder = template.Parent.Parent
				Dim parentFolderID = If(parentFolder.Name = "remarkTemplates", RemarkTemplates.RemarkTemplatesRootId, New Guid(parentFolder.@id))

				Return RetrieveRemarkTemplate(template, parentFolderID)
			Finally
				CloseXmlFileIfNotAdmin()
			End Try
		End Function

		''' <summary>
		''' Returns the whole folder tree. If the remarkTemplates element is missing, Nothing is
		''' passed on to RetrieveRemarkTemplates.
		''' </summary>
		Friend Function GetRemarkTemplates() As RemarkTemplateFolder Implements IDataProvider.GetRemarkTemplates
			Try
				OpenXmlFile(False)
				Return RetrieveRemarkTemplates(_xmlDoc.Elements(XName.Get("root")).Elements(XName.Get("remarkTemplates")).FirstOrDefault)
			Finally
				CloseXmlFileIfNotAdmin()
			End Try
		End Function

		''' <summary>
		''' Returns the raw lastUpdate string, or Nothing when the template is not found or has no
		''' such attribute.
		''' </summary>
		Public Function GetRemarkTemplateLastUpdate(id As Guid) As String Implements IDataProvider.GetRemarkTemplateLastUpdate
			Try
				OpenXmlFile(False)
				Dim template = _xmlDoc.Elements(XName.Get("root")).Elements(XName.Get("remarkTemplates")).Descendants("template").FirstOrDefault(Function(t) New Guid(t.@id) = id)

				If template Is Nothing Then
					Return Nothing
				End If

				Return template.@lastUpdate
			Finally
				CloseXmlFileIfNotAdmin()
			End Try
		End Function

		Public Function GetRemarkTemplatesLastUpdate() As String Implements IDataProvider.GetRemarkTemplatesLastUpdate
			Try
				OpenXmlFile(False)
				' First() throws if the document has no remarkTemplates element.
				Dim remarkTemplatesNode As XElement = _xmlDoc.Elements(XName.Get("root")).Elements(XName.Get("remarkTemplates")).First()

				Return remarkTemplatesNode.@lastUpdate
			Finally
				CloseXmlFileIfNotAdmin()
			End Try
		End Function

		''' <summary>
		''' A Nothing folder or the root id targets the root templates list. Otherwise the folder is
		''' searched at any depth, and First() throws if its id is not present.
		''' </summary>
		Friend Sub AddRemarkTemplate(template As RemarkTemplate, templateFolder As RemarkTemplateFolder) Implements IDataProvider.AddRemarkTemplate
			Try
				OpenXmlFile(False)
				Dim remarkTemplatesNode As XElement = _xmlDoc.Elements(XName.Get("root")).Elements(XName.Get("remarkTemplates")).First()

				If templateFolder Is Nothing OrElse templateFolder.ID = RemarkTemplates.RemarkTemplatesRootId Then
					remarkTemplatesNode.Elements(XName.Get("templates")).First().Add(CreateRemarkTemplate(template))
				Else
					Dim templateFolderNode As XElement = remarkTemplatesNode.Descendants("templateFolder").First(Function(tf) New Guid(tf.@id) = templateFolder.ID)
					templateFolderNode.Elements(XName.Get("templates")).First().Add(CreateRemarkTemplate(template))
				End If

				' The stamp is refreshed before saving so that the written file carries the new
				' value.
				CheckAndUpdateRemarkTemplatesLastUpdate(remarkTemplatesNode)

				SaveXmlFile()
			Finally
				CloseXmlFileIfNotAdmin()
			End Try
		End Sub

		''' <summary>
		''' Replaces the file stamp with a new one. RemarkTemplates.List.LastUpdate is advanced only
		''' if it equalled the old file stamp, i.e. it was in step before this write. If the two
		''' already differed, the list keeps its older value and the difference stays visible.
		''' </summary>
		Private Sub CheckAndUpdateRemarkTemplatesLastUpdate(remarkTemplatesNode As XElement)
			Dim oldLastUpdate As String = remarkTemplatesNode.@lastUpdate
			remarkTemplatesNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
			If oldLastUpdate = RemarkTemplates.List.LastUpdate Then
				RemarkTemplates.List.LastUpdate = remarkTemplatesNode.@lastUpdate
			End If
		End Sub

		''' <summary>
		''' Acts as an upsert. An existing template node gets only the listed properties rewritten;
		''' otherwise a complete node is created under its parent folder.
		''' </summary>
		Friend Sub EditRemarkTemplate(remarkTemplate As RemarkTemplate, modifiedProperties As RemarkTemplatePropertyCollection) Implements IDataProvider.EditRemarkTemplate
			Try
				OpenXmlFile(False)
				Dim remarkTemplatesNode As XElement = _xmlDoc.Elements(XName.Get("root")).Elements(XName.Get("remarkTemplates")).First()
				Dim templateNode As XElement = remarkTemplatesNode.Descendants("template").FirstOrDefault(Function(t) New Guid(t.@id) = remarkTemplate.ID)

				If templateNode IsNot Nothing Then
					UpdateRemarkTemplateProperties(remarkTemplate, templateNode, modifiedProperties)
				Else
					' For the root id, remarkTemplatesNode itself is the parent, because its
					' templates child holds the root-level templates.
					Dim parentFolderNode As XElement = If(remarkTemplate.ParentFolderID = RemarkTemplates.RemarkTemplatesRootId, remarkTemplatesNode, _xmlDoc.Elements(XName.Get("root")).Elements(XName.Get("remarkTemplates")).Descendants("templateFolder").FirstOrDefault(Function(tf) New Guid(tf.@id) = remarkTemplate.ParentFolderID))
					If parentFolderNode Is Nothing Then
						' Error code DC29 carries the missing folder id as its argument.
						Throw New DataSourceException(DataSourceException.ExMsg.DataItemNotExisting, "DC29", ErrorSeverity.Normal, New Object() {remarkTemplate.ParentFolderID}, Nothing)
					End If

					templateNode = CreateRemarkTemplate(remarkTemplate)
					parentFolderNode.Elements(XName.Get("templates")).First().Add(templateNode)
					' Copies the stamp produced by CreateRemarkTemplate back onto the object so it
					' matches the stored node.
					remarkTemplate.LastUpdate = templateNode.@lastUpdate
				End If

				' On the update path, UpdateRemarkTemplateProperties has already run this check,
				' so it runs twice there.
				CheckAndUpdateRemarkTemplateLastUpdate(remarkTemplate, templateNode)
				CheckAndUpdateRemarkTemplatesLastUpdate(remarkTemplatesNode)

				SaveXmlFile()
			Finally
				CloseXmlFileIfNotAdmin()
			End Try
		End Sub

		''' <summary>
		''' Only the properties in the collection are touched. The node for each one is rebuilt from
		''' the current object, so a duplicate entry only repeats the same write.
		''' </summary>
		Private Sub UpdateRemarkTemplateProperties(remarkTemplate As RemarkTemplate, remarkTemplateNode As XElement, modifiedProperties As RemarkTemplatePropertyCollection)
			For Each p As RemarkTemplateProperty In modifiedProperties
				Select Case p
					Case RemarkTemplateProperty.Key
						remarkTemplateNode.@key = remarkTemplate.Key
					Case RemarkTemplateProperty.Name
						Dim newNameNode As XElement = XmlRemarkDataProcessor.CreateTemplateNameNode(remarkTemplate)
						' The replacement is found by the freshly built node's element name, so
						' that element must already exist, or First() throws.
						remarkTemplateNode.Elements().First(Function(e) e.Name = newNameNode.Name).ReplaceWith(newNameNode)
					Case RemarkTemplateProperty.Notice
						Dim newNoticeNode As XElement = XmlRemarkDataProcessor.CreateTemplateNoticeNode(remarkTemplate)
						remarkTemplateNode.Elements().First(Function(e) e.Name = newNoticeNode.Name).ReplaceWith(newNoticeNode)
					Case RemarkTemplateProperty.Remark
						' The remark is replaced by removing the old element and adding the new
						' one, so it moves to the end of the template's children. A Nothing remark
						' just deletes it.
						Dim remarkNode As XElement = remarkTemplateNode.Elements(XName.Get("remark")).FirstOrDefault()
						If remarkNode IsNot Nothing Then
							remarkNode.Remove()
						End If

						If remarkTemplate.Remark IsNot Nothing Then
							remarkTemplateNode.Add(CreateRemark(remarkTemplate.Remark))
						End If
					Case RemarkTemplateProperty.MobileRemark
						' Handled in the same way as Remark: remove any existing mobileRemark,
						' then add a new one only if the object has one.
						Dim mobileRemarkNode As XElement = remarkTemplateNode.Elements(XName.Get("mobileRemark")).FirstOrDefault()
						If mobileRemarkNode IsNot Nothing Then
							mobileRemarkNode.Remove()
						End If

						If remarkTemplate.MobileRemark IsNot Nothing Then
							remarkTemplateNode.Add(CreateMobileRemark(remarkTemplate.MobileRemark))
						End If
				End Select
			Next

			' Runs once after all properties are applied, whatever the number of changes.
			CheckAndUpdateRemarkTemplateLastUpdate(remarkTemplate, remarkTemplateNode)
		End Sub

#End Region

	End Class
End Namespace
