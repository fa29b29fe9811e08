' Reads and writes standalone and mobile remark entries in the XML document held in _xmlDoc. Every
' entry point follows the same sequence: OpenXmlFile(False), a LINQ to XML query or change,
' SaveXmlFile only when something changed, and CloseXmlFileIfNotAdmin in a Finally block so the
' close runs even when a query throws. Each write stamps a fresh lastUpdate on the changed remark
' and on its enclosing group. EditMobileRemark compares the stored lastUpdate with the one carried
' on the remark object and refuses to overwrite on a mismatch. RetrieveMobileRemark turns a
' mobileRemark element into a MobileRemark, and it looks up the remark's impact along the way.
#Region " Imports "

Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Schema

Imports PRIRADEX.aws.Admin.Core.Config
Imports PRIRADEX.aws.Admin.Core.Data.Xml
Imports PRIRADEX.aws.Admin.Core.Data.Xml.Validation
Imports PRIRADEX.aws.Admin.Core.Diagnostics
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Lookups
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.ExceptionHandling

#End Region

'==================================================
Namespace Data.Xml

    '==================================================
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region " Private Members "

#End Region

#Region " Public Methods "

#Region " Standalone Remark Management "

#Region " Removal "

        '--------------------------------------------------
        ''' <summary>
        ''' Handles the removal of a standalone remark.
        ''' </summary>
        ''' <param name="remark">The standalone remark.</param>
        Public Sub RemoveStandaloneRemark(ByVal remark As StandaloneRemark) Implements IDataProvider.RemoveStandaloneRemark

            Try
                OpenXmlFile(False)

                ' First() throws InvalidOperationException when
                ' root/specialRemarkGroups/standaloneRemarks is absent, so the document is left
                ' unchanged and nothing is saved.
                Dim standaloneRemarksNode As XElement = (From g As XElement In _xmlDoc.<root>.<specialRemarkGroups>.<standaloneRemarks>).First()

                ' The query is lazy and runs at FirstOrDefault, stopping at the first match. New
                ' Guid throws for any entry before the match whose id attribute is missing or not
                ' in GUID format.
                Dim q As IEnumerable(Of XElement) = From e As XElement In standaloneRemarksNode.<standaloneRemark> _
                                                    Where New Guid(e.@id) = remark.Id

                Dim oldRemark As XElement = q.FirstOrDefault()
                ' When no entry has this id, the call does nothing: no timestamp is changed and no
                ' save happens.
                If (oldRemark IsNot Nothing) Then
                    oldRemark.Remove()

                    ' The group timestamp is renewed only after an actual removal, so readers of
                    ' GetStandaloneRemarksLastUpdate can see that the list changed.
                    standaloneRemarksNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                    SaveXmlFile()
                End If
            Finally
                ' Runs on success, on the not-found path and on exceptions alike.
                CloseXmlFileIfNotAdmin()
            End Try

        End Sub

        '--------------------------------------------------
        ''' <summary>
        ''' Creates a standalone remark node.
        ''' </summary>
        ''' <param name="remark">The standalone remark.</param>
        ''' <returns>The standalone remark node.</returns>
        Private Function CreateStandaloneRemark(ByVal remark As StandaloneRemark) As XElement

            ' Builds a detached element. Nothing is attached to _xmlDoc and nothing is saved here,
            ' so the caller must insert the result and call SaveXmlFile.
            Dim standaloneRemarkNode As New XElement("standaloneRemark")
            standaloneRemarkNode.Add(New XAttribute("id", remark.Id))
            standaloneRemarkNode.Add(New XAttribute("encryptData", remark.EncryptData.ToString()))
            standaloneRemarkNode.Add(New XAttribute("lastUpdate", XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()))

            standaloneRemarkNode.Add("")

            ' The children are appended in this fixed sequence, and that sequence is the element
            ' order written to the file.
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateCreationDateNode(remark))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateModificationDateNode(remark))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateCreatedByNode(remark))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateModifiedByNode(remark))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateStatusNode(remark))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateFullscreenCountdownNode(remark))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateReasonNode(remark, False))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateMessageNode(remark, False))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateTimeoutNode(remark))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateApplicationsNode(remark))
            standaloneRemarkNode.Add(XmlRemarkDataProcessor.CreateNoticeNode(remark))

            Return standaloneRemarkNode

        End Function

#End Region

#Region " Retrieval "

        '--------------------------------------------------
        ''' <summary>
        ''' Gets a standalone remark's last-updated timestamp.
        ''' </summary>
        ''' <param name="remarkId">The remark's id.</param>
        ''' <returns>The last update timestamp.</returns>
        Friend Function GetStandaloneRemarkLastUpdate(ByVal remarkId As Guid) As String _
            Implements IDataProvider.GetStandaloneRemarkLastUpdate

            Try
                OpenXmlFile(False)

                ' The VB attribute axis on a sequence returns the attribute of the first matching
                ' element. If no remark has this id, the result is Nothing rather than an
                ' exception.
                Return (From s As XElement In _xmlDoc.<root>.<specialRemarkGroups>.<standaloneRemarks>.<standaloneRemark> _
                        Where New Guid(s.@id) = remarkId _
                        Select s).@lastUpdate

            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

        '--------------------------------------------------
        ''' <summary>
        ''' Gets the last update timestamp of the standalone remarks.
        ''' </summary>
        ''' <returns>The last update timestamp of the standalone remarks.</returns>
        Public Function GetStandaloneRemarksLastUpdate() As String Implements IDataProvider.GetStandaloneRemarksLastUpdate

            Try
                OpenXmlFile(False)

                ' Returns Nothing when the standaloneRemarks element or its lastUpdate attribute
                ' is missing.
                Return _xmlDoc.<root>.<specialRemarkGroups>.<standaloneRemarks>.@lastUpdate
            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

