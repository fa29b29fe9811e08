' Reads and writes remark-group records in an XML document, where each group is a remarkGroup
' element under root/remarkGroups and is matched by its id attribute. Every operation follows the
' same order: OpenXmlFile, then query or change _xmlDoc, then SaveXmlFile for writes, with
' CloseXmlFileIfNotAdmin in a Finally block so the close step runs even when a lookup throws.
' Writes stamp a fresh lastUpdate attribute on the group node, which GetRemarkGroupLastUpdate
' returns. Publication marking compares stored lastUpdate values with the in-memory objects before
' changing or syncing them. Building child elements is handed to CreateRemarkGroup,
' CreateEndpoint, CreateCertificate and XmlRemarkDataProcessor.
Imports System.Diagnostics.CodeAnalysis
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Serialization

Imports PRIRADEX.aws.Admin.Core.Agents
Imports PRIRADEX.aws.Admin.Core.Data.Caching
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Events
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Logging
Imports PRIRADEX.aws.Admin.Core.Remarks
Imports PRIRADEX.aws.Admin.Core.Remarks.Processing
Imports PRIRADEX.aws.Admin.Core.Restrictions

Imports Newtonsoft.Json

Namespace Data.Xml
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region "Methods"
#Region "Methods (Remark Group)"
        Public Overloads Function LoadRemarkGroup(remarkGroupId As Guid) As RemarkGroup Implements IDataProvider.LoadRemarkGroup

            Dim remarkGroup As RemarkGroup

            Try

                Me.OpenXmlFile(False)

                ' FirstOrDefault yields Nothing when no group has this id, and that Nothing is
                ' passed straight on to RetrieveRemarkGroup.
                Dim remarkGroupNode As XElement = (From l As XElement In Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup") Where l.@id = remarkGroupId.ToString()).FirstOrDefault()

                remarkGroup = RetrieveRemarkGroup(remarkGroupNode)

            Finally

                Me.CloseXmlFileIfNotAdmin()

            End Try

            Return remarkGroup

        End Function

        Friend Sub AddRemarkGroup(remarkGroup As RemarkGroup) Implements IDataProvider.AddRemarkGroup

            Try

                Me.OpenXmlFile(False)

                ' First() requires the document to already contain a remarkGroups container. The
                ' new element is appended as its last child, and no id check is made here.
                Me._xmlDoc.Elements("root").Elements("remarkGroups").First().Add(
                    CreateRemarkGroup(remarkGroup)
                )

                ' Saving happens only if the append succeeded. On an exception the Finally block
                ' still runs but nothing is written.
                Me.SaveXmlFile()

            Finally

                Me.CloseXmlFileIfNotAdmin()

            End Try

        End Sub

        Friend Sub EditRemarkGroup(remarkGroup As RemarkGroup) Implements IDataProvider.EditRemarkGroup

            Try

                Me.OpenXmlFile(False)

                ' The update below assumes a matching node already exists, because its members are
                ' used without a Nothing check.
                Dim remarkGroupNode As XElement = (
                    From l In Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup")
                    Where l.@id = remarkGroup.ID.ToString()
                ).FirstOrDefault()

                remarkGroupNode.@id = remarkGroup.ID.ToString()
                remarkGroupNode.@name = remarkGroup.Name
                remarkGroupNode.Elements("description").Value = remarkGroup.Description.EscapeLineBreaks()
                ' The "s" format gives the sortable yyyy-MM-ddTHH:mm:ss form. A missing date is
                ' stored as an empty element rather than removed.
                remarkGroupNode.Elements("creationDate").Value = If(remarkGroup.CreationDate Is Nothing, String.Empty, remarkGroup.CreationDate.Value.ToString("s"))
                remarkGroupNode.Elements("modificationDate").Value = If(remarkGroup.ModificationDate Is Nothing, String.Empty, remarkGroup.ModificationDate.Value.ToString("s"))
                remarkGroupNode.Elements("clientSettings").Elements("shutdown").Value = remarkGroup.Shutdown.ToString()
                remarkGroupNode.Elements("clientSettings").Elements("syncInterval").Value = remarkGroup.SyncInterval.ToString()
                remarkGroupNode.Elements("clientSettings").Elements("fullscreenCountdown").Value = remarkGroup.FullscreenCountdown.ToString()
                ' A permanent duration is written as the literal text "Infinity". Otherwise the
                ' inner value's ToString is written, so readers must accept both forms.
                remarkGroupNode.Elements("clientSettings").Elements("insertionDuration").Value = If(
                    remarkGroup.InsertionDuration.IsPermanently,
                    "Infinity",
                    remarkGroup.InsertionDuration.Value.Value.ToString()
                )
                remarkGroupNode.Elements("clientSettings").Elements("autoSilentMode").Value = remarkGroup.AutoSilentMode.ToString()
                remarkGroupNode.Elements("clientSettings").Elements("printViewEnabled").Value = remarkGroup.PrintViewEnabled.ToString()
                ' Nothing means no limit and is stored as "Infinity", the same convention used for
                ' insertionDuration.
                remarkGroupNode.Elements("remarkSettings").Elements("maximumReasonLength").Value = If(remarkGroup.RemarkReasonMaximumLength Is Nothing, "Infinity", remarkGroup.RemarkReasonMaximumLength.ToString())
                remarkGroupNode.Elements("remarkSettings").Elements("includeNewRemarksInWebOutput").Value = remarkGroup.IncludeNewRemarksInWebOutput.ToString()
                ' The flags value is split into three Boolean attributes. For example, Affected Or
                ' Read gives affected="True", displayed="False" and read="True".
                remarkGroupNode.Elements("confirmation").@affected = remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Affected).ToString()
                remarkGroupNode.Elements("confirmation").@displayed = remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Displayed).ToString()
                remarkGroupNode.Elements("confirmation").@read = remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Read).ToString()
                remarkGroupNode.Elements("confirmation").Elements("webServiceUrl").Value = If(remarkGroup.ReadingConfirmationServiceUrl Is Nothing,
                                                                                              String.Empty,
                                                                                              remarkGroup.ReadingConfirmationServiceUrl?.ToString()
                                                                                             )

                ' Endpoints, global restrictions and certificates are rebuilt by removing the old
                ' element and appending a new one. As a result, these three end up as the last
                ' children of the group node, in this order.
                remarkGroupNode.Elements("exportEndpoints").First().Remove()

                Dim exportEndpointsNode As New XElement("exportEndpoints")
                ' Adding an empty string gives the element empty text content. It therefore
                ' serialises as an open/close tag pair even when there are no endpoints, instead
                ' of a self-closing tag.
                exportEndpointsNode.Add(String.Empty)

                For Each endpoint As PublishEndpoint In remarkGroup.Endpoints.Values
                    exportEndpointsNode.Add(CreateEndpoint(endpoint))
                Next

                remarkGroupNode.Add(exportEndpointsNode)

                remarkGroupNode.Elements("globalRestrictions").First().Remove()

                Dim globalRestrictions As XElement = New XElement("globalRestrictions")
                ' The modificationDate and restrictions children both end up directly under
                ' globalRestrictions.
                globalRestrictions.Add(
                    New XElement("modificationDate",
                                 remarkGroup.GlobalRestrictionsModificationDate.ToString("s")
                    )
                )
                ' The restrictions element is always written, even when all three restriction
                ' kinds below are empty.
                globalRestrictions.Add(New XElement("restrictions"))
                remarkGroupNode.Add(globalRestrictions)

                If remarkGroup.GlobalNetworkRestrictions.Count > 0 Then
                    globalRestrictions.Elements("restrictions").First().Add(
                        XmlRemarkDataProcessor.CreateNetworkRestrictionsNode(remarkGroup.GlobalNetworkRestrictions)
                    )
                End If

                ' A single directoryService wrapper holds both the object and attribute nodes.
                ' When only one collection has entries, both child nodes are still added.
                If remarkGroup.GlobalDirectoryServiceObjectRestrictions.Count > 0 OrElse remarkGroup.GlobalDirectoryServiceAttributeRestrictions.Count > 0 Then

                    Dim dsNode As XElement = globalRestrictions.Elements("restrictions").First()
                    Dim directoryServiceParentNode As XElement = New XElement("directoryService")
                    dsNode.Add(directoryServiceParentNode)

                    directoryServiceParentNode.Add(
                        XmlRemarkDataProcessor.CreateDirectoryServiceObjectRestrictionsNode(remarkGroup.GlobalDirectoryServiceObjectRestrictions)
                    )
                    directoryServiceParentNode.Add(
                        XmlRemarkDataProcessor.CreateDirectoryServiceAttributeRestrictionsNode(remarkGroup.GlobalDirectoryServiceAttributeRestrictions)
                    )

                End If

                If remarkGroup.GlobalRegistryRestrictions.Count > 0 Then
                    globalRestrictions.Elements("restrictions").First().Add(
                        XmlRemarkDataProcessor.CreateRegistryRestrictionsNode(remarkGroup.GlobalRegistryRestrictions)
                    )
                End If

                ' First() requires an existing certificates element; the old one is replaced by a
                ' fresh container.
                remarkGroupNode.Elements("certificates").First().Remove()

                Dim certificatesNode As XElement = New XElement("certificates")
                remarkGroupNode.Add(certificatesNode)

                If remarkGroup.CertificatePairs.Count > 0 Then

                    For Each certificatePair In remarkGroup.CertificatePairs.Values
                        CreateCertificate(certificatesNode, certificatePair)
                    Next

                End If

                ' This removes every defaultTemplate element, not just the first. The new one, if
                ' any, is appended at the end of remarkSettings and stores only the template's ID
                ' as a reference.
                remarkGroupNode.Elements("remarkSettings").Elements("defaultTemplate").Remove()

                If remarkGroup.DefaultTemplate IsNot Nothing Then

                    remarkGroupNode.Elements("remarkSettings").First().Add(
                        New XElement("defaultTemplate",
                                     New XAttribute("reference",
                                                    remarkGroup.DefaultTemplate.ID.ToString()
                                     )
                        )
                    )

                End If

                ' Refreshing the group stamp after all edits lets callers holding the old
                ' GetRemarkGroupLastUpdate value see that the group changed.
                remarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                Me.SaveXmlFile()

            Finally

                Me.CloseXmlFileIfNotAdmin()

            End Try

        End Sub

        Friend Sub RemoveRemarkGroup(remarkGroup As RemarkGroup) Implements IDataProvider.RemoveRemarkGroup

            Try

                Me.OpenXmlFile(False)

                ' Each remark is removed through RemoveRemark before the group node goes, so
                ' remark-level cleanup runs first.
                For Each remark As Remark In remarkGroup.Remarks.Values
                    Me.RemoveRemark(remark)
                Next

                ' The impacts section keeps its own remarkGroup entry with the same id. Both this
                ' entry and the group node are removed only if present, so a missing node is not
                ' an error.
                Dim impactRemarkGroupNode As XElement = (
                    From l As XElement In Me._xmlDoc.Elements("root").Elements("impacts").Elements("remarkGroup")
                    Where l.@id = remarkGroup.ID.ToString()
                ).FirstOrDefault()

                If impactRemarkGroupNode IsNot Nothing Then
                    impactRemarkGroupNode.Remove()
                End If

                Dim remarkGroupNodeList = From l In Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup")
                                          Where l.@id = remarkGroup.ID.ToString()
                                          Select l

                Dim remarkGroupNode As XElement = remarkGroupNodeList.FirstOrDefault()

                If remarkGroupNode IsNot Nothing Then
                    remarkGroupNode.Remove()
                End If

                Me.SaveXmlFile()

            Finally

                Me.CloseXmlFileIfNotAdmin()

            End Try

        End Sub

        Public Overloads Function GetRemarkGroupLastUpdate(remarkGroupId As Guid) As String Implements IDataProvider.GetRemarkGroupLastUpdate

            Try

                Me.OpenXmlFile(False)

                ' First() throws InvalidOperationException when no group has this id. A missing
                ' attribute returns Nothing. The Finally block runs after the value has been read.
                Return Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup").Where(Function(l) l.@id = remarkGroupId.ToString()).First().@lastUpdate

            Finally

                Me.CloseXmlFileIfNotAdmin()

            End Try

        End Function
