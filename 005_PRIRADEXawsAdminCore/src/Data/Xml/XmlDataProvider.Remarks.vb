' Reads remark elements from the XML document into Remark objects and writes remark changes back,
' both for active remarks and for the removedRemarks section of a remark group. Each write method
' opens the file, finds the owning remarkGroup by GUID, changes the tree, refreshes the group's
' lastUpdate stamp and saves, and a Finally block calls CloseXmlFileIfNotAdmin. Edits use each
' node's lastUpdate attribute as a concurrency stamp. The stamp held by the Remark object must
' match the stored node before that node is replaced. After every write, the new node's stamp is
' copied back to the object so the next edit of that object passes. The private IDataProvider_
' methods only forward interface calls to the Friend methods.
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices.ComTypes
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq
Imports FluentFTP
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling

Namespace Data.Xml
Partial Friend Class XmlDataProvider
    Implements IDataProvider

#Region "Remark"

    ''' <summary>
    ''' Builds a Remark from one remark element. Required values go through DateTime.Parse,
    ''' Boolean.Parse or Enum.Parse, so a missing or malformed element or attribute makes those
    ''' calls throw instead of producing a default. The VB Value extension returns Nothing for an
    ''' absent element, and the String.IsNullOrEmpty checks below rely on that to treat optional
    ''' dates as missing.
    ''' </summary>
    Private Function RetrieveRemark(remark As XElement, remarkGroup As RemarkGroup) As Remark

        Dim id As Guid = New Guid(remark.@id)
        ' An absent or empty creationDate element becomes a null date.
        Dim creationDate As DateTime? = If(String.IsNullOrEmpty(remark.Elements("creationDate").Value), New DateTime?, DateTime.Parse(remark.Elements("creationDate").Value))
        Dim modificationDate As DateTime = DateTime.Parse(remark.Elements("modificationDate").Value)
        ' An archival or removal date is set only when its element exists and has text; otherwise
        ' it stays null.
        Dim archivalDate As DateTime? = If(remark.Elements("archivalDate").Any AndAlso (Not String.IsNullOrEmpty(remark.Elements("archivalDate").Value)), DateTime.Parse((remark.Elements("archivalDate").Value)), New DateTime?)
        Dim removalDate As DateTime? = If(remark.Elements("removalDate").Any AndAlso (Not String.IsNullOrEmpty(remark.Elements("removalDate").Value)), DateTime.Parse((remark.Elements("removalDate").Value)), New DateTime?)
        Dim createdBy As String = remark.Elements("createdBy").Value
        Dim modifiedBy As String = remark.Elements("modifiedBy").Value
        ' An absent archivedBy or removedBy element gives Nothing, while a present but empty
        ' element gives its empty text.
        Dim archivedBy As String = If(remark.Elements("archivedBy").Any, remark.Elements("archivedBy").Value, Nothing)
        Dim removedBy As String = If(remark.Elements("removedBy").Any, remark.Elements("removedBy").Value, Nothing)
        Dim status As RemarkStatus = DirectCast([Enum].Parse(GetType(RemarkStatus), remark.Elements("status").Value), RemarkStatus)
        Dim enabled As Boolean = Boolean.Parse(remark.Elements("enabled").Value)
        Dim type As RemarkType = DirectCast([Enum].Parse(GetType(RemarkType), remark.@type), RemarkType)
        Dim includeInWebOutput As Boolean = Boolean.Parse(remark.Elements("includeInWebOutput").Value)
        Dim presentationType As PresentationType = DirectCast([Enum].Parse(GetType(PresentationType), remark.Elements("presentationType").Value), PresentationType)
        Dim autoClose As Boolean = Boolean.Parse(remark.Elements("autoClose").Value)
        ' The warnOnceOnly and showOnlyOncePerApplication flags are attributes on the warnings and
        ' applications elements, and they must be present for Boolean.Parse to succeed.
        Dim warnOnceOnly As Boolean = Boolean.Parse(remark.Elements("warnings").@warnOnceOnly)
        Dim ignoreGlobalRestrictions As Boolean = Boolean.Parse(remark.Elements("ignoreGlobalRestrictions").Value)
        Dim showOnlyOncePerApplication As Boolean = Boolean.Parse(remark.Elements("applications").@showOnlyOncePerApplication)
        Dim timeSpecification As TimeSpecification = DirectCast([Enum].Parse(GetType(TimeSpecification), remark.Elements("timeSpecification").Value), TimeSpecification)
        ' Both times are passed the raw timeSpecification text, so the same interpretation rule
        ' applies to the start and the end.
        Dim startTime As DateTime = XmlRemarkDataProcessor.GetDateTime(remark.Elements("timeSpecification").Value, remark.Elements("startTime").Value)
        Dim endTime As DateTime = XmlRemarkDataProcessor.GetDateTime(remark.Elements("timeSpecification").Value, remark.Elements("endTime").Value)
        ' First throws when reason or message is missing, so both elements are required. Optional
        ' elements further down use FirstOrDefault and pass Nothing instead.
        Dim reason As MultilingualString = XmlRemarkDataProcessor.GetLocalizedText(remark.Elements("reason").First)
        Dim message As MultilingualString = XmlRemarkDataProcessor.GetLocalizedText(remark.Elements("message").First)
        ' Warnings and status updates are read in the layout CreateWarningsNode and
        ' CreateStatusUpdateNode write.
        Dim warnings As List(Of Warning) = (From warningNode In remark.<warnings>.<warning> Select New Warning(New Guid(warningNode.@id), XmlRemarkDataProcessor.GetWarningTime(remark.<timeSpecification>.Value, warningNode.<time>.@type, warningNode.<time>.Value), CType([Enum].Parse(GetType(PresentationType), warningNode.<presentationType>.Value), PresentationType), XmlRemarkDataProcessor.GetLocalizedText(warningNode.<message>.First), DateTime.Parse(warningNode.<creationDate>.Value), DateTime.Parse(warningNode.<modificationDate>.Value))).ToList()
        ' Each warning and status update time is resolved against the remark-level
        ' timeSpecification together with the type attribute of its own time element.
        Dim statusUpdates As List(Of StatusUpdate) = (From statusUpdateNode In remark.<statusUpdates>.<statusUpdate> Select New StatusUpdate(New Guid(statusUpdateNode.@id), XmlRemarkDataProcessor.GetStatusUpdateTime(remark.<timeSpecification>.Value, statusUpdateNode.<time>.@type, statusUpdateNode.<time>.Value), CType([Enum].Parse(GetType(PresentationType), statusUpdateNode.<presentationType>.Value), PresentationType), XmlRemarkDataProcessor.GetLocalizedText(statusUpdateNode.<message>.First), DateTime.Parse(statusUpdateNode.<creationDate>.Value), DateTime.Parse(statusUpdateNode.<modificationDate>.Value))).ToList()
        Dim killType As KillType = DirectCast([Enum].Parse(GetType(KillType), remark.Elements("applications").@killType), KillType)
        ' Application groups and applications are resolved one per child element, in document
        ' order, through the reference helpers.
        Dim applicationGroups As List(Of ApplicationGroup) = (From applicationGroup In remark.Elements("applications").Elements("group") Select RetrieveApplicationGroupReference(applicationGroup)).ToList()
        Dim applications As List(Of Application) = (From application In remark.Elements("applications").Elements("application") Select RetrieveApplicationReference(application)).ToList()
        ' All four restriction readers receive the same first restrictions element with False, so
        ' that element must exist.
        Dim networkRestrictions As List(Of Restriction(Of NetworkPoolEntity)) = XmlRemarkDataProcessor.GetNetworkRestrictions(remark.Elements("restrictions").First, False)
        Dim directoryServiceObjectRestrictions As List(Of Restriction(Of DirectoryService.Entity)) = XmlRemarkDataProcessor.GetDirectoryServiceObjectRestrictions(remark.Elements("restrictions").First, False)
        Dim directoryServiceAttributeRestrictions As List(Of Restriction(Of AttributePoolEntity)) = XmlRemarkDataProcessor.GetDirectoryServiceAttributeRestrictions(remark.Elements("restrictions").First, False)
        Dim registryRestrictions As List(Of Restriction(Of RegistryPoolEntity)) = XmlRemarkDataProcessor.GetRegistryRestrictions(remark.Elements("restrictions").First, False)
        ' The emailRecipients and microsoftTeamsRecipients elements are required, because First
        ' throws when either is absent.
        Dim emailRecipients As List(Of EmailPoolEntity) = XmlRemarkDataProcessor.GetEmailRecipients(remark.Elements("emailRecipients").First)
        Dim teamsRecipients As List(Of MicrosoftTeamsPoolEntity) = XmlRemarkDataProcessor.GetMicrosoftTeamsRecipients(remark.Elements("microsoftTeamsRecipients").First)
        Dim startTimeVisible As Boolean = Boolean.Parse(remark.Elements("startTime").@visible)
        Dim endTimeVisible As Boolean = Boolean.Parse(remark.Elements("endTime").@visible)
        ' The notice is stored with its line breaks escaped, and this call turns them back into
        ' real line breaks.
        Dim notice As String = remark.Elements("notice").Value.UnescapeLineBreaks()
        Dim resolveMessage As ResolveMessage = XmlRemarkDataProcessor.GetResolveMessage(remark.Elements("resolveMessage").FirstOrDefault)
        Dim confirmation As ConfirmationType = XmlRemarkDataProcessor.GetConfirmationType(remark.Elements("confirmation").FirstOrDefault)
        ' The impact is looked up only when a group is supplied. Without a group, the remark gets
        ' no impact.
        Dim remarkImpact As RemarkImpact = If(remarkGroup IsNot Nothing, GetRemarkImpact(remarkGroup.ID, id), Nothing)
        Dim lastPublicationDate As DateTime? = If(String.IsNullOrEmpty(remark.Elements("lastPublicationDate").Value), New DateTime?, DateTime.Parse(remark.Elements("lastPublicationDate").Value))
        Dim externalId As String = remark.Elements("externalId").Value
        Dim origin As String = remark.Elements("origin").Value
        ' The tags, resolveMessage and confirmation elements are optional here, and absence
        ' reaches the processor as Nothing.
        Dim tags As HashSet(Of Tag) = XmlRemarkDataProcessor.GetTags(remark.Elements("tags").FirstOrDefault)
        Dim contentType As RemarkContentType = DirectCast([Enum].Parse(GetType(RemarkContentType), remark.Elements("contentType").Value), RemarkContentType)
        Dim insertionDuration As Duration? = ParseInsertionDuration(remark.Elements("insertionDuration").FirstOrDefault)
        Dim fullscreenCountdown As Integer? = ParseFullscreenCountdown(remark.Elements("fullscreenCountdown").FirstOrDefault)
        ' The stored lastUpdate stamp is carried into the object, where later edits compare it
        ' against the node.
        Dim lastUpdate As String = remark.@lastUpdate

        ' The arguments are positional, so their order must match the Remark constructor exactly.
        Return New Remark(id, remarkGroup, creationDate, modificationDate, archivalDate, removalDate, createdBy, modifiedBy, archivedBy, removedBy, status, enabled, type, includeInWebOutput, presentationType, autoClose, warnOnceOnly, ignoreGlobalRestrictions, showOnlyOncePerApplication, timeSpecification, startTime, endTime, reason, message, warnings, statusUpdates, killType, applicationGroups, applications, networkRestrictions, directoryServiceObjectRestrictions, directoryServiceAttributeRestrictions, registryRestrictions, emailRecipients, teamsRecipients, startTimeVisible, endTimeVisible, notice, resolveMessage, confirmation, remarkImpact, lastPublicationDate, externalId, origin, tags, contentType, insertionDuration, fullscreenCountdown, lastUpdate)
    End Function

    ''' <summary>
    ''' Reads an optional duration. A missing node gives Nothing and the literal text Infinity gives
    ''' a permanent duration. Any other text must be an integer: "30" becomes New Duration(30), and
    ''' non-numeric text throws a FormatException.
    ''' </summary>
    Private Function ParseInsertionDuration(insertionDurationNode As XElement) As Duration?
        If insertionDurationNode Is Nothing Then
            Return Nothing
        End If
        If insertionDurationNode.Value.Equals("Infinity") Then
            Return Duration.Permanently()
        End If
        Return New Duration(Integer.Parse(insertionDurationNode.Value))
    End Function

    ''' <summary>
    ''' A missing node gives Nothing; otherwise the text must be an integer, for example "10" gives
    ''' 10.
    ''' </summary>
    Private Function ParseFullscreenCountdown(fullscreenCountdownNode As XElement) As Integer?
        If fullscreenCountdownNode Is Nothing Then
            Return Nothing
        End If
        Return Integer.Parse(fullscreenCountdownNode.Value)
    End Function

    ''' <summary>
    ''' Adds a Remark within a RemarkGroup
    ''' </summary>
    ''' <param name="remark">The Remark to be created</param>
    Friend Sub AddRemark(remark As Remark)
        ' The Finally block runs CloseXmlFileIfNotAdmin even when a lookup or the save throws.
        Try
            OpenXmlFile(False)

            ' First throws when no group carries the remark's group ID, so the group must already
            ' exist in the file.
            Dim remarkGroup As XElement = _xmlDoc.<root>.<remarkGroups>.<remarkGroup>.First(Function(x) New Guid(x.@id) = remark.RemarkGroup.ID)
            Dim remarks As XElement = remarkGroup.<remarks>.First()
            Dim remarkNode = CreateRemark(remark)
            remarks.Add(remarkNode)

            ' Copying the new node's stamp back lets a later EditRemark on this same object pass
            ' the concurrency check.
            remark.LastUpdate = remarkNode.@lastUpdate
            ' The group's own stamp is refreshed as well, because one of its children changed.
            remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

            SaveXmlFile()
        Finally
            CloseXmlFileIfNotAdmin()
        End Try
    End Sub

    Private Sub IDataProvider_AddRemark(remark As Remark) Implements IDataProvider.AddRemark
        AddRemark(remark)
    End Sub

    ''' <summary>
    ''' Updates a Remark
    ''' </summary>
    ''' <param name="remark">The Remark to be updated</param>
    Friend Sub EditRemark(remark As Remark)
        Try
            OpenXmlFile(False)

            Dim remarkGroup As XElement = _xmlDoc.<root>.<remarkGroups>.<remarkGroup>.First(Function(x) New Guid(x.@id) = remark.RemarkGroup.ID)
            Dim remarks = remarkGroup.Elements("remarks")
            ' Nothing here means the remark is not among the group's active remarks.
            Dim matchedRemark = remarks.Elements("remark").FirstOrDefault(Function(x) New Guid(x.@id) = remark.ID)

            If matchedRemark IsNot Nothing Then
                ' A differing stamp means the stored node was rewritten after this object was
                ' loaded or last saved. The method throws before the tree changes, and the file is
                ' not saved.
                If matchedRemark.@lastUpdate <> remark.LastUpdate Then
                    Throw New DataSourceException(DataSourceException.ExMsg.DataItemChangedOutsideInstance, "FD79", ErrorSeverity.Normal, New Object() {remark.ID}, Nothing)
                End If
                matchedRemark.Remove()
            Else
                ' When the remark is not active, it is deleted from the removedRemarks section and
                ' passed to RemoveArchivedRemark, and no stamp check applies on this path. Each of
                ' these calls opens, saves and closes the file on its own.
                RemoveRemovedRemark(remark)
                RemoveArchivedRemark(remark)
            End If

            ' The node is rebuilt from the object and appended to the first remarks container, so
            ' an edited remark ends up last among its siblings.
            matchedRemark = CreateRemark(remark)
            remarks.First.Add(matchedRemark)

            remark.LastUpdate = matchedRemark.@lastUpdate
            remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

            SaveXmlFile()
        Finally
            CloseXmlFileIfNotAdmin()
        End Try
    End Sub

    Private Sub IDataProvider_EditRemark(remark As Remark) Implements IDataProvider.EditRemark
        EditRemark(remark)
    End Sub

    ''' <summary>
    ''' Deletes a Remark
    ''' </summary>
    ''' <param name="remark">The Remark to be deleted</param>
    Friend Sub RemoveRemark(remark As Remark)
        Try
            OpenXmlFile(False)

            ' Deleting does no stamp check. A remark that is not found is skipped by the
            ' null-conditional call, but the group stamp is still refreshed and the file saved.
            Dim remarkGroup = _xmlDoc.<root>.<remarkGroups>.<remarkGroup>.First(Function(x) New Guid(x.@id) = remark.RemarkGroup.ID)
            Dim remarks = remarkGroup.<remarks>.<remark>.Where(Function(x) New Guid(x.@id) = remark.ID)

            remarks.FirstOrDefault()?.Remove()

            ' The related exported fragment and impact entries with the same group and remark IDs
            ' are removed too. When any of these containers is absent, the null-conditional calls
            ' skip that entry.
            Dim exportRemark = _xmlDoc.<root>.<exportedExternalFragments>.<remarkGroup>.FirstOrDefault(Function(x) New Guid(x.@id) = remark.RemarkGroup.ID)
            Dim remarkFragment = exportRemark?.<remarkFragments>.FirstOrDefault(Function(x) New Guid(x.@id) = remark.ID)
            remarkFragment?.Remove()

            Dim impact = _xmlDoc.<root>.<impacts>.<remarkGroup>.Where(Function(x) New Guid(x.@id) = remark.RemarkGroup.ID).<remarkImpact>.FirstOrDefault(Function(x) New Guid(x.@id) = remark.ID)
            impact?.Remove()

            remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

            SaveXmlFile()
        Finally
            CloseXmlFileIfNotAdmin()
        End Try
    End Sub

    Private Sub IDataProvider_RemoveRemark(remark As Remark) Implements IDataProvider.RemoveRemark
        RemoveRemark(remark)
    End Sub

