' Stores mobile remark groups and their remarks in the shared XML document `_xmlDoc`. Remarks can
' be removed, filed into the removed or archived sections, edited there, loaded, and marked as
' published or pushed. Every method opens the document with `OpenXmlFile(False)` before touching
' `_xmlDoc`. It then finds the group under root/remarkGroups by comparing
' `GetUniqueIdentifierNodeValue` with the group id, and runs `CloseXmlFileIfNotAdmin` in a
' `Finally` block. Methods that change data refresh the group's lastUpdate attribute and call
' `SaveXmlFile` as their last step. The lastUpdate value stored on each remark node is copied back
' into the `MobileRemark` object, and the edit and publish methods compare it before writing, so
' another instance's changes are not overwritten.
Imports System.Xml

Imports PRIRADEX.aws.Admin.Core.DataSend.FieldData
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Tools
Imports System.Net.Mail

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports ICSharpCode.SharpZipLib.Zip
Imports PRIRADEX.Utils.ExceptionHandling
Imports System.Web
Imports System.Xml.Serialization
Imports TraceInfoLevel = PRIRADEX.aws.Admin.Core.DataSend.TraceInfoLevel
Imports PRIRADEX.Utils
Imports System.DirectoryServices.Protocols
Imports System.Xml.Linq
Imports System.Security.Cryptography
Imports System.Numerics
Imports System.Xml.XPath
Imports System.Globalization.CultureInfo
Imports PRIRADEX.aws.Admin.Core.Config.AppConfig
Imports PRIRADEX.aws.Admin.Core.DppPersoAvend.ExportService
Imports PRIRADEX.aws.Admin.Core.AwsMonitor
Imports System.Security.Cryptography.X509Certificates
Imports PRIRADEX.aws.Admin.Core.Config
Imports PRIRADEX.aws.Admin.Core.Security.Ldap
Imports PRIRADEX.aws.Admin.Core.Data.Xml
Imports System.ServiceModel

Namespace Data.Xml

    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region "Remarks"

#Region "Mobile remarks"