#End Region

#End Region

#Region " Mobile Remark Management "

#Region " Retrieval "

        '--------------------------------------------------
        ''' <summary>
        ''' Gets a mobile remark.
        ''' </summary>
        ''' <param name="remarkGroup">The mobile remark group.</param>
        ''' <param name="remarkId">The remark's id.</param>
        ''' <returns>The mobile remark.</returns>
        Friend Function GetMobileRemark(ByVal remarkGroup As MobileRemarkGroup, ByVal remarkId As Guid) As MobileRemark _
            Implements IDataProvider.GetMobileRemark

            Try
                OpenXmlFile(False)

                ' Selects the group by id and then searches only its <remarks> list. Removed and
                ' archived remarks are therefore not found here, and the result is Nothing for
                ' them as it is for an unknown group.
                Dim q As IEnumerable(Of XElement) = From x As XElement In (From g As XElement In _xmlDoc.<root>.<remarkGroups>.<mobileRemarkGroup> _
                                                                           Where New Guid(g.@id) = remarkGroup.ID).<remarks>.<mobileRemark> _
                                                    Where New Guid(x.@id) = remarkId

                Dim mobileRemarkNode As XElement = q.FirstOrDefault()
                If (mobileRemarkNode IsNot Nothing) Then
                    ' RetrieveMobileRemark calls GetMobileRemarkImpact, which calls OpenXmlFile
                    ' and CloseXmlFileIfNotAdmin again while this call still has the file open.
                    Return RetrieveMobileRemark(mobileRemarkNode, remarkGroup)
                Else
                    Return Nothing
                End If

            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

        '--------------------------------------------------
        ''' <summary>
        ''' Gets all mobile remarks of a location.
        ''' </summary>
        ''' <param name="locationRef">The mobile remark group.</param>
        ''' <returns>A list of mobile remarks.</returns>
        Friend Function GetMobileRemarks(ByVal locationRef As MobileRemarkGroup) As List(Of MobileRemark) _
            Implements IDataProvider.GetMobileRemarks

            Try
                OpenXmlFile(False)

                ' The Select yields one remark sequence per matching group. First() takes the
                ' first group and throws InvalidOperationException when no group has this id. A
                ' group with an empty <remarks> gives an empty list. ToList forces
                ' RetrieveMobileRemark to run inside the Try, before the Finally closes the file;
                ' without it, evaluation would be deferred to the caller.
                Return (From g As XElement In _xmlDoc.<root>.<remarkGroups>.<mobileRemarkGroup> _
                              Where New Guid(g.@id) = locationRef.ID _
                              Select
                                    From r As XElement In g.<remarks>.<mobileRemark>
                                    Select RetrieveMobileRemark(r, locationRef)
                       ).First().ToList()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

        '--------------------------------------------------
        ''' <summary>
        ''' Gets all removed remarks of a location.
        ''' </summary>
        ''' <param name="locationRef">The mobile remark group.</param>
        ''' <returns>A collection of removed remarks.</returns>
        Friend Function GetRemovedMobileRemarks(ByVal locationRef As MobileRemarkGroup) As List(Of MobileRemark) _
            Implements IDataProvider.GetRemovedMobileRemarks

            Try
                OpenXmlFile(False)

                ' Same pattern as GetMobileRemarks but over <removedRemarks>. Each remark still
                ' gets its impact looked up through the group passed in.
                Return (From g As XElement In _xmlDoc.<root>.<remarkGroups>.<mobileRemarkGroup> _
                              Where New Guid(g.@id) = locationRef.ID _
                              Select
                                    From r As XElement In g.<removedRemarks>.<mobileRemark>
                                    Select RetrieveMobileRemark(r, locationRef)
                       ).First().ToList()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

        '--------------------------------------------------
        ''' <summary>
        ''' Gets all archived remarks of a location.
        ''' </summary>
        ''' <param name="locationRef">The mobile remark group.</param>
        ''' <returns>A collection of archived remarks.</returns>
        Friend Function GetArchivedMobileRemarks(ByVal locationRef As MobileRemarkGroup) As List(Of MobileRemark) _
            Implements IDataProvider.GetArchivedMobileRemarks

            Try
                OpenXmlFile(False)

                ' Same pattern over <archivedRemarks>. The group must exist or First() throws, and
                ' ToList keeps evaluation inside the open-file window.
                Return (From g As XElement In _xmlDoc.<root>.<remarkGroups>.<mobileRemarkGroup> _
                              Where New Guid(g.@id) = locationRef.ID _
                              Select
                                    From r As XElement In g.<archivedRemarks>.<mobileRemark>
                                    Select RetrieveMobileRemark(r, locationRef)
                       ).First().ToList()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

        '--------------------------------------------------
        ''' <summary>
        ''' Gets a mobile remark's impact.
        ''' </summary>
        ''' <param name="remarkGroupId">The remark's group id.</param>
        ''' <param name="remarkId">The remark's id.</param>
        ''' <returns>The impact of the remark.</returns>
        Public Function GetMobileRemarkImpact(ByVal remarkGroupId As Guid, ByVal remarkId As Guid) As RemarkImpact Implements IDataProvider.GetMobileRemarkImpact

            Try
                OpenXmlFile(False)

                ' Impacts are stored apart from the remarks, under root/impacts, in their own
                ' mobileRemarkGroup elements keyed by the same group id.
                Dim q As IEnumerable(Of XElement) = (From x As XElement In _xmlDoc.<root>.<impacts>.<mobileRemarkGroup> _
                                                    Where New Guid(x.@id) = remarkGroupId)

                Dim r As XElement = q.FirstOrDefault()
                If (r IsNot Nothing) Then

                    ' Impact entries are matched against their id attribute. An id that is not a
                    ' GUID throws a FormatException.
                    Dim remarkImpactNodes As IEnumerable(Of XElement) = From x As XElement In r.<mobileRemarkImpact> _
                                                         Where New Guid(x.@id) = remarkId
                    Dim remarkImpactNode As XElement = remarkImpactNodes.FirstOrDefault()
                    ' remarkImpactNode is Nothing when the group has no impact entry for this
                    ' remark, and it is passed on to RetrieveRemarkImpact unchanged.
                    Return RetrieveRemarkImpact(remarkImpactNode)
                Else
                    ' There is no impact group for this group id.
                    Return Nothing
                End If

            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

        '--------------------------------------------------
        ''' <summary>
        ''' Gets a mobile remark's last update timestamp.
        ''' </summary>
        ''' <param name="remarkGroupId">The remark's group id.</param>
        ''' <param name="remarkId">The remark's id.</param>
        ''' <returns>The mobile remark's last update timestamp.</returns>
        Friend Function GetMobileRemarkLastUpdate(ByVal remarkGroupId As Guid, ByVal remarkId As Guid) As String _
            Implements IDataProvider.GetMobileRemarkLastUpdate

            Try
                OpenXmlFile(False)

                ' Same lookup as GetMobileRemark. Only remarks in the active <remarks> list are
                ' considered, so removed or archived remarks give Nothing.
                Dim q As IEnumerable(Of XElement) = From x As XElement In (From g As XElement In _xmlDoc.<root>.<remarkGroups>.<mobileRemarkGroup> _
                                                                           Where New Guid(g.@id) = remarkGroupId).<remarks>.<mobileRemark> _
                                                    Where New Guid(x.@id) = remarkId

                Dim mobileRemarkNode As XElement = q.FirstOrDefault()
                If (mobileRemarkNode IsNot Nothing) Then
                    Return mobileRemarkNode.@lastUpdate
                Else
                    Return Nothing
                End If

            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Function

        '--------------------------------------------------
        ''' <summary>
        ''' Retrieves a mobile remark.
        ''' </summary>
        ''' <param name="remark">The remark node.</param>
        ''' <param name="remarkGroup">The mobile remark group.</param>
        ''' <returns>The mobile remark.</returns>
        Private Function RetrieveMobileRemark(ByVal remark As XElement, ByVal remarkGroup As MobileRemarkGroup) As MobileRemark

            Dim id As Guid = New Guid(remark.@id)
            Dim remarkGroupId As Guid = id
            Dim locationRef As MobileRemarkGroup = remarkGroup
            ' Optional field. A missing element makes .Value Nothing and a present empty element
            ' makes it empty, and both yield Nothing instead of a parse. DateTime.Parse uses the
            ' current culture.
            Dim creationDate As DateTime? = If(Not String.IsNullOrEmpty(remark.<creationDate>.Value), New DateTime?(DateTime.Parse(remark.<creationDate>.Value)), CType(Nothing, DateTime?))
            ' Required field. A missing element passes Nothing to DateTime.Parse, which throws
            ' ArgumentNullException.
            Dim modificationDate As DateTime = DateTime.Parse(remark.<modificationDate>.Value)
            ' Any() guards the optional element. A present but empty element also yields Nothing.
            Dim archivalDate As DateTime? = If(remark.<archivalDate>.Any() AndAlso (Not String.IsNullOrEmpty(remark.<archivalDate>.Value)), New DateTime?(DateTime.Parse(remark.<archivalDate>.Value)), CType(Nothing, DateTime?))
            Dim removalDate As DateTime? = If(remark.<removalDate>.Any() AndAlso (Not String.IsNullOrEmpty(remark.<removalDate>.Value)), New DateTime?(DateTime.Parse(remark.<removalDate>.Value)), CType(Nothing, DateTime?))
            Dim createdBy As String = remark.<createdBy>.Value
            Dim modifiedBy As String = remark.<modifiedBy>.Value
            ' Unlike the dates, a present but empty archivedBy element yields an empty string, not
            ' Nothing. The same holds for removedBy.
            Dim archivedBy As String = If(remark.<archivedBy>.Any(), remark.<archivedBy>.Value, Nothing)
            Dim removedBy As String = If(remark.<removedBy>.Any(), remark.<removedBy>.Value, Nothing)
            ' Enum.Parse is case-sensitive here. It accepts member names or numeric text and
            ' throws ArgumentException for any other value.
            Dim status As RemarkStatus = DirectCast([Enum].Parse(GetType(RemarkStatus), remark.<status>.Value), RemarkStatus)
            Dim enabled As Boolean = Boolean.Parse(remark.<enabled>.Value)
            ' The remark type comes from the element's type attribute, not from a child element.
            Dim typeOfRemark As RemarkType = DirectCast([Enum].Parse(GetType(RemarkType), remark.@type), RemarkType)
            Dim includeInWebOutput As Boolean = Boolean.Parse(remark.<includeInWebOutput>.Value)
            Dim timeSpec As TimeSpecification = DirectCast([Enum].Parse(GetType(TimeSpecification), remark.<timeSpecification>.Value), TimeSpecification)
            ' Start and end times are interpreted according to the raw timeSpecification text
            ' rather than the parsed enum value.
            Dim startTime As DateTime = XmlRemarkDataProcessor.GetDateTime(remark.<timeSpecification>.Value, remark.<startTime>.Value)
            Dim endTime As DateTime = XmlRemarkDataProcessor.GetDateTime(remark.<timeSpecification>.Value, remark.<endTime>.Value)
            ' First() makes reason and message mandatory, so a remark without them throws
            ' InvalidOperationException.
            Dim reason As MultilingualString = XmlRemarkDataProcessor.GetLocalizedText(remark.<reason>.First())
            Dim message As MultilingualString = XmlRemarkDataProcessor.GetLocalizedText(remark.<message>.First())
            ' A remark with no statusUpdates element yields an empty list.
            Dim statusUpdates As List(Of MobileStatusUpdate) = (From s In remark.<statusUpdates>.<statusUpdate> Select RetrieveMobileStatusUpdate(s)).ToList()
            ' The visible attributes are required. Boolean.Parse throws when an attribute is
            ' missing and accepts only "True" or "False", ignoring case.
            Dim startTimeVisible As Boolean = Boolean.Parse(remark.<startTime>.@visible)
            Dim endTimeVisible As Boolean = Boolean.Parse(remark.<endTime>.@visible)
            Dim notice As String = ExtensionMethods.UnescapeLineBreaks(remark.<notice>.Value)
            ' FirstOrDefault passes Nothing to the helper when resolveMessage is absent.
            ' Confirmation is handled the same way.
            Dim resolveMessage As MobileResolveMessage = XmlRemarkDataProcessor.GetMobileResolveMessage(remark.<resolveMessage>.FirstOrDefault())
            Dim confirmation As ConfirmationType = XmlRemarkDataProcessor.GetConfirmationType(remark.<confirmation>.FirstOrDefault())
            ' The impact is looked up only when a group is supplied. The lookup reopens the file
            ' through GetMobileRemarkImpact.
            Dim impact As RemarkImpact = If(remarkGroup IsNot Nothing, (GetMobileRemarkImpact(remarkGroup.ID, id)), Nothing)
            Dim lastPublicationDate As DateTime? = If(Not String.IsNullOrEmpty(remark.<lastPublicationDate>.Value), New DateTime?(DateTime.Parse(remark.<lastPublicationDate>.Value)), CType(Nothing, DateTime?))
            ' A remark without categories gives an empty list.
            Dim categoryReferences As List(Of CategoryReference) = remark.<categories>.<category>.Select(
                Function(c) RetrieveCategoryReference(c)).ToList()
            Dim registrationOptions As List(Of RegistrationOptionReference) = XmlRemarkDataProcessor.GetRegistrationOptionReferences(remark.<registrationOptions>.FirstOrDefault(), remarkGroup)

            ' externalId and origin are Nothing when their elements are absent.
            Dim externalId As String = remark.<externalId>.Value
            Dim origin As String = remark.<origin>.Value
            Dim tags As HashSet(Of Tag) = XmlRemarkDataProcessor.GetTags(remark.<tags>.FirstOrDefault())
            ' contentType is required. A missing element makes Enum.Parse throw.
            Dim contentType As RemarkContentType = CType([Enum].Parse(GetType(RemarkContentType), remark.<contentType>.Value), RemarkContentType)

            ' The raw lastUpdate token is kept on the object so that EditMobileRemark can detect
            ' changes made to the stored entry since this read.
            Dim lastUpdate As String = remark.@lastUpdate

            Return New MobileRemark(remarkGroupId, locationRef, creationDate, modificationDate, archivalDate, removalDate, createdBy,
                        modifiedBy, archivedBy, removedBy, status, enabled, typeOfRemark, includeInWebOutput,
                        timeSpec, startTime, endTime, reason, message, statusUpdates, startTimeVisible,
                        endTimeVisible, notice, resolveMessage, confirmation, impact, lastPublicationDate, categoryReferences,
                        registrationOptions, externalId, origin, tags, contentType, lastUpdate)

        End Function

#End Region

#Region " Addition "

        '--------------------------------------------------
        ''' <summary>
        ''' Adds a mobile remark.
        ''' </summary>
        ''' <param name="remark">The remark.</param>
        Friend Sub AddMobileRemark(ByVal remark As MobileRemark) _
            Implements IDataProvider.AddMobileRemark

            Try
                OpenXmlFile(False)

                ' First() throws when the remark's group is not in the document. The Finally still
                ' runs and nothing is saved.
                Dim mobileRemarkGroupNode As XElement = (From g As XElement In _xmlDoc.<root>.<remarkGroups>.<mobileRemarkGroup> _
                                                         Where New Guid(g.@id) = remark.RemarkGroup.ID
                                                        ).First()

                ' Every mobileRemarkGroup must have a <remarks> child, and new remarks always go
                ' into the active list.
                Dim remarksElement As XElement = mobileRemarkGroupNode.<remarks>.First()

                Dim remarkNode As XElement = CreateMobileRemark(remark)
                remarksElement.Add(remarkNode)

                ' Copies the token from the node just written back onto the caller's object. A
                ' later EditMobileRemark with this object then passes its lastUpdate check.
                remark.LastUpdate = remarkNode.@lastUpdate

                ' The group gets its own freshly generated timestamp, separate from the remark's
                ' token, so group-level readers see that the list changed.
                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Sub

#End Region

#Region " Edit "

        '--------------------------------------------------
        ''' <summary>
        ''' Edits a mobile remark.
        ''' </summary>
        ''' <param name="remark">The remark.</param>
        Friend Sub EditMobileRemark(ByVal remark As MobileRemark) _
            Implements IDataProvider.EditMobileRemark

            Try
                OpenXmlFile(False)

                Dim mobileRemarkGroupNode As XElement = (From g As XElement In _xmlDoc.<root>.<remarkGroups>.<mobileRemarkGroup> _
                                                         Where New Guid(g.@id) = remark.RemarkGroup.ID
                                                        ).First()

                Dim remarksElement As XElement = mobileRemarkGroupNode.<remarks>.First()

                ' Looks only in the active list. A remark that sits in the removed or archived
                ' list is handled by the Else branch.
                Dim mobileRemarkNode As XElement = (From r In remarksElement.<mobileRemark> Where New Guid(r.@id) = remark.Id).FirstOrDefault()

                If mobileRemarkNode IsNot Nothing Then
                    ' Optimistic concurrency check. For example, the stored token has moved on
                    ' because another edit saved after this object was read, so the strings
                    ' differ. If both values are Nothing, String.Equals returns True and the edit
                    ' proceeds.
                    If Not String.Equals(mobileRemarkNode.@lastUpdate, remark.LastUpdate) Then
                        ' The exception is thrown before any change, so the document is not
                        ' altered and SaveXmlFile is not reached. The Finally still closes the
                        ' file.
                        Throw New DataSourceException(DataSourceException.ExMsg.DataItemChangedOutsideInstance, "D2B8", ErrorSeverity.Higher, New Object() {remark.Id}, Nothing)
                    End If

                    ' The old node is dropped and its replacement is appended, so the edited
                    ' remark moves to the end of the <remarks> list.
                    mobileRemarkNode.Remove()
                Else
                    ' The remark is not active, so any copy in the removed or archived list is
                    ' deleted and the new node below restores it to the active list. No lastUpdate
                    ' comparison is made on this path.
                    RemoveRemovedMobileRemark(remark)
                    RemoveArchivedMobileRemark(remark)
                End If

                ' The node is rebuilt in full from the object, so any field the object does not
                ' carry is lost from the stored entry.
                mobileRemarkNode = CreateMobileRemark(remark)
                remarksElement.Add(mobileRemarkNode)

                ' Refreshes the object's token so that a following edit of the same instance is
                ' not rejected as an outside change.
                remark.LastUpdate = mobileRemarkNode.@lastUpdate

                mobileRemarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()

                ' A single save persists the removal, the re-insert and both timestamps together.
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try

        End Sub

#End Region

#End Region

#End Region


    End Class

End Namespace