#End Region

#Region "Methods (Remark)"
        Friend Sub MarkRemarksAsPublished(remarkGroup As RemarkGroup, remarks As IEnumerable(Of Remark), publicationDate As Date) Implements IDataProvider.MarkRemarksAsPublished

            Try

                Me.OpenXmlFile(False)

                ' Unlike LoadRemarkGroup, the group must exist here; First() throws otherwise.
                Dim remarkGroupNode As XElement = Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup").Where(Function(l) l.@id = remarkGroup.ID.ToString()).First()

                For Each remark In remarks

                    Dim remarkNode = remarkGroupNode.Elements("remarks").Elements("remark").Where(Function(l) l.@id = remark.ID.ToString()).FirstOrDefault()

                    ' A remark is only changed when its stored lastUpdate equals the in-memory
                    ' one. Remarks that are missing or have been changed elsewhere since loading
                    ' are skipped silently.
                    If remarkNode IsNot Nothing AndAlso remarkNode.@lastUpdate = remark.LastUpdate Then
                        remarkNode.Elements("status").Value = RemarkStatus.Published.ToString()
                        remarkNode.Elements("lastPublicationDate").Value = publicationDate.ToString("s")
                        Me.CheckAndUpdateRemarkLastUpdate(remark, remarkNode)

                    End If

                Next

                ' The group stamp is refreshed even if every remark was skipped.
                remarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                Me.SaveXmlFile()

            Finally

                Me.CloseXmlFileIfNotAdmin()

            End Try

        End Sub