#Region "Remarks"

        ''' <summary>
        ''' Remove a remark from the remarks section of the remark group
        ''' </summary>
        ''' <param name="remark">The remark</param>
        Friend Sub RemoveMobileRemark(ByVal remark As MobileRemark) Implements IDataProvider.RemoveMobileRemark
            Try
                ' Every `_xmlDoc` query below depends on this open call. The `Finally` block pairs
                ' it with `CloseXmlFileIfNotAdmin`, which runs whether the method returns normally
                ' or throws.
                OpenXmlFile(False)

                ' Go to the remark group
                Dim mobileRemarkGroupNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            First(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.RemarkGroup.ID)

                ' Go to the remarkNode to delete
                Dim remarkNode As XElement =
                        mobileRemarkGroupNode.Elements(XName.Get("remarks", "")).
                            Elements(XName.Get("mobileRemark", "")).
                            Where(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.Id).FirstOrDefault

                ' The group lookup above uses `First`, so an unknown group id throws
                ' `InvalidOperationException` before anything changes. A remark missing from the
                ' remarks section is tolerated: `FirstOrDefault` yields Nothing and the removal is
                ' skipped.
                If remarkNode IsNot Nothing Then
                    ' Delete the node
                    remarkNode.Remove()
                End If

                ' Finds impacts/mobileRemarkGroup entries whose identifier matches the group
                ' node's own identifier, flattens their mobileRemarkImpact children, and takes the
                ' one whose identifier equals the remark id. `Where` and `FirstOrDefault` are used
                ' instead of `First`, so a group with no impacts entry gives Nothing rather than
                ' an exception.
                Dim impactSectionNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("impacts", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            Where(
                                Function(r) GetUniqueIdentifierNodeValue(
                                    r) =
                                    GetUniqueIdentifierNodeValue(
                                        mobileRemarkGroupNode)).
                            Elements(XName.Get("mobileRemarkImpact", "")).
                            FirstOrDefault(
                                Function(r) GetUniqueIdentifierNodeValue(
                                    r) = remark.Id)

                ' Delete the impact node if exists
                If impactSectionNode IsNot Nothing Then
                    ' Removing the impact as well means the impacts section keeps no entry for a
                    ' remark that is no longer in the remarks section.
                    impactSectionNode.Remove()
                End If

                ' The group stamp is refreshed even when neither the remark nor its impact was
                ' found, so every successful call changes the value later returned by
                ' `GetMobileRemarkGroupLastUpdate`.
                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                ' Saving happens only after all edits. An exception earlier in the `Try` skips the
                ' save, so the file on disk is not written by this call.
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Add a remark in the removed remarks section of the remark group
        ''' </summary>
        ''' <param name="remark">The remark</param>
        Friend Sub AddRemovedMobileRemark(ByVal remark As MobileRemark) Implements IDataProvider.AddRemovedMobileRemark
            Try
                ' Same open, change, save and close sequence as `RemoveMobileRemark`. The group
                ' must exist and must already have a removedRemarks child, because both lookups
                ' use `First` and throw otherwise.
                OpenXmlFile(False)

                ' Go to the remark group
                Dim mobileRemarkGroupNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            First(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.RemarkGroup.ID)

                ' Add the remark node in the removed remarks section
                Dim removedRemarksSectionNode As XElement = mobileRemarkGroupNode.Elements(XName.Get("removedRemarks", "")).First
                ' A new node is built from the object's current values. No check is made for an
                ' existing node with the same id in removedRemarks, so calling this twice for one
                ' remark leaves two nodes.
                Dim remarkNode = CreateMobileRemark(remark)
                removedRemarksSectionNode.Add(remarkNode)

                ' The lastUpdate attribute is set when the node is built. Copying it back gives
                ' the caller the token that `EditRemovedMobileRemark` compares on the next change.
                remark.LastUpdate = remarkNode.@lastUpdate

                ' The group's own lastUpdate changes whenever any remark inside it changes.
                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Update a removed remark
        ''' </summary>
        ''' <param name="remark">The remark</param>
        Friend Sub EditRemovedMobileRemark(ByVal remark As MobileRemark) Implements IDataProvider.EditRemovedMobileRemark
            Try
                ' An edit is done as remove-then-append inside removedRemarks. If the remark is
                ' not found there, it is simply appended, so this also works as an add.
                OpenXmlFile(False)


                ' Go to the remark group
                Dim mobileRemarkGroupNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            First(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.RemarkGroup.ID)

                ' Go to the removed remarks section of the remark group
                Dim remarksSectionNode As XElement = mobileRemarkGroupNode.Elements(XName.Get("removedRemarks", "")).First

                ' Go to the remark to update
                Dim remarkNode As XElement = remarksSectionNode.Elements(XName.Get("mobileRemark", "")).
                            FirstOrDefault(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.Id)

                ' Delete the remark if it exists
                If remarkNode IsNot Nothing Then
                    ' Optimistic concurrency check: the token held by the caller must equal the
                    ' stored attribute. For example, stored "A" with caller "A" continues; if
                    ' another instance rewrote the node so the stored value is now "B", this
                    ' throws E842 with the remark id. The save is then skipped, and only the close
                    ' in `Finally` runs.
                    If Not String.Equals(remarkNode.@lastUpdate, remark.LastUpdate) Then Throw New DataSourceException(DataSourceException.ExMsg.DataItemChangedOutsideInstance, "E842", ErrorSeverity.Normal, New Object() {remark.Id}, Nothing)
                    ' Because the node is removed and a new one appended, an edited remark moves
                    ' to the end of the section instead of keeping its position.
                    remarkNode.Remove()
                End If

                ' Add the remark node in the removed remarks section
                remarkNode = CreateMobileRemark(remark)
                ' The rebuilt node carries a new lastUpdate attribute, and the next line hands
                ' that value to the caller.
                remarksSectionNode.Add(remarkNode)

                ' After this, the old token no longer matches. A caller that keeps a stale copy of
                ' the remark will hit the check above on its next edit.
                remark.LastUpdate = remarkNode.@lastUpdate

                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Remove a removed remark
        ''' </summary>
        ''' <param name="remark">The remark</param>
        Friend Sub RemoveRemovedMobileRemark(ByVal remark As MobileRemark) Implements IDataProvider.RemoveRemovedMobileRemark
            Try
                ' Only the removedRemarks section is searched. A remark with this id in the
                ' remarks or archivedRemarks section is left alone.
                OpenXmlFile(False)

                ' Go to the remark group
                Dim mobileRemarkGroupNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            First(Function(r) GetUniqueIdentifierNodeValue(
                            r) = remark.RemarkGroup.ID)

                ' Go to the removed remark to delete
                Dim remarkNode As XElement =
                        mobileRemarkGroupNode.Elements(XName.Get("removedRemarks", "")).
                            Elements(XName.Get("mobileRemark", "")).
                                FirstOrDefault(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.Id)


                ' Delete the node
                If remarkNode IsNot Nothing Then remarkNode.Remove()

                ' The stamp is refreshed even when no matching removed remark existed, so the call
                ' still counts as a change to the group.
                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                ' Saved once, after the single removal.
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Add a remark in the archived remarks section of the remark group
        ''' </summary>
        ''' <param name="remark">The remark</param>
        Friend Sub AddArchivedMobileRemark(ByVal remark As MobileRemark) Implements IDataProvider.AddArchivedMobileRemark
            Try
                ' Works like `AddRemovedMobileRemark`, but targets the archivedRemarks section,
                ' which must already exist under the group.
                OpenXmlFile(False)

                ' Go to the remark group
                Dim mobileRemarkGroupNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            First(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.RemarkGroup.ID)

                ' Add the remark node in the archived remarks section
                Dim remarksSectionNode As XElement = mobileRemarkGroupNode.Elements(XName.Get("archivedRemarks", "")).First
                ' Nothing checks for an existing archived node with the same id, so repeated calls
                ' add duplicates.
                Dim remarkNode = CreateMobileRemark(remark)
                remarksSectionNode.Add(remarkNode)

                ' Gives the caller the token required by `EditArchivedMobileRemark`.
                remark.LastUpdate = remarkNode.@lastUpdate

                ' The group stamp is refreshed together with the remark.
                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Update an archived remark
        ''' </summary>
        ''' <param name="remark">The remark</param>
        Friend Sub EditArchivedMobileRemark(ByVal remark As MobileRemark) Implements IDataProvider.EditArchivedMobileRemark
            Try
                ' Same replace-or-append logic as `EditRemovedMobileRemark`, applied to
                ' archivedRemarks.
                OpenXmlFile(False)


                ' Go to the remark group
                Dim mobileRemarkGroupNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            First(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.RemarkGroup.ID)

                ' Go to the archived remarks section of the remark group
                Dim remarksSectionNode As XElement = mobileRemarkGroupNode.Elements(XName.Get("archivedRemarks", "")).First

                ' Go to the remark to update
                Dim remarkNode As XElement = remarksSectionNode.Elements(XName.Get("mobileRemark", "")).
                            FirstOrDefault(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.Id)

                ' Delete the remark if it exists
                If remarkNode IsNot Nothing Then
                    ' Same concurrency rule as for removed remarks. `String.Equals` treats two
                    ' Nothing values as equal, so a node without the attribute matches a remark
                    ' whose `LastUpdate` is Nothing. A mismatch throws with code B7B2 before any
                    ' change is made.
                    If Not String.Equals(remarkNode.@lastUpdate, remark.LastUpdate) Then Throw New DataSourceException(DataSourceException.ExMsg.DataItemChangedOutsideInstance, "B7B2", ErrorSeverity.Normal, New Object() {remark.Id}, Nothing)
                    remarkNode.Remove()
                End If

                ' Add the remark node in the archived remarks section
                remarkNode = CreateMobileRemark(remark)
                ' If the remark was absent, this append acts as an add. If it was present, it
                ' replaces the removed node at the end of the section.
                remarksSectionNode.Add(remarkNode)

                ' The caller's token is refreshed from the rebuilt node.
                remark.LastUpdate = remarkNode.@lastUpdate

                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Remove an archived remark
        ''' </summary>
        ''' <param name="remark">The remark</param>
        Friend Sub RemoveArchivedMobileRemark(ByVal remark As MobileRemark) Implements IDataProvider.RemoveArchivedMobileRemark
            Try
                ' Only archivedRemarks is searched. A missing remark is ignored, but a missing
                ' group or a missing section throws.
                OpenXmlFile(False)

                ' Go to the remark group
                Dim mobileRemarkGroupNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            First(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.RemarkGroup.ID)

                ' Go to the remark to delete
                Dim remarkNode As XElement =
                        mobileRemarkGroupNode.Elements(XName.Get("archivedRemarks", "")).
                            Elements(XName.Get("mobileRemark", "")).
                                FirstOrDefault(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remark.Id)

                ' Delete the node
                If remarkNode IsNot Nothing Then remarkNode.Remove()

                ' Stamped even when nothing was removed.
                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                SaveXmlFile()
            Finally
                ' Runs on both success and failure.
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Create a remark in its XElement representation
        ''' </summary>
        ''' <param name="remark">The remark</param>
        ''' <returns>XElement</returns>
        Private Function CreateMobileRemark(ByVal remark As MobileRemark) As XElement
            ' Child elements are appended in a fixed order. The removal and archival elements
            ' added further down are placed relative to the modificationDate and modifiedBy
            ' elements, so those must already be present, as the calls that follow add them.
            Dim remarkNode As XElement = XmlRemarkDataProcessor.CreateMobileRemarkNode(remark)

            remarkNode.Add(XmlRemarkDataProcessor.CreateCreationDateNode(remark))
            remarkNode.Add(XmlRemarkDataProcessor.CreateModificationDateNode(remark))

            remarkNode.Add(XmlRemarkDataProcessor.CreateCreatedByNode(remark))
            remarkNode.Add(XmlRemarkDataProcessor.CreateModifiedByNode(remark))

            ' `LastPublicationDate` is passed directly, so the element is written whether or not
            ' the remark has ever been published.
            remarkNode.Add(XmlRemarkDataProcessor.CreateLastPublicationDateNode(remark.LastPublicationDate))
            remarkNode.Add(XmlRemarkDataProcessor.CreateStatusNode(remark))
            remarkNode.Add(XmlRemarkDataProcessor.CreateEnabledNode(remark.Enabled))
            remarkNode.Add(XmlRemarkDataProcessor.CreateConfirmationNode(remark.RequiredConfirmation))
            ' The start and end time elements receive the show flag, the time value and the time
            ' specification. The time specification is also written as its own element two lines
            ' below.
            remarkNode.Add(XmlRemarkDataProcessor.CreateStartTimeNode(remark.ShowStartTime, remark.StartTime, remark.TimeSpecification))
            remarkNode.Add(XmlRemarkDataProcessor.CreateEndTimeNode(remark.ShowEndTime, remark.EndTime, remark.TimeSpecification))
            remarkNode.Add(XmlRemarkDataProcessor.CreateTimeSpecificationNode(remark.TimeSpecification))
            remarkNode.Add(XmlRemarkDataProcessor.CreateReasonNode(remark, False))
            remarkNode.Add(XmlRemarkDataProcessor.CreateMessageNode(remark, False))
            remarkNode.Add(XmlRemarkDataProcessor.CreateNoticeNode(remark))
            remarkNode.Add(XmlRemarkDataProcessor.CreateIncludeInWebOutputNode(remark.IncludeInWebOutput))
            remarkNode.Add(XmlRemarkDataProcessor.CreateExternalIdNode(remark.ExternalId))
            remarkNode.Add(XmlRemarkDataProcessor.CreateOriginNode(remark.Origin))
            remarkNode.Add(XmlRemarkDataProcessor.CreateContentTypeNode(remark.ContentType))
            ' The removal date and name are inserted right after modificationDate and modifiedBy
            ' rather than appended. The `First` calls throw if no element with that name was added
            ' above.
            If remark.RemovalDate.HasValue Then
                remarkNode.Elements(XName.Get("modificationDate", "")).First.AddAfterSelf(XmlRemarkDataProcessor.CreateRemovalDateNode(remark))
                remarkNode.Elements(XName.Get("modifiedBy", "")).First.AddAfterSelf(XmlRemarkDataProcessor.CreateRemovedByNode(remark))
            End If
            If remark.ArchivalDate.HasValue Then
                ' `AddAfterSelf` inserts directly after the anchor. When both dates exist, the
                ' order is therefore modificationDate, archivalDate, removalDate, and likewise
                ' modifiedBy, archivedBy, removedBy.
                remarkNode.Elements(XName.Get("modificationDate", "")).First.AddAfterSelf(XmlRemarkDataProcessor.CreateArchivalDateNode(remark))
                remarkNode.Elements(XName.Get("modifiedBy", "")).First.AddAfterSelf(XmlRemarkDataProcessor.CreateArchivedByNode(remark))
            End If
            ' Status updates, categories, registration options and tags always follow the core
            ' fields, whichever optional date elements were inserted.
            remarkNode.Add(XmlRemarkDataProcessor.CreateMobileStatusUpdatesNode(remark, False))
            remarkNode.Add(XmlRemarkDataProcessor.CreateCategoriesNode(remark))
            remarkNode.Add(XmlRemarkDataProcessor.CreateRegistrationOptionsNode(remark))

            remarkNode.Add(XmlRemarkDataProcessor.CreateTagsNode(remark.Tags))

            ' The resolve message element is written only when one is set, so it is absent rather
            ' than empty for remarks without one.
            If remark.ResolveMessage IsNot Nothing Then remarkNode.Add(XmlRemarkDataProcessor.CreateMobileResolveMessageNode(remark, False))

            ' The returned node is not yet attached. The caller adds it to the right section and
            ' reads its lastUpdate attribute afterwards.
            Return remarkNode
        End Function

#End Region

#Region "Remark groups"

        ''' <summary>
        ''' Retrieve all remark groups
        ''' </summary>
        ''' <returns>List(Of MobileRemarkGroup)</returns>
        Friend Function GetMobileRemarkGroups() As List(Of MobileRemarkGroup) Implements IDataProvider.GetMobileRemarkGroups
            Try
                ' Read-only. Nothing is saved, but the close in `Finally` still runs.
                OpenXmlFile(False)

                ' `ToList` forces the query to run inside the `Try`, before `Finally` closes the
                ' file. A deferred query would otherwise be evaluated after
                ' `CloseXmlFileIfNotAdmin`.
                Return _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            Select(Function(remarkGroup) RetrieveMobileRemarkGroup(remarkGroup)).ToList
            Finally
                ' Runs after the list has been built.
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

        ''' <summary>
        ''' Remove a remark group
        ''' </summary>
        ''' <param name="remarkGroup">The remark group</param>
        Friend Sub RemoveMobileRemarkGroup(ByVal remarkGroup As MobileRemarkGroup) Implements IDataProvider.RemoveMobileRemarkGroup
            Try
                ' Removal order: each remark through `RemoveMobileRemark`, then the group's
                ' impacts entry, then the group node.
                OpenXmlFile(False)

                ' Remove all remarks
                For Each remark As MobileRemark In remarkGroup.Remarks.Values
                    ' Each nested call runs its own open, save and close cycle and looks up the
                    ' group through `remark.RemarkGroup.ID`. The file is written once per remark
                    ' plus once at the end, and a remark pointing at a missing group throws here.
                    RemoveMobileRemark(remark)
                Next

                ' Go to the remark group node in the impact section
                Dim impactsSectionNode As XElement =
                            _xmlDoc.Elements(XName.Get("root", "")).
                                Elements(XName.Get("impacts", "")).
                                Elements(XName.Get("mobileRemarkGroup", "")).
                            FirstOrDefault(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remarkGroup.Id)

                ' Delete the node in the impacts section
                If impactsSectionNode IsNot Nothing Then impactsSectionNode.Remove()

                ' Go to the remark group node to delete in the remark group section
                Dim remarkGroupNode As XElement =
                        _xmlDoc.Elements(XName.Get("root", "")).
                            Elements(XName.Get("remarkGroups", "")).
                            Elements(XName.Get("mobileRemarkGroup", "")).
                            Where(Function(r) GetUniqueIdentifierNodeValue(
                                r) = remarkGroup.Id).Select(Function(l) l).FirstOrDefault

                ' Delete the node in the remark group section
                If remarkGroupNode IsNot Nothing Then remarkGroupNode.Remove()

                ' The group lastUpdate is not stamped here, because the group node itself is gone.
                ' Example: for a group with no remarks and no nodes in the file, the loop does
                ' nothing, both lookups give Nothing, and the file is still saved.
                SaveXmlFile()

            Finally
                ' Runs even when a nested `RemoveMobileRemark` call throws partway through.
                ' Removals already saved by earlier nested calls stay on disk.
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Retrieve a remark group
        ''' </summary>
        ''' <param name="remarkGroupId">The remark group Id</param>
        ''' <returns>MobileRemarkGroup</returns>
        Public Function LoadMobileRemarkGroup(ByVal remarkGroupId As Guid) As MobileRemarkGroup Implements IDataProvider.LoadMobileRemarkGroup
            ' Declared outside the `Try` so the value can be returned after `Finally` has closed
            ' the file.
            Dim remarkGroup As MobileRemarkGroup
            Try
                OpenXmlFile(False)

                ' `FirstOrDefault` lets an unknown id through as Nothing. The result for such an
                ' id is then whatever `RetrieveMobileRemarkGroup` makes of Nothing.
                Dim remarkGroupNode = _xmlDoc.Elements(XName.Get("root", "")).
                                           Elements(XName.Get("remarkGroups", "")).
                                           Elements(XName.Get("mobileRemarkGroup", "")).
                                           Where(Function(r) GetUniqueIdentifierNodeValue(
                                           r) = remarkGroupId).
                                           Select(Function(l) l).FirstOrDefault

                ' The group object is fully built here, before the file is closed.
                remarkGroup = RetrieveMobileRemarkGroup(remarkGroupNode)
            Finally
                CloseXmlFileIfNotAdmin()
            End Try

            ' Returned after `Finally`, so the close has already happened.
            Return remarkGroup
        End Function

        ''' <summary>
        ''' Retrieve a remark group last update date
        ''' </summary>
        ''' <param name="remarkGroupId">The remark group Id</param>
        ''' <returns>String</returns>
        Public Function GetMobileRemarkGroupLastUpdate(ByVal remarkGroupId As Guid) As String Implements IDataProvider.GetMobileRemarkGroupLastUpdate
            Try
                OpenXmlFile(False)

                ' Unlike `LoadMobileRemarkGroup`, this uses `First`, so an unknown group id throws
                ' `InvalidOperationException`.
                Dim remarkGroupNode = _xmlDoc.Elements(XName.Get("root", "")).
                                           Elements(XName.Get("remarkGroups", "")).
                                           Elements(XName.Get("mobileRemarkGroup", "")).
                                           First(Function(r) GetUniqueIdentifierNodeValue(
                                           r) = remarkGroupId)

                ' This returns the raw attribute string, or Nothing if the attribute is missing.
                ' Callers compare it with a value read earlier to detect changes made elsewhere.
                Return remarkGroupNode.@lastUpdate
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

#End Region

#End Region

        ''' <summary>
        ''' Only remarks in the live remarks section are updated. A remark is skipped without error
        ''' if its node is missing, its token is stale, or its status is already Unmodified.
        ''' </summary>
        Public Sub MarkMobileRemarksAsPublished(ByVal remarkGroup As MobileRemarkGroup, ByVal remarks As IEnumerable(Of MobileRemark), ByVal publicationDate As DateTime) Implements IDataProvider.MarkMobileRemarksAsPublished
            Try
                OpenXmlFile(False)

                ' Go to the remark group to update
                Dim remarkGroupNode =
                    _xmlDoc.Elements(XName.Get("root", "")).
                        Elements(XName.Get("remarkGroups", "")).
                        Elements(XName.Get("mobileRemarkGroup", "")).
                    First(Function(r) GetUniqueIdentifierNodeValue(
                                  r) = remarkGroup.Id)


                For Each remark As MobileRemark In remarks
                    ' Local copy of the loop variable, used as the variable captured by the lambda
                    ' below.
                    Dim tempRemark = remark
                    Dim remarkNode = remarkGroupNode.Elements(XName.Get("remarks", "")).Elements(XName.Get("mobileRemark", "")).
                        FirstOrDefault(Function(r) GetUniqueIdentifierNodeValue(r) = tempRemark.Id)

                    'Update the remark
                    If remarkNode IsNot Nothing AndAlso remarkNode.@lastUpdate = tempRemark.LastUpdate AndAlso tempRemark.Status <> RemarkStatus.Unmodified Then
                        ' Only nodes whose token matches are changed. Because this uses VB's =
                        ' operator rather than `String.Equals`, a missing attribute and an empty
                        ' token compare as equal.
                        remarkNode.Elements(XName.Get("status", "")).Value = RemarkStatus.Published.ToString
                        ' The "s" format writes the sortable date and time without a UTC offset.
                        remarkNode.Elements(XName.Get("lastPublicationDate", "")).Value = publicationDate.ToString("s")
                        ' Called after both status and publication date are written, so it works
                        ' on the node as modified.
                        CheckAndUpdateRemarkLastUpdate(tempRemark, remarkNode)
                    End If
                Next

                ' The group is stamped even if no remark qualified, so the group's lastUpdate
                ' changes on every call.
                remarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                ' One save covers all the remarks in the batch.
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Second step after publishing: a remark whose tokens match and whose status is Published
        ''' goes back to Unmodified and is marked as pushed. Any other status, for example one not
        ''' yet published, is left unchanged.
        ''' </summary>
        Public Sub MarkMobileRemarkGroupAndRemarksAsPushed(ByVal mobileRemarkGroup As MobileRemarkGroup, ByVal remarks As IEnumerable(Of MobileRemark)) Implements IDataProvider.MarkMobileRemarkGroupAndRemarksAsPushed
            Try
                OpenXmlFile(False)

                ' Go to the remark group to update
                Dim remarkGroupNode =
                    _xmlDoc.Elements(XName.Get("root", "")).
                        Elements(XName.Get("remarkGroups", "")).
                        Elements(XName.Get("mobileRemarkGroup", "")).
                        First(Function(r) GetUniqueIdentifierNodeValue(
                              r) = mobileRemarkGroup.Id)

                For Each remark As MobileRemark In remarks
                    Dim tempRemark = remark
                    Dim remarkNode =
                        remarkGroupNode.Elements(XName.Get("remarks", "")).Elements(XName.Get("mobileRemark", "")).
                            FirstOrDefault(Function(r) GetUniqueIdentifierNodeValue(
                                                           r) = tempRemark.Id)

                    ' Uses `String.Equals`, so here a missing attribute matches only a Nothing
                    ' token, not an empty string.
                    If remarkNode IsNot Nothing AndAlso String.Equals(remarkNode.@lastUpdate, tempRemark.LastUpdate) Then
                        If tempRemark.Status = RemarkStatus.Published Then
                            remarkNode.Elements(XName.Get("status", "")).Value = RemarkStatus.Unmodified.ToString
                            ' The in-memory object is marked as well, so the caller's copy agrees
                            ' with the node.
                            tempRemark.MarkAsPushed()
                            CheckAndUpdateRemarkLastUpdate(tempRemark, remarkNode)
                        End If
                    End If
                Next

                ' pendingPush is cleared on the group even when no remark was in Published state.
                remarkGroupNode.@pendingPush = False.ToString()
                remarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp

                ' Saves the status changes and the group attributes together.
                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

#End Region

    End Class

End Namespace
