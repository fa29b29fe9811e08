' Stores two kinds of data in the shared XML document held in _xmlDoc: per remark group, the
' exported external fragments with a last-update timestamp, and the favorite directory-service
' objects (users, groups, computers and organisational units). Every public member follows the
' same pattern: OpenXmlFile(False), read or change _xmlDoc, SaveXmlFile for writes, and
' CloseXmlFileIfNotAdmin in a Finally block so it runs even when an exception escapes. Favorites
' read from the document are merged with DirectoryServiceEntityCache, so a favorite and a cached
' entity for the same object end up as one instance. Favorite nodes are written by
' CreateDirectoryServiceObjectFavoriteNode and found again by
' GetDirectoryServiceObjectFavoriteNode, which matches on the id and source attributes that those
' builders write.
Imports System.DirectoryServices.ActiveDirectory
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports System.Runtime.CompilerServices
Imports System.Xml.Linq
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Persistency

Namespace Data.Xml
    Partial Class XmlDataProvider
        Implements IDataProvider


        ''' <summary>
        ''' Hämtar senaste ändringstidpunkten för de exporterade fragmenten per remark-grupp
        ''' </summary>
        Public Function GetRemarkExportedExternalFragmentsLastUpdate(remarkGroupIds As IEnumerable(Of Guid)) As Dictionary(Of Guid, String) Implements IDataProvider.GetRemarkExportedExternalFragmentsLastUpdate
            Try
                OpenXmlFile(False)

                Dim remarkFragmentsLastUpdatePerRemarkGroup As New Dictionary(Of Guid, String)

                ' The query spans every exportedExternalFragments element, so if there are none,
                ' each requested group maps to Nothing instead of the lookup failing.
                Dim exportedExternalFragmentsNodes As IEnumerable(Of XElement) = _xmlDoc.<root>.<exportedExternalFragments>

                For Each remarkGroupId In remarkGroupIds
                    ' Groups are matched by exact string comparison of the id attribute with
                    ' Guid.ToString. EditExportedRemarkFragments writes ids in that same form.
                    Dim remarkGroupNode As XElement = exportedExternalFragmentsNodes.<remarkGroup>.FirstOrDefault(Function(node As XElement) node.@id = remarkGroupId.ToString)

                    ' A group without a stored node maps to Nothing, so the result has one entry
                    ' per requested id. A duplicate id in remarkGroupIds makes Dictionary.Add
                    ' throw, and the Finally block still closes the file.
                    remarkFragmentsLastUpdatePerRemarkGroup.Add(remarkGroupId, If(remarkGroupNode IsNot Nothing, remarkGroupNode.@lastUpdate, Nothing))
                Next

                Return remarkFragmentsLastUpdatePerRemarkGroup

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        ''' <summary>
        ''' Merges the given fragments into the document per remark group. A group node is created
        ''' on first use, and each remark's remarkFragments node is rebuilt from scratch, or removed
        ''' when the remark is marked Deleted. The group's lastUpdate is then refreshed, and the
        ''' document is saved once at the end.
        ''' </summary>
        Public Sub EditExportedRemarkFragments(remarkFragmentsPerRemarkGroup As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup)) Implements IDataProvider.EditExportedRemarkFragments
            Try
                OpenXmlFile(False)

                ' First requires the exportedExternalFragments element to exist. Unlike the read
                ' method above, a document without it throws here before anything is changed.
                Dim exportedExternalFragmentsNode As XElement = _xmlDoc.<root>.<exportedExternalFragments>.First

                For Each remarkFragmentsPerRemarkGroupPair In remarkFragmentsPerRemarkGroup
                    Dim remarkGroupId As Guid = remarkFragmentsPerRemarkGroupPair.Key

                    Dim remarkGroupNode As XElement = exportedExternalFragmentsNode.<remarkGroup>.FirstOrDefault(Function(node As XElement) node.@id = remarkGroupId.ToString)

                    If remarkGroupNode Is Nothing Then
                        ' The new group starts without a lastUpdate attribute and gets one at the
                        ' end of this group's iteration.
                        remarkGroupNode = <remarkGroup id=<%= remarkGroupId %>/>
                        exportedExternalFragmentsNode.Add(remarkGroupNode)
                    End If

                    For Each remarkFragmentPair In remarkFragmentsPerRemarkGroupPair.Value.Remarks
                        Dim remarkId As Guid = remarkFragmentPair.Key
                        Dim remarkFragment As ExportedRemarkFragmentCollection = remarkFragmentPair.Value

                        ' Ta inte med fragment som tagits bort
                        If remarkFragment.PersistenceStatus <> PRIRADEX.Utils.Persistency.PersistenceStatus.Deleted Then
                            Dim remarkFragmentsNode As XElement = remarkGroupNode.<remarkFragments>.FirstOrDefault(Function(node As XElement) node.@id = remarkId.ToString)

                            ' An existing node is dropped and rebuilt rather than edited, so no
                            ' child elements from an earlier export survive. Because the rebuilt
                            ' node is appended, it moves to the end of the group.
                            If remarkFragmentsNode IsNot Nothing Then remarkFragmentsNode.Remove()

                            remarkFragmentsNode = <remarkFragments id=<%= remarkId %>/>

                            ' CreateExportedExternalFragments fills the still-detached node, which
                            ' is attached to the group only afterwards.
                            XmlRemarkDataProcessor.CreateExportedExternalFragments(remarkFragmentsNode, remarkFragment)

                            remarkGroupNode.Add(remarkFragmentsNode)
                        Else
                            ' The null-conditional call turns a missing node into a no-op, so
                            ' deleting a remark that was never exported changes nothing.
                            remarkGroupNode.<remarkFragments>.FirstOrDefault(Function(node As XElement) node.@id = remarkId.ToString)?.Remove()
                        End If
                    Next

                    ' The timestamp is set for every group in the dictionary, even one whose
                    ' Remarks collection is empty, so a group's lastUpdate moves forward whenever
                    ' that group is passed in.
                    remarkGroupNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
                Next

                ' Saving happens once, after all groups. If an exception is raised inside the
                ' loop, SaveXmlFile is skipped and the Finally block only closes the file.
                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub


        ''' <summary>
        ''' Builds entities from the four favorite element kinds in the order users, groups,
        ''' computers, organisational units, which is also the order of the returned list.
        ''' </summary>
        Friend Function GetDirectoryServiceObjectFavorites() As List(Of Entity) Implements IDataProvider.GetDirectoryServiceObjectFavorites
            Try
                OpenXmlFile(False)

                Dim results As New List(Of Entity)
                Dim directoryServiceObjectFavoritesNode As XElement = _xmlDoc.<root>.<directoryServiceObjectFavorites>.FirstOrDefault

                ' A document without the favorites section yields an empty list.
                ' AddDirectoryServiceObjectFavorite, by contrast, requires that section to exist.
                If directoryServiceObjectFavoritesNode Is Nothing Then Return results

                For Each userNode In directoryServiceObjectFavoritesNode.<user>
                    Dim objectIdentifier As ObjectIdentifier = ObjectIdentifier.Parse(userNode.@objectIdentifier)
                    ' The source attribute is written only for settings sources, so for other
                    ' entities this call receives Nothing as the source string together with the
                    ' object identifier.
                    Dim directoryServiceSource As IDirectoryServiceSource = XmlRemarkDataProcessor.QueryDirectoryServiceSource(userNode.@source, objectIdentifier)
                    ' Value on a missing child element yields Nothing, so a node without
                    ' customName or customNotice still produces a Favorite.
                    Dim favorite As New Favorite(userNode.<customName>.Value, userNode.<customNotice>.Value)

                    ' The cache is keyed by source ID and object identifier value. When the entity
                    ' is already cached, it receives the stored Favorite and that same instance is
                    ' returned, so holders of the cached entity see the favorite data too.
                    If DirectoryServiceEntityCache.ContainsEntity(directoryServiceSource.ID, objectIdentifier.Value) Then
                        DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(objectIdentifier.Value).Favorite = favorite
                        results.Add(DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(objectIdentifier.Value))
                    Else
                        ' Skapa bara en ny favorit om den inte redan finns som cachad sökträff
                        Dim this As New User(New Guid(userNode.@id), directoryServiceSource, userNode.@name, objectIdentifier, favorite)

                        DirectoryServiceEntityCache.AddOrUpdate(this)
                        results.Add(this)
                    End If
                Next

                ' Same merge-with-cache logic as the user loop, building Group instances.
                For Each groupNode In directoryServiceObjectFavoritesNode.<group>
                    Dim objectIdentifier As ObjectIdentifier = ObjectIdentifier.Parse(groupNode.@objectIdentifier)
                    Dim directoryServiceSource As IDirectoryServiceSource = XmlRemarkDataProcessor.QueryDirectoryServiceSource(groupNode.@source, objectIdentifier)
                    Dim favorite As New Favorite(groupNode.<customName>.Value, groupNode.<customNotice>.Value)

                    If DirectoryServiceEntityCache.ContainsEntity(directoryServiceSource.ID, objectIdentifier.Value) Then
                        DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(objectIdentifier.Value).Favorite = favorite
                        results.Add(DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(objectIdentifier.Value))
                    Else
                        ' Skapa bara en ny favorit om den inte redan finns som cachad sökträff
                        Dim this As New Group(New Guid(groupNode.@id), directoryServiceSource, groupNode.@name, objectIdentifier, favorite)

                        DirectoryServiceEntityCache.AddOrUpdate(this)
                        results.Add(this)
                    End If
                Next

                ' Same merge-with-cache logic, building Computer instances.
                For Each computerNode In directoryServiceObjectFavoritesNode.<computer>
                    Dim objectIdentifier As ObjectIdentifier = ObjectIdentifier.Parse(computerNode.@objectIdentifier)
                    Dim directoryServiceSource As IDirectoryServiceSource = XmlRemarkDataProcessor.QueryDirectoryServiceSource(computerNode.@source, objectIdentifier)
                    Dim favorite As New Favorite(computerNode.<customName>.Value, computerNode.<customNotice>.Value)

                    If DirectoryServiceEntityCache.ContainsEntity(directoryServiceSource.ID, objectIdentifier.Value) Then
                        DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(objectIdentifier.Value).Favorite = favorite
                        results.Add(DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(objectIdentifier.Value))
                    Else
                        ' Skapa bara en ny favorit om den inte redan finns som cachad sökträff
                        Dim this As New Computer(New Guid(computerNode.@id), directoryServiceSource, computerNode.@name, objectIdentifier, favorite)

                        DirectoryServiceEntityCache.AddOrUpdate(this)
                        results.Add(this)
                    End If
                Next

                ' Same merge-with-cache logic, reading organisationalUnit elements and building
                ' OrganisationalUnit instances.
                For Each organisationUnitNode In directoryServiceObjectFavoritesNode.<organisationalUnit>
                    Dim objectIdentifier As ObjectIdentifier = ObjectIdentifier.Parse(organisationUnitNode.@objectIdentifier)
                    Dim directoryServiceSource As IDirectoryServiceSource = XmlRemarkDataProcessor.QueryDirectoryServiceSource(organisationUnitNode.@source, objectIdentifier)
                    Dim favorite As New Favorite(organisationUnitNode.<customName>.Value, organisationUnitNode.<customNotice>.Value)

                    If DirectoryServiceEntityCache.ContainsEntity(directoryServiceSource.ID, objectIdentifier.Value) Then
                        DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(objectIdentifier.Value).Favorite = favorite
                        results.Add(DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(objectIdentifier.Value))
                    Else
                        ' Skapa bara en ny favorit om den inte redan finns som cachad sökträff
                        Dim this As New OrganisationalUnit(New Guid(organisationUnitNode.@id), directoryServiceSource, organisationUnitNode.@name, objectIdentifier, favorite)

                        DirectoryServiceEntityCache.AddOrUpdate(this)
                        results.Add(this)
                    End If
                Next

                Return results

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        ''' <summary>
        ''' Appends a new node without checking for an existing one.
        ''' EditDirectoryServiceObjectFavorite is the path that replaces a stored node instead of
        ''' adding a second one.
        ''' </summary>
        Friend Sub AddDirectoryServiceObjectFavorite(favorite As Entity) Implements IDataProvider.AddDirectoryServiceObjectFavorite
            Try
                OpenXmlFile(False)

                ' First throws if the favorites section is missing, so the document must already
                ' contain it before a favorite can be added.
                Dim directoryServiceObjectFavoritesNode As XElement = _xmlDoc.<root>.<directoryServiceObjectFavorites>.First
                Dim directoryServiceObjectFavoriteNode As XElement = CreateDirectoryServiceObjectFavoriteNode(favorite)
                ' For an entity type without a node builder,
                ' CreateDirectoryServiceObjectFavoriteNode returns Nothing and XContainer.Add
                ' ignores it, so nothing is added but the file is still saved.
                directoryServiceObjectFavoritesNode.Add(directoryServiceObjectFavoriteNode)

                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Replaces the stored node or, if none matches, falls back to
        ''' AddDirectoryServiceObjectFavorite.
        ''' </summary>
        Friend Sub EditDirectoryServiceObjectFavorite(favorite As Entity) Implements IDataProvider.EditDirectoryServiceObjectFavorite
            Try
                OpenXmlFile(False)

                Dim directoryServiceObjectFavoriteNode As XElement = GetDirectoryServiceObjectFavoriteNode(favorite)

                If directoryServiceObjectFavoriteNode Is Nothing Then
                    ' Add opens, saves and closes the file by itself, so this branch needs no
                    ' SaveXmlFile of its own.
                    AddDirectoryServiceObjectFavorite(favorite)
                Else
                    ' ReplaceWith keeps the node at its position in the document, so the stored
                    ' favorites keep their order.
                    directoryServiceObjectFavoriteNode.ReplaceWith(CreateDirectoryServiceObjectFavoriteNode(favorite))
                    SaveXmlFile()
                End If

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub RemoveDirectoryServiceObjectFavorite(favorite As Entity) Implements IDataProvider.RemoveDirectoryServiceObjectFavorite
            Try
                OpenXmlFile(False)

                ' The entity must already be stored: otherwise this lookup returns Nothing, the
                ' Remove call throws before SaveXmlFile, and the file stays unchanged.
                Dim directoryServiceObjectFavoriteNode As XElement = GetDirectoryServiceObjectFavoriteNode(favorite)
                directoryServiceObjectFavoriteNode.Remove()

                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Dispatches on the runtime type to the matching node builder. Any other Entity type
        ''' yields Nothing.
        ''' </summary>
        Friend Function CreateDirectoryServiceObjectFavoriteNode(favorite As Entity) As XElement
            If TypeOf favorite Is User Then
                Return CreateDirectoryServiceObjectFavoriteUserNode(DirectCast(favorite, User))
            ElseIf TypeOf favorite Is Group Then
                Return CreateDirectoryServiceObjectFavoriteGroupNode(DirectCast(favorite, Group))
            ElseIf TypeOf favorite Is Computer Then
                Return CreateDirectoryServiceObjectFavoriteComputerNode(DirectCast(favorite, Computer))
            ElseIf TypeOf favorite Is OrganisationalUnit Then
                Return CreateDirectoryServiceObjectFavoriteOrganisationalUnitNode(DirectCast(favorite, OrganisationalUnit))
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Writes id, name and objectIdentifier as attributes and the favorite text as child
        ''' elements, using empty text when the entity has no Favorite. The source attribute is
        ''' added only for settings sources, and GetDirectoryServiceObjectFavoriteNode depends on
        ''' that absence when matching.
        ''' </summary>
        Private Shared Function CreateDirectoryServiceObjectFavoriteUserNode(entity As User) As XElement
            Dim result As XElement = <user id=<%= entity.ID.ToString %> name=<%= entity.Name %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>>
                                         <customName><%= If(entity.Favorite IsNot Nothing, entity.Favorite.CustomName, String.Empty) %></customName>
                                         <customNotice><%= If(entity.Favorite IsNot Nothing, entity.Favorite.CustomNotice, String.Empty) %></customNotice>
                                     </user>

            If entity.Source.IsSettingsSource Then result.SetAttributeValue("source", entity.Source.ID.ToString)

            Return result
        End Function

        ''' <summary>
        ''' Same layout as the user node, under a computer element.
        ''' </summary>
        Private Shared Function CreateDirectoryServiceObjectFavoriteComputerNode(entity As Computer) As XElement
            Dim result As XElement = <computer id=<%= entity.ID.ToString %> name=<%= entity.Name %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>>
                                         <customName><%= If(entity.Favorite IsNot Nothing, entity.Favorite.CustomName, String.Empty) %></customName>
                                         <customNotice><%= If(entity.Favorite IsNot Nothing, entity.Favorite.CustomNotice, String.Empty) %></customNotice>
                                     </computer>

            If entity.Source.IsSettingsSource Then result.SetAttributeValue("source", entity.Source.ID.ToString)

            Return result
        End Function

        ''' <summary>
        ''' Same layout as the user node, under a group element.
        ''' </summary>
        Private Shared Function CreateDirectoryServiceObjectFavoriteGroupNode(entity As Group) As XElement
            Dim result As XElement = <group id=<%= entity.ID.ToString %> name=<%= entity.Name %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>>
                                         <customName><%= If(entity.Favorite IsNot Nothing, entity.Favorite.CustomName, String.Empty) %></customName>
                                         <customNotice><%= If(entity.Favorite IsNot Nothing, entity.Favorite.CustomNotice, String.Empty) %></customNotice>
                                     </group>

            If entity.Source.IsSettingsSource Then result.SetAttributeValue("source", entity.Source.ID.ToString)

            Return result
        End Function

        ''' <summary>
        ''' Same layout as the user node, under an organisationalUnit element.
        ''' </summary>
        Private Shared Function CreateDirectoryServiceObjectFavoriteOrganisationalUnitNode(entity As OrganisationalUnit) As XElement
            Dim result As XElement = <organisationalUnit id=<%= entity.ID.ToString %> name=<%= entity.Name %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>>
                                         <customName><%= If(entity.Favorite IsNot Nothing, entity.Favorite.CustomName, String.Empty) %></customName>
                                         <customNotice><%= If(entity.Favorite IsNot Nothing, entity.Favorite.CustomNotice, String.Empty) %></customNotice>
                                     </organisationalUnit>

            If entity.Source.IsSettingsSource Then result.SetAttributeValue("source", entity.Source.ID.ToString)

            Return result
        End Function

        ''' <summary>
        ''' Finds the stored node for an entity by element kind, by the entity's ID and by its
        ''' source, mirroring how the node builders wrote it. Matching is by the GUID id, not by the
        ''' object identifier that the loader uses for the cache.
        ''' </summary>
        Private Function GetDirectoryServiceObjectFavoriteNode(entity As Entity) As XElement
            ' For a settings source the key includes the source ID. Otherwise entityId has no
            ' value, and VB's string comparison treats its ToString result as equal to the Nothing
            ' returned for an absent source attribute. So a user from another kind of source
            ' matches a stored user node without a source attribute, but not one that carries a
            ' source ID.
            Dim entityId As Guid? = If(entity.Source.IsSettingsSource, entity.Source.ID, New Guid?())
            If TypeOf entity Is User Then
                Return _xmlDoc.<root>.<directoryServiceObjectFavorites>.<user>.Where(Function(node As XElement) node.@id = entity.ID.ToString AndAlso node.@source = entityId.ToString).FirstOrDefault
            ElseIf TypeOf entity Is Group Then
                Return _xmlDoc.<root>.<directoryServiceObjectFavorites>.<group>.Where(Function(node As XElement) node.@id = entity.ID.ToString AndAlso node.@source = entityId.ToString).FirstOrDefault
            ElseIf TypeOf entity Is Computer Then
                Return _xmlDoc.<root>.<directoryServiceObjectFavorites>.<computer>.Where(Function(node As XElement) node.@id = entity.ID.ToString AndAlso node.@source = entityId.ToString).FirstOrDefault
            ElseIf TypeOf entity Is OrganisationalUnit Then
                Return _xmlDoc.<root>.<directoryServiceObjectFavorites>.<organisationalUnit>.Where(Function(node As XElement) node.@id = entity.ID.ToString AndAlso node.@source = entityId.ToString).FirstOrDefault
            Else
                ' Unsupported types return Nothing, which EditDirectoryServiceObjectFavorite
                ' treats as a favorite that is not stored yet.
                Return Nothing
            End If
        End Function
    End Class
End Namespace
