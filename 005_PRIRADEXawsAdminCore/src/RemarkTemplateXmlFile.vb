' Converts a desktop Remark to and from a template XML file whose root element is "remark".
' LoadRemark opens the file through LoadXmlTemplateRemarkNode, compares its version attribute with
' DesktopRemarkTemplateVersionHistory, and upgrades older nodes. It then builds a new Remark in
' the given group from named child elements and attributes. SaveRemark does the reverse, stamping
' the latest desktop version and delegating each node to XmlRemarkDataProcessor. Because loading
' looks elements up by name, the order in which SaveRemark writes them does not affect LoadRemark.
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.Utils.SystemExtensions

Public Class RemarkTemplateXmlFile

#Region "Public Methods"
    ''' <summary>
    ''' Loads the provided template file as a remark and returns it as a new Remark object or throws an exception.
    ''' </summary>
    ''' <param name="templatePath">The full path to the template file. (Must be of type .iaatemplate)</param>
    ''' <param name="remarkGroup">The remark group the loaded template should be added to.</param>
    ''' <returns>The Remark object created from the template file.</returns>
    Public Shared Function LoadRemark(ByVal templatePath As String, ByVal remarkGroup As RemarkGroup) As Remark
        ' Any missing file, wrong extension or wrong root name surfaces here as ArgumentException,
        ' and any other read or parse failure surfaces as XmlException.
        Dim nodeXml As XElement = RemarkTemplateXmlFile.LoadXmlTemplateRemarkNode(templatePath, "remark")

        Dim filesVersion As Version = XmlRemarkDataProcessor.GetRemarkNodeVersion(nodeXml)
        ' An equal version matches neither case and the node is used as read. An older file is
        ' first rewritten to the current layout, so all reads below can assume the latest element
        ' names.
        Select Case filesVersion.CompareTo(DesktopRemarkTemplateVersionHistory.Instance.LatestVersion, False)
            Case VersionComparison.LessThan
                nodeXml = XmlRemarkDataProcessor.UpdateRemarkNode(nodeXml, filesVersion, DesktopRemarkTemplateVersionHistory.Instance, "DesktopRemark")
            Case VersionComparison.GreaterThan
                Throw New ArgumentException("The specified remark template was created with a newer PRIRADEX-aws version and therefore cannot be loaded with this version. (1914)")
        End Select

        ' A fresh Guid is used on every load, so loading the same file twice gives two distinct
        ' remarks.
        Dim newRemark As Remark = Remark.CreateRemark(Guid.NewGuid(), remarkGroup)
        Dim timeSpec As TimeSpecification = TimeSpecification.Local
        ' A missing or blank timeSpecification keeps Local. Enum.Parse is case-sensitive and
        ' throws ArgumentException for a name that is not a TimeSpecification member.
        If Not String.IsNullOrWhiteSpace(nodeXml.<timeSpecification>.Value) Then timeSpec = CType([Enum].Parse(GetType(TimeSpecification), nodeXml.<timeSpecification>.Value), TimeSpecification)
        newRemark.TimeSpecification = timeSpec
        ' The start and end strings are read with the already parsed time specification, so both
        ' times share the remark's interpretation.
        newRemark.StartTime = XmlRemarkDataProcessor.GetDateTime(timeSpec, nodeXml.<startTime>.Value)
        newRemark.EndTime = XmlRemarkDataProcessor.GetDateTime(timeSpec, nodeXml.<endTime>.Value)

        ' First throws InvalidOperationException when the template has no reason element, so a
        ' reason element is required.
        Dim reason As MultilingualString = XmlRemarkDataProcessor.GetLocalizedText(nodeXml.Elements("reason").First)
        ' Set the default language in remark's reason
        newRemark.Reason.Default = reason.Default
        ' The localizations are copied into the remark's existing Reason object instead of
        ' replacing it.
        For Each localization As LocalizedString In reason.Localizations.Values
            newRemark.Reason.Localizations.Add(localization)
        Next

        ' A message element is required for the same reason as reason.
        Dim message As MultilingualString = XmlRemarkDataProcessor.GetLocalizedText(nodeXml.Elements("message").First, True)
        newRemark.Message.Default = message.Default
        For Each localization As LocalizedString In message.Localizations.Values
            newRemark.Message.Localizations.Add(localization)
        Next

        Dim externalId As String = nodeXml.<externalId>.Value
        If Not String.IsNullOrWhiteSpace(externalId) Then newRemark.ExternalId = externalId.Trim()

        Dim includeInWebOutput As String = nodeXml.<includeInWebOutput>.Value
        ' Boolean.Parse accepts "True" or "False" in any case and throws FormatException for
        ' anything else; the same holds for every flag below.
        If Not String.IsNullOrWhiteSpace(includeInWebOutput) Then newRemark.IncludeInWebOutput = Boolean.Parse(includeInWebOutput)

        Dim presentationTypeValue As String = nodeXml.<presentationType>.Value
        If Not String.IsNullOrWhiteSpace(presentationTypeValue) Then newRemark.PresentationType = CType([Enum].Parse(GetType(PresentationType), presentationTypeValue), PresentationType)

        Dim autoClose As String = nodeXml.<autoClose>.Value
        If Not String.IsNullOrWhiteSpace(autoClose) Then newRemark.AutoClose = Boolean.Parse(autoClose)

        ' warnOnceOnly is an attribute of the warnings element. A missing element or attribute
        ' yields Nothing, which the whitespace check skips.
        Dim warnOnceOnly As String = nodeXml.<warnings>.@warnOnceOnly
        If Not String.IsNullOrWhiteSpace(warnOnceOnly) Then newRemark.WarnOnceOnly = Boolean.Parse(warnOnceOnly)

        Dim ignoreGlobalRestrictions As String = nodeXml.<ignoreGlobalRestrictions>.Value
        If Not String.IsNullOrWhiteSpace(ignoreGlobalRestrictions) Then newRemark.IgnoreGlobalRestrictions = Boolean.Parse(ignoreGlobalRestrictions)

        Dim showOnlyOncePerApplication As String = nodeXml.<applications>.@showOnlyOncePerApplication
        If Not String.IsNullOrWhiteSpace(showOnlyOncePerApplication) Then newRemark.ShowOnlyOncePerApplication = Boolean.Parse(showOnlyOncePerApplication)

        ' Each warning must have an id attribute that parses as a Guid and a presentationType
        ' element naming a PresentationType member, or the whole load fails. The raw
        ' timeSpecification text, not the parsed timeSpec, is handed to GetWarningTime.
        Dim warnings As List(Of Warning) = (From warningNode In nodeXml.<warnings>.<warning> Select New Warning(New Guid(warningNode.@id), XmlRemarkDataProcessor.GetWarningTime(nodeXml.<timeSpecification>.Value, warningNode.<time>.@type, warningNode.<time>.Value), CType([Enum].Parse(GetType(PresentationType), warningNode.<presentationType>.Value), PresentationType), XmlRemarkDataProcessor.GetLocalizedText(warningNode.<message>.First, True))).ToList()
        ' The collections are only touched when at least one item was read; the same pattern
        ' follows for every list below.
        If warnings.Any() Then newRemark.Warnings.AddOrUpdate(warnings)

        ' Status updates follow the same rules as warnings: a valid Guid id and a presentationType
        ' element are required per entry.
        Dim updates As List(Of StatusUpdate) = (From statusUpdateNode In nodeXml.<statusUpdates>.<statusUpdate> Select New StatusUpdate(New Guid(statusUpdateNode.@id), XmlRemarkDataProcessor.GetStatusUpdateTime(nodeXml.<timeSpecification>.Value, statusUpdateNode.<time>.@type, statusUpdateNode.<time>.Value), CType([Enum].Parse(GetType(PresentationType), statusUpdateNode.<presentationType>.Value), PresentationType), XmlRemarkDataProcessor.GetLocalizedText(statusUpdateNode.<message>.First, True))).ToList()
        If updates.Any() Then newRemark.StatusUpdates.AddOrUpdate(updates)

        ' Kill Type
        If Not String.IsNullOrWhiteSpace(nodeXml.<applications>.@killType) Then newRemark.KillType = CType([Enum].Parse(GetType(KillType), nodeXml.<applications>.@killType), KillType)

        ' Application Groups
        Dim applicationGroups As List(Of ApplicationGroup) = (From applicationGroupNode In nodeXml.<applications>.<group> Select XmlRemarkDataProcessor.GetApplicationGroupReference(New Guid(applicationGroupNode.@reference))).ToList()
        ' Any group reference makes the remark application-specific. Without groups or
        ' applications, Type stays as CreateRemark left it.
        If applicationGroups.Any() Then
            newRemark.Type = RemarkType.ApplicationSpecific
            newRemark.ApplicationGroups.AddOrUpdate(applicationGroups)
        End If

        ' Applications
        Dim applications As List(Of Application) = (From applicationNode In nodeXml.<applications>.<application> Select XmlRemarkDataProcessor.GetApplicationReference(New Guid(applicationNode.@reference))).ToList()
        ' Applications set the same type independently, so either list alone is enough.
        If applications.Any() Then
            newRemark.Type = RemarkType.ApplicationSpecific
            newRemark.Applications.AddOrUpdate(applications)
        End If

        ' Network Restrictions
        Dim networkRestrictions As List(Of Restriction(Of NetworkPoolEntity)) = XmlRemarkDataProcessor.GetNetworkRestrictions(nodeXml.Elements("restrictions").First, False)
        If networkRestrictions.Any() Then newRemark.NetworkRestrictions.AddOrUpdate(networkRestrictions)

        ' DirectoryService Object Restrictions
        Dim directoryObjectRestrictions As List(Of Restriction(Of DirectoryService.Entity)) = XmlRemarkDataProcessor.GetDirectoryServiceObjectRestrictions(nodeXml.Elements("restrictions").First, False)
        If directoryObjectRestrictions.Any() Then newRemark.DirectoryServiceObjectRestrictions.AddOrUpdate(directoryObjectRestrictions)

        ' DirectoryService Attribute Restrictions
        Dim directoryAttributeRestrictions As List(Of Restriction(Of AttributePoolEntity)) = XmlRemarkDataProcessor.GetDirectoryServiceAttributeRestrictions(nodeXml.Elements("restrictions").First, False)
        If directoryAttributeRestrictions.Any() Then newRemark.DirectoryServiceAttributeRestrictions.AddOrUpdate(directoryAttributeRestrictions)

        ' Registry Restrictions
        Dim registryRestrictions As List(Of Restriction(Of RegistryPoolEntity)) = XmlRemarkDataProcessor.GetRegistryRestrictions(nodeXml.Elements("restrictions").FirstOrDefault, False)
        If registryRestrictions.Any() Then newRemark.RegistryRestrictions.AddOrUpdate(registryRestrictions)

        ' emailRecipients is required, while microsoftTeamsRecipients below uses FirstOrDefault
        ' and may be absent.
        Dim emailRecipients As List(Of EmailPoolEntity) = XmlRemarkDataProcessor.GetEmailRecipients(nodeXml.Elements("emailRecipients").First)
        If emailRecipients.Any() Then newRemark.EmailRecipients.AddOrUpdate(emailRecipients)

        Dim microsoftTeamsRecipients As List(Of MicrosoftTeamsPoolEntity) = XmlRemarkDataProcessor.GetMicrosoftTeamsRecipients(nodeXml.Elements("microsoftTeamsRecipients").FirstOrDefault)
        If microsoftTeamsRecipients.Any() Then newRemark.MicrosoftTeamsRecipients.AddOrUpdate(microsoftTeamsRecipients)

        ' Visibility of the start and end times is stored as a visible attribute on those
        ' elements. When it is absent, the remark's own default stays.
        Dim showStartTime As String = nodeXml.<startTime>.@visible
        If Not String.IsNullOrWhiteSpace(showStartTime) Then newRemark.ShowStartTime = Boolean.Parse(showStartTime)
        Dim showEndTime As String = nodeXml.<endTime>.@visible
        If Not String.IsNullOrWhiteSpace(showEndTime) Then newRemark.ShowEndTime = Boolean.Parse(showEndTime)

        'Notice
        Dim notice As String = nodeXml.<notice>.Value
        ' Line-break escapes in the stored notice text are turned back into real line breaks.
        If Not String.IsNullOrWhiteSpace(notice) Then newRemark.Notice = notice.UnescapeLineBreaks()
        ' ResolveMessage
        Dim loadedResolveMessage As ResolveMessage = XmlRemarkDataProcessor.GetResolveMessage(nodeXml.Elements("resolveMessage").FirstOrDefault(), True)
        ' A missing resolveMessage element yields Nothing from FirstOrDefault; only a loaded
        ' message replaces the remark's current one.
        If loadedResolveMessage IsNot Nothing Then
            newRemark.ResolveMessage = loadedResolveMessage
        End If

        ' Required confirmation is taken from the target group, not from the file, so it always
        ' follows the group the template is loaded into.
        newRemark.RequiredConfirmation = remarkGroup.RequiredConfirmation

        Dim enabled As String = nodeXml.<enabled>.Value
        ' The enabled flag is only applied when the element has text.
        If Not String.IsNullOrEmpty(enabled) Then newRemark.Enabled = Boolean.Parse(enabled)

        ' Tags are added unconditionally; with no tags element, Nothing is passed on to GetTags.
        newRemark.Tags.AddOrUpdate(XmlRemarkDataProcessor.GetTags(nodeXml.Elements("tags").FirstOrDefault()))

        Dim contentType As XElement = nodeXml.Elements("contentType").FirstOrDefault
        ' contentType is optional and must name a RemarkContentType member when present.
        If contentType IsNot Nothing Then newRemark.ContentType = CType([Enum].Parse(GetType(RemarkContentType), contentType.Value), RemarkContentType)

        Return newRemark
    End Function

    ''' <summary>
    ''' Saves the provided remark as an template file at the provided location.
    ''' </summary>
    ''' <param name="remark">The remark whose data should be used to create the template file.</param>
    ''' <param name="templatePath">The full path to where the template file should be created. (Must use .iaatemplate as the extension)</param>
    Public Shared Sub SaveRemark(ByVal remark As Remark, ByVal templatePath As String)
        ' ToString(2) writes only major and minor, so a version of 1.4 is stored as "1.4". That
        ' value is what GetRemarkNodeVersion reads back when the file is loaded.
        Dim remarkNode As XElement = <remark version=<%= DesktopRemarkTemplateVersionHistory.Instance.LatestVersion.ToString(2) %>></remark>
        With remarkNode
            .Add(XmlRemarkDataProcessor.CreateEnabledNode(remark.Enabled))
            .Add(XmlRemarkDataProcessor.CreatePresentationTypeNode(remark))
            .Add(XmlRemarkDataProcessor.CreateAutoCloseNode(remark))
            .Add(XmlRemarkDataProcessor.CreateStartTimeNode(remark.ShowStartTime, remark.StartTime, remark.TimeSpecification))
            .Add(XmlRemarkDataProcessor.CreateEndTimeNode(remark.ShowEndTime, remark.EndTime, remark.TimeSpecification))
            .Add(XmlRemarkDataProcessor.CreateTimeSpecificationNode(remark.TimeSpecification))
            .Add(XmlRemarkDataProcessor.CreateIgnoreGlobalRestrictionsNode(remark))
            .Add(XmlRemarkDataProcessor.CreateNoticeNode(remark))
            .Add(XmlRemarkDataProcessor.CreateIncludeInWebOutputNode(remark.IncludeInWebOutput))
            .Add(XmlRemarkDataProcessor.CreateExternalIdNode(remark.ExternalId))
            .Add(XmlRemarkDataProcessor.CreateContentTypeNode(remark.ContentType))
            .Add(XmlRemarkDataProcessor.CreateReasonNode(remark, False))
            .Add(XmlRemarkDataProcessor.CreateMessageNode(remark, True))
            .Add(XmlRemarkDataProcessor.CreateWarningsNode(remark, True))
            .Add(XmlRemarkDataProcessor.CreateStatusUpdatesNode(remark, True))
            ' A resolve message is only written when the remark has one, matching the Nothing
            ' check in LoadRemark.
            If remark.ResolveMessage IsNot Nothing Then .Add(XmlRemarkDataProcessor.CreateResolveMessage(remark.ResolveMessage, True))
            ' The loader reads kill type, once-per-application display, group references and
            ' application references from this applications element.
            .Add(XmlRemarkDataProcessor.CreateApplicationsNode(remark))

            ' The layout built here is restrictions containing directoryService, network and
            ' registry, with object and attribute restrictions under directoryService.
            Dim restrictionsNode As New XElement("restrictions")
            Dim directoryServiceNode As New XElement("directoryService")
            ' directoryServiceNode has no parent when added, so LINQ to XML attaches it instead of
            ' copying it, and the children added to it afterwards still end up in the tree.
            restrictionsNode.Add(directoryServiceNode)
            restrictionsNode.Add(XmlRemarkDataProcessor.CreateNetworkRestrictionsNode(remark.NetworkRestrictions))
            directoryServiceNode.Add(XmlRemarkDataProcessor.CreateDirectoryServiceObjectRestrictionsNode(remark.DirectoryServiceObjectRestrictions))
            directoryServiceNode.Add(XmlRemarkDataProcessor.CreateDirectoryServiceAttributeRestrictionsNode(remark.DirectoryServiceAttributeRestrictions))
            restrictionsNode.Add(XmlRemarkDataProcessor.CreateRegistryRestrictionsNode(remark.RegistryRestrictions))
            .Add(restrictionsNode)

            .Add(XmlRemarkDataProcessor.CreateEmailRecipientsNode(remark.EmailRecipients))
            .Add(XmlRemarkDataProcessor.CreateMicrosoftTeamsRecipientsNode(remark.MicrosoftTeamsRecipients))

            .Add(XmlRemarkDataProcessor.CreateTagsNode(remark.Tags))
        End With

        ' Writing the file is left entirely to XmlRemarkDataProcessor.
        XmlRemarkDataProcessor.SaveXmlTemplate(remarkNode, templatePath)
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Loads the provided template file as specified remark type and returns it as a XML node or throws an exception.
    ''' </summary>
    ''' <param name="xmlTemplatePath">The full path to the template file. (Must be of type .iaatemplate)</param>
    ''' <param name="nodeName">The name of the remark node that should be returned.</param>
    ''' <returns>The remark XML node from the template file.</returns>
    Private Shared Function LoadXmlTemplateRemarkNode(ByVal xmlTemplatePath As String, ByVal nodeName As String) As XElement
        ' The file is checked before opening, so a missing file or wrong extension gives a
        ' specific ArgumentException instead of an I/O error.
        Dim templateFile As New FileInfo(xmlTemplatePath)
        If Not templateFile.Exists Then Throw New ArgumentException("The specified message template file does not exist. (46BE)")
        ' FileInfo.Extension includes the leading dot, and the comparison ignores case.
        If Not String.Equals(templateFile.Extension, Constants.RemarkXmlTemplateFileExtension, StringComparison.InvariantCultureIgnoreCase) Then Throw New ArgumentException("The specified message template has an invalid file extension. (E8AC)")

        Dim remarkNode As XElement
        Try
            ' Other processes may still read the file while it is open here, but not write it.
            ' Both the stream and the reader are disposed when the block ends.
            Using templateStream As FileStream = templateFile.Open(FileMode.Open, FileAccess.Read, FileShare.Read), templateXmlReader As XmlReader = XmlReader.Create(templateStream)
                Dim xTemplate As XDocument = XDocument.Load(templateXmlReader)
                ' XDocument.Element only matches the root element, so the requested node must be
                ' the document root and not nested deeper.
                remarkNode = xTemplate.Element(nodeName)
                If remarkNode Is Nothing Then Throw New ArgumentException("Message template does not contain the correct message type. (F8DE)")
            End Using
        Catch ex As ArgumentException
            ' ArgumentException, including the wrong-root case thrown inside the Using, passes
            ' through unchanged, so callers see the specific message.
            Throw
        Catch ex As Exception
            ' Every other failure, such as malformed XML or an I/O error, is wrapped in an
            ' XmlException that keeps the original as its inner exception.
            Throw New XmlException("An unexpected error occured while loading the message template. (7552)", ex)
        End Try

        Return remarkNode
    End Function
#End Region
End Class