#End Region

#Region "Methods (Endpoint)"
        Public Sub MarkEndPointAsPublished(remarkGroup As RemarkGroupBase, endpoint As PublishEndpoint, publishedBy As String, publicationDate As Date) Implements IDataProvider.MarkEndPointAsPublished

            Try

                Me.OpenXmlFile(False)

                ' Elements() here takes any child of remarkGroups, not only remarkGroup elements.
                ' First() throws when the id is not found.
                Dim remarkGroupNode As XElement = Me._xmlDoc.Elements("root").Elements("remarkGroups").Elements().First(Function(l) l.@id = remarkGroup.ID.ToString())
                Dim endpointNode = remarkGroupNode.Elements("exportEndpoints").Elements().FirstOrDefault(Function(l) l.@id = endpoint.ID.ToString())

                ' A missing endpoint leaves the method early without saving. The Finally block
                ' still closes the file.
                If endpointNode Is Nothing Then Exit Sub

                ' pendingExport is stored as the Boolean's text, "False".
                endpointNode.@pendingExport = False.ToString()
                endpointNode.@publishingDate = publicationDate.ToString("s")
                endpointNode.Elements("publishedBy").Value = publishedBy
                Me.CheckAndUpdateEndpointNodeLastUpdate(endpoint, endpointNode)

                remarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                Me.SaveXmlFile()

            Finally

                Me.CloseXmlFileIfNotAdmin()

            End Try

        End Sub

        ''' <summary>
        ''' Gives the endpoint node a new lastUpdate stamp. The in-memory endpoint is kept in sync
        ''' only when it matched the node's previous stamp.
        ''' </summary>
        Private Sub CheckAndUpdateEndpointNodeLastUpdate(endpoint As PublishEndpoint, endpointNode As XElement)

            Dim previousLastUpdate As String = endpointNode.@lastUpdate

            endpointNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

            ' Example: the node and the endpoint both hold "A", and the node gets "B", so the
            ' endpoint also becomes "B". If the endpoint held a stale "X", it keeps "X", so later
            ' stamp comparisons still see it as out of date.
            If previousLastUpdate = endpoint.LastUpdate Then
                endpoint.LastUpdate = endpointNode.@lastUpdate
            End If

        End Sub

#End Region
#End Region

    End Class

End Namespace