#End Region

#Region "RemovedRemark"

    ''' <summary>
    ''' Adds a RemovedRemark within a RemarkGroup
    ''' </summary>
    ''' <param name="remark">The Remark to be created</param>
    Friend Sub AddRemovedRemark(remark As Remark)
        ' Works the same way as AddRemark, but appends the node to the group's removedRemarks
        ' section, which must already exist.
        Try
            OpenXmlFile(False)

            Dim remarkGroup As XElement = _xmlDoc.<root>.<remarkGroups>.<remarkGroup>.First(Function(x) New Guid(x.@id) = remark.RemarkGroup.ID)
            Dim removedRemarks As XElement = remarkGroup.<removedRemarks>.First()
            Dim remarkNode = CreateRemark(remark)
            removedRemarks.Add(remarkNode)

            remark.LastUpdate = remarkNode.@lastUpdate
            remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

            SaveXmlFile()
        Finally
            CloseXmlFileIfNotAdmin()
        End Try
    End Sub

    Private Sub IDataProvider_AddRemovedRemark(remark As Remark) Implements IDataProvider.AddRemovedRemark
        AddRemovedRemark(remark)
    End Sub

    ''' <summary>
    ''' Updates a RemovedRemark
    ''' </summary>
    ''' <param name="remark">The Remark to be updated</param>
    Friend Sub EditRemovedRemark(remark As Remark)
        Try
            OpenXmlFile(False)

            Dim remarkGroup As XElement = _xmlDoc.<root>.<remarkGroups>.<remarkGroup>.First(Function(x) New Guid(x.@id) = remark.RemarkGroup.ID)
            Dim removedRemarks As XElement = remarkGroup.<removedRemarks>.First()
            ' The lookup only searches the removedRemarks section.
            Dim matchedRemark = removedRemarks.<remark>.FirstOrDefault(Function(x) New Guid(x.@id) = remark.ID)

            ' When no matching node exists, the remark is simply appended, so this edit also acts
            ' as an insert. Unlike EditRemark, no other section is cleaned up.
            If matchedRemark IsNot Nothing Then
                If matchedRemark.@lastUpdate <> remark.LastUpdate Then
                    Throw New DataSourceException(DataSourceException.ExMsg.DataItemChangedOutsideInstance, "DA03", ErrorSeverity.Normal, New Object() {remark.ID}, Nothing)
                End If
                matchedRemark.Remove()
            End If

            matchedRemark = CreateRemark(remark)
            ' The rebuilt node goes to the end of removedRemarks, so an edited entry moves to the
            ' last position.
            removedRemarks.Add(matchedRemark)

            remark.LastUpdate = matchedRemark.@lastUpdate
            remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

            SaveXmlFile()
        Finally
            CloseXmlFileIfNotAdmin()
        End Try
    End Sub

    Private Sub IDataProvider_EditRemovedRemark(remark As Remark) Implements IDataProvider.EditRemovedRemark
        EditRemovedRemark(remark)
    End Sub

    ''' <summary>
    ''' Deletes a RemovedRemark
    ''' </summary>
    ''' <param name="remark">The Remark to be deleted</param>
    Friend Sub RemoveRemovedRemark(remark As Remark)
        Try
            OpenXmlFile(False)

            Dim remarkGroup = _xmlDoc.<root>.<remarkGroups>.<remarkGroup>.First(Function(x) New Guid(x.@id) = remark.RemarkGroup.ID)
            Dim removedRemarks = remarkGroup.<removedRemarks>.<remark>.Where(Function(x) New Guid(x.@id) = remark.ID)

            ' Only the first node with the remark's ID is removed, and a missing node is ignored.
            removedRemarks.FirstOrDefault?.Remove()

            ' The group stamp is refreshed and the file saved even when nothing was removed.
            remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

            SaveXmlFile()
        Finally
            CloseXmlFileIfNotAdmin()
        End Try
    End Sub

    Private Sub IDataProvider_RemoveRemovedRemark(remark As Remark) Implements IDataProvider.RemoveRemovedRemark
        RemoveRemovedRemark(remark)
    End Sub

#End Region

End Class
End Namespace
