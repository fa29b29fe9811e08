' Stores archived remarks and remark impacts in the XML document held in _xmlDoc. Each public
' operation first calls OpenXmlFile(False) and then finds nodes under root/remarkGroups or
' root/impacts, matching id attributes against Guid strings. Writers rebuild whole elements with
' the private Create* helpers, stamp the group's lastUpdate and call SaveXmlFile.
' CloseXmlFileIfNotAdmin runs in a Finally block, so it also runs when a lookup throws. _xmlDoc is
' only read after the open call, and saving always comes before the close.
Imports PRIRADEX.aws.Admin.Core.Data.Common.Interfaces.Extension
Imports PRIRADEX.aws.Admin.Core.Data.Common.VoDao.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Data.Common.VoDao.TimeZone
Imports PRIRADEX.aws.Admin.Core.Data.Common.VoDao.Wallboard
Imports PRIRADEX.aws.Admin.Core.Data.Xml.Processors
Namespace Data.Xml
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

        ''' <summary>
        ''' Appends a fresh copy of the remark to its group's archivedRemarks list. It does no
        ''' concurrency check and no duplicate check, so adding the same remark twice gives two
        ''' nodes with the same id.
        ''' </summary>
        Friend Sub AddArchivedRemark(remark As Remark) Implements IDataProvider.AddArchivedRemark
            Try
                Me.OpenXmlFile(False)
                ' First throws InvalidOperationException when no remarkGroup has the remark's
                ' group id; in that case nothing is saved.
                Dim remarkGroup = Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup").First(Function(match) CStr(match.Attribute("id")) = remark.RemarkGroup.ID.ToString())
                Dim archive = remarkGroup.Elements("archivedRemarks").First()
                Dim remarkNode = CreateRemark(remark)
                archive.Add(remarkNode)
                ' Copies the new node's lastUpdate attribute back onto the caller's object, so a
                ' later EditArchivedRemark with this object passes the equality check. If the
                ' attribute is missing, CStr yields Nothing.
                remark.LastUpdate = CStr(remarkNode.Attribute("lastUpdate"))
                ' The group is restamped as well as the remark, so anything that compares the
                ' group timestamp sees the archive change.
                remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Optimistic update: the stored lastUpdate must equal remark.LastUpdate. The old node is
        ''' removed and a rebuilt one is appended at the end of the archive, so the remark's
        ''' position in the list is not kept.
        ''' </summary>
        Friend Sub EditArchivedRemark(remark As Remark) Implements IDataProvider.EditArchivedRemark
            Try
                Me.OpenXmlFile(False)
                Dim remarkGroup = Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup").First(Function(match) CStr(match.Attribute("id")) = remark.RemarkGroup.ID.ToString())
                Dim archive = remarkGroup.Elements("archivedRemarks").First()
                Dim archivedRemark As XElement = archive.Elements("remark").FirstOrDefault(Function(match) CStr(match.Attribute("id")) = remark.Id.ToString())
                If archivedRemark IsNot Nothing Then
                    ' String.Equals treats two Nothing values as equal. Example: stored "A" and
                    ' caller "A" leads to replacement; stored "B" and caller "A" throws CF52
                    ' before SaveXmlFile, leaving the file unsaved.
                    If Not String.Equals(CStr(archivedRemark.Attribute("lastUpdate")), remark.LastUpdate) Then
                        Throw New Exceptions.DataSourceException(Exceptions.DataSourceException.ExMsg.DataItemChangedOutsideInstance, "CF52", PRIRADEX.Utils.ExceptionHandling.ErrorSeverity.Normal, New Object() {remark.Id}, Nothing)
                    Else
                        archivedRemark.Remove()
                    End If
                End If

                ' This line is also reached when no archived node matched, so editing an archived
                ' remark that is not there inserts it.
                archivedRemark = CreateRemark(remark)
                archive.Add(archivedRemark)
                remark.LastUpdate = CStr(archivedRemark.Attribute("lastUpdate"))
                remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Removal has no lastUpdate check. A missing remark is tolerated, yet the group is still
        ''' restamped and the file saved.
        ''' </summary>
        Friend Sub RemoveArchivedRemark(remark As Remark) Implements IDataProvider.RemoveArchivedRemark
            Try
                Me.OpenXmlFile(False)

                Dim remarkGroup = Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup").First(Function(match) CStr(match.Attribute("id")) = remark.RemarkGroup.ID.ToString())
                ' The Where query is lazy and only runs at the next line. If several nodes share
                ' the id, only the first is removed.
                Dim archivedRemarks = remarkGroup.Elements("archivedRemarks").Elements("remark").Where(Function(match) CStr(match.Attribute("id")) = remark.Id.ToString())
                archivedRemarks.FirstOrDefault()?.Remove()
                remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub


#Region "Retrieve"
        ''' <summary>
        ''' Rebuilds a RemarkImpact from a node written by CreateRemarkImpact and returns Nothing
        ''' for a Nothing node. Optional sections that are absent give empty loops or a
        ''' FirstOrDefault of Nothing.
        ''' </summary>
        Private Function RetrieveRemarkImpact(remarkImpactsNode As XElement) As RemarkImpact
            If remarkImpactsNode Is Nothing Then
                Return Nothing
            End If

            ' A missing id attribute gives Nothing to the Guid constructor, which throws.
            Dim result As New RemarkImpact(New System.Guid(CStr(remarkImpactsNode.Attribute("id"))))
            ' The .Value of an absent element is Nothing, and CreateRemarkImpact writes an empty
            ' element when there is no value. In both cases LastServiceCheck stays unset, and only
            ' a non-blank value is parsed.
            If Not String.IsNullOrWhiteSpace(remarkImpactsNode.<lastServiceCheck>.Value) Then
                result.LastServiceCheck = DateTime.Parse(remarkImpactsNode.<lastServiceCheck>.Value)
            End If
            result.RemarkImpact = XmlRemarkDataProcessor.GetImpact(remarkImpactsNode.Elements("impact").FirstOrDefault())

            For Each warningNode As XElement In remarkImpactsNode.Elements("warnings").Elements("warning")
                ' Each warning must have an impact child, because First throws otherwise; the
                ' warning's id attribute becomes the key.
                result.WarningImpacts.Add(New System.Guid(CStr(warningNode.Attribute("id"))), XmlRemarkDataProcessor.GetImpact(warningNode.Elements("impact").First()))
            Next

            For Each statusUpdateNode As XElement In remarkImpactsNode.Elements("statusUpdates").Elements("statusUpdate")
                result.StatusUpdateImpacts.Add(New System.Guid(CStr(statusUpdateNode.Attribute("id"))), XmlRemarkDataProcessor.GetImpact(statusUpdateNode.Elements("impact").First()))
            Next

            ' The resolveMessage impact is optional; when the section is absent, GetImpact
            ' receives Nothing.
            result.ResolveMessageImpact = XmlRemarkDataProcessor.GetImpact(remarkImpactsNode.Elements("resolveMessage").Elements("impact").FirstOrDefault())
            Return result
        End Function

        ''' <summary>
        ''' ToList forces every group to be read inside the Try block. Returning the lazy Select
        ''' would enumerate it after the Finally block had already run CloseXmlFileIfNotAdmin.
        ''' </summary>
        Friend Function GetRemarkGroups() As List(Of RemarkGroup) Implements IDataProvider.GetRemarkGroups
            Try
                Me.OpenXmlFile(False)
                Return Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup").Select(Function(remarkGroup) Me.RetrieveRemarkGroup(remarkGroup)).ToList()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Function
#End Region

#Region "Insert"
#End Region

#Region "Update"


        ''' <summary>
        ''' Upsert keyed first by group id, then by remark id, under root/impacts. It creates the
        ''' group element on first use and replaces any existing impact node. It does no lastUpdate
        ''' comparison.
        ''' </summary>
        Friend Sub EditRemarkImpact(remarkGroupId As System.Guid, remarkImpact As RemarkImpact) Implements IDataProvider.EditRemarkImpact
            Try
                Me.OpenXmlFile(False)
                Dim impactRoot = Me._xmlDoc.Elements("root").Elements("impacts")
                Dim remarkGroup = impactRoot.Elements("remarkGroup").FirstOrDefault(Function(match) CStr(match.Attribute("id")) = remarkGroupId.ToString())
                If remarkGroup Is Nothing Then
                    remarkGroup = Me.CreateImpactRemarkGroup(remarkGroupId)
                    impactRoot.First().Add(remarkGroup)
                End If

                Dim remarkImpactNode = remarkGroup.Elements("remarkImpact").FirstOrDefault(Function(match) CStr(match.Attribute("id")) = remarkImpact.RemarkId.ToString())
                If remarkImpactNode IsNot Nothing Then
                    remarkImpactNode.Remove()
                End If
                ' The stamp is set on every edit; GetRemarkImpactsLastUpdate reads this attribute
                ' back.
                remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
                ' The new node goes to the end of the group, after the sibling impacts, whatever
                ' position the replaced node had.
                remarkGroup.Add(Me.CreateRemarkImpact(remarkImpact))

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub


        ''' <summary>
        ''' Same upsert as EditRemarkImpact, but under mobileRemarkGroup and mobileRemarkImpact
        ''' elements. Mobile and non-mobile impacts for the same group id are kept in separate
        ''' elements and never overwrite each other.
        ''' </summary>
        Public Sub EditMobileRemarkImpact(remarkGroupId As System.Guid, remarkImpact As RemarkImpact) Implements IDataProvider.EditMobileRemarkImpact
            Try
                Me.OpenXmlFile(False)
                Dim impactRoot = Me._xmlDoc.Elements("root").Elements("impacts")
                Dim remarkGroup = impactRoot.Elements("mobileRemarkGroup").FirstOrDefault(Function(match) CStr(match.Attribute("id")) = remarkGroupId.ToString())
                If remarkGroup Is Nothing Then
                    remarkGroup = Me.CreateImpactMobileRemarkGroup(remarkGroupId)
                    impactRoot.First().Add(remarkGroup)
                End If

                Dim remarkImpactNode = remarkGroup.Elements("mobileRemarkImpact").FirstOrDefault(Function(match) CStr(match.Attribute("id")) = remarkImpact.RemarkId.ToString())
                If remarkImpactNode IsNot Nothing Then
                    remarkImpactNode.Remove()
                End If
                remarkGroup.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
                remarkGroup.Add(Me.CreateMobileRemarkImpact(remarkImpact))

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Returns the group's lastUpdate, or Nothing when no impact group exists for the id yet.
        ''' It only looks at remarkGroup elements, never mobileRemarkGroup.
        ''' </summary>
        Public Function GetRemarkImpactsLastUpdate(remarkGroupId As System.Guid) As String Implements IDataProvider.GetRemarkImpactsLastUpdate
            Try
                Me.OpenXmlFile(False)
                Dim impactRoot = Me._xmlDoc.Elements("root").Elements("impacts")
                Dim remarkGroup = impactRoot.Elements("remarkGroup").FirstOrDefault(Function(match) CStr(match.Attribute("id")) = remarkGroupId.ToString())

                Return If(remarkGroup IsNot Nothing, CStr(remarkGroup.Attribute("lastUpdate")), Nothing)
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Function

#End Region

#Region "Create"
        ''' <summary>
        ''' Serialises an impact. lastServiceCheck is always written, even when empty. The warnings,
        ''' statusUpdates and resolveMessage sections are written only when they have content, which
        ''' matches the optional reads in RetrieveRemarkImpact.
        ''' </summary>
        Private Function CreateRemarkImpact(remarkImpact As RemarkImpact) As XElement
            Dim result = <remarkImpact id=<%= remarkImpact.RemarkId %>/> 'ID des Remarks
            Dim lastServiceCheckNode As New XElement("lastServiceCheck")
            If remarkImpact.LastServiceCheck.HasValue Then
                ' The "s" sortable pattern gives a culture-independent text that DateTime.Parse in
                ' RetrieveRemarkImpact can read back.
                lastServiceCheckNode.Value = remarkImpact.LastServiceCheck.Value.ToString("s")
            End If
            result.Add(lastServiceCheckNode)

            Dim node As XElement = Nothing
            Dim warningRootNode As XElement = Nothing
            Dim warningNode As XElement = Nothing
            Dim statusUpdateRootNode As XElement = Nothing
            Dim statusUpdateNode As XElement = Nothing

            If remarkImpact.RemarkImpact IsNot Nothing Then
                node = XmlRemarkDataProcessor.CreateImpact(remarkImpact.RemarkImpact)
                result.Add(node)
            End If

            If remarkImpact.WarningImpacts.Any Then
                warningRootNode = New XElement("warnings")
                For Each kvp As KeyValuePair(Of System.Guid, Impact) In remarkImpact.WarningImpacts
                    warningNode = <warning id=<%= kvp.Key %>></warning>
                    ' The impact is added directly under the warning.
                    warningNode.Add(XmlRemarkDataProcessor.CreateImpact(kvp.Value))
                    warningRootNode.Add(warningNode)
                Next
                result.Add(warningRootNode)
            End If

            ' Status updates follow the same id-plus-impact-child pattern as warnings.
            If remarkImpact.StatusUpdateImpacts.Any Then
                statusUpdateRootNode = New XElement("statusUpdates")
                For Each kvp As KeyValuePair(Of System.Guid, Impact) In remarkImpact.StatusUpdateImpacts
                    statusUpdateNode = <statusUpdate id=<%= kvp.Key %>></statusUpdate>
                    statusUpdateNode.Add(XmlRemarkDataProcessor.CreateImpact(kvp.Value))
                    statusUpdateRootNode.Add(statusUpdateNode)
                Next
                result.Add(statusUpdateRootNode)
            End If

            If remarkImpact.ResolveMessageImpact IsNot Nothing Then
                Dim resolveNode = New XElement("resolveMessage")
                resolveNode.Add(XmlRemarkDataProcessor.CreateImpact(remarkImpact.ResolveMessageImpact))
                result.Add(resolveNode)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Mobile variant: it writes lastServiceCheck, the remark impact, status updates and the
        ''' resolve message, but never the warnings section, so WarningImpacts is not stored for
        ''' mobile.
        ''' </summary>
        Private Function CreateMobileRemarkImpact(remarkImpact As RemarkImpact) As XElement
            Dim result = <mobileRemarkImpact id=<%= remarkImpact.RemarkId %>/> 'ID des Remarks
            Dim lastServiceCheckNode As New XElement("lastServiceCheck")
            If remarkImpact.LastServiceCheck.HasValue Then
                lastServiceCheckNode.Value = remarkImpact.LastServiceCheck.Value.ToString("s")
            End If
            result.Add(lastServiceCheckNode)

            Dim node As XElement = Nothing
            Dim statusUpdateRootNode As XElement = Nothing
            Dim statusUpdateNode As XElement = Nothing

            If remarkImpact.RemarkImpact IsNot Nothing Then
                node = XmlRemarkDataProcessor.CreateImpact(remarkImpact.RemarkImpact)
                result.Add(node)
            End If

            If remarkImpact.StatusUpdateImpacts.Any Then
                statusUpdateRootNode = New XElement("statusUpdates")
                For Each kvp As KeyValuePair(Of System.Guid, Impact) In remarkImpact.StatusUpdateImpacts
                    statusUpdateNode = <statusUpdate id=<%= kvp.Key %>></statusUpdate>
                    statusUpdateNode.Add(XmlRemarkDataProcessor.CreateImpact(kvp.Value))
                    statusUpdateRootNode.Add(statusUpdateNode)
                Next
                result.Add(statusUpdateRootNode)
            End If

            If remarkImpact.ResolveMessageImpact IsNot Nothing Then
                Dim resolveNode = New XElement("resolveMessage")
                resolveNode.Add(XmlRemarkDataProcessor.CreateImpact(remarkImpact.ResolveMessageImpact))
                result.Add(resolveNode)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Creates an empty container; its lastUpdate is set by the caller right after.
        ''' </summary>
        Private Function CreateImpactRemarkGroup(remarkGroupId As System.Guid) As XElement
            Return <remarkGroup id=<%= remarkGroupId %>></remarkGroup>
        End Function

        Private Function CreateImpactMobileRemarkGroup(remarkGroupId As System.Guid) As XElement
            Return <mobileRemarkGroup id=<%= remarkGroupId %>></mobileRemarkGroup>
        End Function

        ''' <summary>
        ''' Builds a complete remark element by appending children in a fixed order. The removal and
        ''' archival nodes are then inserted next to modificationDate and modifiedBy rather than
        ''' appended.
        ''' </summary>
        Private Function CreateRemark(remark As Remark) As XElement
            Dim result = XmlRemarkDataProcessor.CreateRemarkNode(remark)
            result.Add(XmlRemarkDataProcessor.CreateCreationDateNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateModificationDateNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateCreatedByNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateModifiedByNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateLastPublicationDateNode(remark.LastPublicationDate))
            result.Add(XmlRemarkDataProcessor.CreateStatusNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateEnabledNode(remark.Enabled))
            result.Add(XmlRemarkDataProcessor.CreatePresentationTypeNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateAutoCloseNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateConfirmationNode(remark.RequiredConfirmation))
            result.Add(XmlRemarkDataProcessor.CreateStartTimeNode(remark.ShowStartTime, remark.StartTime, remark.TimeSpecification))
            result.Add(XmlRemarkDataProcessor.CreateEndTimeNode(remark.ShowEndTime, remark.EndTime, remark.TimeSpecification))
            result.Add(XmlRemarkDataProcessor.CreateTimeSpecificationNode(remark.TimeSpecification))
            result.Add(XmlRemarkDataProcessor.CreateIgnoreGlobalRestrictionsNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateReasonNode(remark, False))
            result.Add(XmlRemarkDataProcessor.CreateMessageNode(remark, False))
            result.Add(XmlRemarkDataProcessor.CreateWarningsNode(remark, False))
            result.Add(XmlRemarkDataProcessor.CreateStatusUpdatesNode(remark, False))
            result.Add(XmlRemarkDataProcessor.CreateApplicationsNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateNoticeNode(remark))
            result.Add(XmlRemarkDataProcessor.CreateIncludeInWebOutputNode(remark.IncludeInWebOutput))
            result.Add(XmlRemarkDataProcessor.CreateExternalIdNode(remark.ExternalId))
            result.Add(XmlRemarkDataProcessor.CreateOriginNode(remark.Origin))
            result.Add(XmlRemarkDataProcessor.CreateContentTypeNode(remark.ContentType))

            Dim ds = New XElement("directoryService")
            ds.Add(XmlRemarkDataProcessor.CreateDirectoryServiceObjectRestrictionsNode(remark.DirectoryServiceObjectRestrictions))
            ds.Add(XmlRemarkDataProcessor.CreateDirectoryServiceAttributeRestrictionsNode(remark.DirectoryServiceAttributeRestrictions))
            Dim restrictions = New XElement("restrictions")
            restrictions.Add(ds)
            restrictions.Add(XmlRemarkDataProcessor.CreateNetworkRestrictionsNode(remark.NetworkRestrictions))
            restrictions.Add(XmlRemarkDataProcessor.CreateRegistryRestrictionsNode(remark.RegistryRestrictions))
            result.Add(restrictions)

            ' InsertionDuration and FullscreenCountdown nodes are omitted entirely when there is
            ' no value, rather than written empty.
            If remark.InsertionDuration.HasValue Then result.Add(XmlRemarkDataProcessor.CreateInsertionDurationNode(remark))
            If remark.FullscreenCountdown.HasValue Then result.Add(XmlRemarkDataProcessor.CreateFullscreenCountdownNode(remark))

            ' AddAfterSelf places each node directly after its anchor, so later insertions come
            ' before earlier ones. With both dates set, the order becomes modificationDate,
            ' archivalDate, removalDate, createdBy, modifiedBy, archivedBy, removedBy.
            If remark.RemovalDate.HasValue Then
                'Die Angaben zur Entfernung liegen nicht als Kind an der gen. Position!!! --> In der Struktur, wie sie die Applikation verwendet!!!
                result.Elements("modificationDate").First.AddAfterSelf(XmlRemarkDataProcessor.CreateRemovalDateNode(remark))
                ' The anchors exist because they were added above, so First cannot fail here.
                result.Elements("modifiedBy").First.AddAfterSelf(XmlRemarkDataProcessor.CreateRemovedByNode(remark))
            End If

            If remark.ArchivalDate.HasValue Then
                'Die Angaben zur Archivierung liegen nicht als Kind an der gen. Position!!! --> In der Struktur, wie die Applikation sie verwendet!!!
                result.Elements("modificationDate").First.AddAfterSelf(XmlRemarkDataProcessor.CreateArchivalDateNode(remark))
                result.Elements("modifiedBy").First.AddAfterSelf(XmlRemarkDataProcessor.CreateArchivedByNode(remark))
            End If

            'Email-Recipients
            result.Add(XmlRemarkDataProcessor.CreateEmailRecipientsNode(remark.EmailRecipients))
            ' Email and Teams recipient nodes are always added, whatever the collections hold.
            result.Add(XmlRemarkDataProcessor.CreateMicrosoftTeamsRecipientsNode(remark.MicrosoftTeamsRecipients))

            'Tags
            result.Add(XmlRemarkDataProcessor.CreateTagsNode(remark.Tags))
            ' A resolve message node is written only when the remark has one.
            If remark.ResolveMessage IsNot Nothing Then result.Add(XmlRemarkDataProcessor.CreateResolveMessage(remark.ResolveMessage))

            Return result
        End Function

        ''' <summary>
        ''' Always restamps the node, but updates the caller's LastUpdate only when the caller held
        ''' the stored value. Example: stored "X", caller "X" gives a new stamp for both; stored
        ''' "X", caller "W" gives a new stamp on the node while the caller keeps "W". A stale caller
        ''' is not thrown at here, but it will fail the next equality check.
        ''' </summary>
        Private Sub CheckAndUpdateRemarkLastUpdate(remark As RemarkBase, remarkNode As XElement)
            Dim dataSourceLastUpdateValue = CStr(remarkNode.Attribute("lastUpdate"))

            remarkNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
            If dataSourceLastUpdateValue = remark.LastUpdate Then
                remark.LastUpdate = CStr(remarkNode.Attribute("lastUpdate"))
            End If
        End Sub
#End Region

#Region "Delete"
#End Region

#Region "Confirmation"
#End Region


    End Class
End Namespace
