Imports PRIRADEX.aws.Admin.Core.Extensions
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports System.Xml.Linq
Imports System.Security.AccessControl
Imports System.DirectoryServices
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Provisioning.Ftp.Client.FluentFtpClient
Imports PRIRADEX.aws.Admin.Core.Provisioning.Ftp.Client
Imports PRIRADEX.aws.Admin.Core.Provisioning.Ftp.Models
Imports System.Net.Mail

Namespace Data.Xml

    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region "Infrastructure"

#Region "Addresses"

        ''' <summary>
        ''' Retrieves all addresses.
        ''' </summary>
        ''' <returns>An enumerable all addresses.</returns>
        Private Function RetrieveAddresses() As IEnumerable(Of Address) Implements IDataProvider.RetrieveAddresses

            ' The query is deferred, so the document is read again on each enumeration. Nodes
            ' without an id attribute are skipped, but a malformed id throws FormatException only
            ' when that item is reached.
            Return AddressDocument.<address>.Where(Function(e) e.@id IsNot Nothing).Select(
                Function(e)
                    Dim id = New Guid(e.@id)
                    Dim name = e.<name>.Value
                    Dim description = e.<description>.Value.UnescapeLineBreaks()
                    Dim value As AddressValue = Nothing

                    ' Any value without an ipAddress child is read as a range. If both children
                    ' are missing, the range is built from two Nothing bounds.
                    If e.<value>.<ipAddress>.Value Is Nothing Then
                        value = New IpAddressRange(e.<value>.<ipAddressRange>.<lowerAddress>.Value,
                                                       e.<value>.<ipAddressRange>.<upperAddress>.Value)
                    Else
                        value = New IpAddress(e.<value>.<ipAddress>.Value)
                    End If

                    Return New Address(id, name, description, value)
                End Function)
        End Function

#End Region

#Region "Attributes"

        ''' <summary>
        ''' Retrieves all attributes.
        ''' </summary>
        ''' <returns>An enumerable all attributes.</returns>
        Private Function RetrieveAttributes() As IEnumerable(Of Attribute) Implements IDataProvider.RetrieveAttributes

            Return Nothing

        End Function

#End Region

#Region "Directory service sources"

        ''' <summary>
        ''' Retrieves all active directory sources.
        ''' </summary>
        ''' <returns>An enumerable of all active directory sources.</returns>
        Private Function RetrieveActiveDirectorySources() As IEnumerable(Of ActiveDirectorySource) Implements IDataProvider.RetrieveActiveDirectorySources

            Return ActiveDirectoryDocument.<activeDirectory>.Where(Function(e) e.@id IsNot Nothing).Select(
                Function(e)
                    Dim id = New Guid(e.@id)
                    Dim host = e.<host>.Value
                    Dim username = e.<username>.Value
                    ' Decrypt runs again each time the sequence is enumerated, not once per load.
                    Dim password = e.<password>.Value.Decrypt()
                    ' Boolean.Parse accepts only "True" or "False", in any case. A missing useSsl
                    ' element throws ArgumentNullException and any other text throws
                    ' FormatException.
                    Dim useSsl = Boolean.Parse(e.<useSsl>.Value)

                    Return New ActiveDirectorySource(id, host, username, password, useSsl)
                End Function)

        End Function

        ''' <summary>
        ''' Retrieves all azure active directory sources.
        ''' </summary>
        ''' <returns>An enumerable of all azure active directory sources.</returns>
        Private Function RetrieveAzureActiveDirectorySources() As IEnumerable(Of AzureActiveDirectorySource) Implements IDataProvider.RetrieveAzureActiveDirectorySources

            ' The client secret is decrypted again on every enumeration. Elements without an id
            ' attribute are ignored.
            Return AzureActiveDirectoryDocument.<azureActiveDirectory>.Where(Function(e) e.@id IsNot Nothing).Select(
                Function(e)
                    Dim id = New Guid(e.@id)
                    Dim instance = e.<instance>.Value
                    Dim domain = e.<domain>.Value
                    Dim resource = e.<resource>.Value
                    Dim clientId = e.<clientId>.Value
                    Dim clientSecret = e.<clientSecret>.Value.Decrypt()
                    Dim functionAppBaseUri = e.<functionAppBaseUri>.Value

                    Return New AzureActiveDirectorySource(id, instance, domain, resource, clientId, clientSecret, functionAppBaseUri)
                End Function)

        End Function

        ''' <summary>
        ''' Retrieves all eDirectory sources.
        ''' </summary>
        ''' <returns>An enumerable of all eDirectory sources.</returns>
        Private Function RetrieveEDirectorySources() As IEnumerable(Of EDirectorySource) Implements IDataProvider.RetrieveEDirectorySources

            ' Parsing happens lazily, so a bad useSsl or id surfaces only when the caller
            ' enumerates.
            Return EDirectoryDocument.<eDirectory>.Where(Function(e) e.@id IsNot Nothing).Select(
                Function(e)
                    Dim id = New Guid(e.@id)
                    Dim host = e.<host>.Value
                    Dim username = e.<username>.Value
                    Dim password = e.<password>.Value.Decrypt()
                    Dim useSsl = Boolean.Parse(e.<useSsl>.Value)

                    Return New EDirectorySource(id, host, username, password, useSsl)
                End Function)

        End Function

#End Region

#End Region

#Region "Access layer"

#Region "Active directory sources"

        ''' <summary>
        ''' Adds a new active directory source to the database.
        ''' </summary>
        ''' <param name="activeDirectorySource">The active directory source to be added.</param>
        ''' <returns>The added active directory source.</returns>
        Private Function Add(activeDirectorySource As ActiveDirectorySource) As ActiveDirectorySource Implements IDataProvider.Add

            Dim source = activeDirectorySource.ToXElement("activeDirectory")
            ' Single requires exactly one collection element in the document. No check is made for
            ' an existing source with the same id, so adding twice stores two nodes.
            ActiveDirectoryDocument.<activeDirectoryCollection>.Single.Add(source)

            Return activeDirectorySource

        End Function

        ''' <summary>
        ''' Updates the given active directory source.
        ''' </summary>
        ''' <param name="activeDirectorySource">The active directory source to be updated.</param>
        ''' <returns>The updated active directory source.</returns>
        Private Function Update(activeDirectorySource As ActiveDirectorySource) As ActiveDirectorySource Implements IDataProvider.Update

            If activeDirectorySource Is Nothing Then Return Nothing

            Dim source = activeDirectorySource.ToXElement("activeDirectory")
            ' The new element is built before the old one is removed. First throws
            ' InvalidOperationException when no stored node has this id, so an unknown source
            ' changes nothing. The id is compared ignoring case, so an id stored in upper-case hex
            ' still matches.
            ActiveDirectoryDocument.<activeDirectory>.Where(Function(activeDirectoryNode) String.Equals(activeDirectoryNode.@id, activeDirectorySource.ID, StringComparison.InvariantCultureIgnoreCase)).First.Remove()

            ' The replacement is appended, so an updated source always moves to the end of the
            ' collection. Any child the stored node had that ToXElement does not produce is
            ' dropped.
            ActiveDirectoryDocument.<activeDirectoryCollection>.Single.Add(source)

            Return activeDirectorySource

        End Function

        ''' <summary>
        ''' Adds a new azure active directory source to the database.
        ''' </summary>
        ''' <param name="azureActiveDirectorySource">The azure active directory source to be added.</param>
        ''' <returns>The added azure active directory source.</returns>
        Private Function Add(azureActiveDirectorySource As AzureActiveDirectorySource) As AzureActiveDirectorySource Implements IDataProvider.Add

            Dim source = azureActiveDirectorySource.ToXElement("azureActiveDirectory")
            AzureActiveDirectoryDocument.<azureActiveDirectoryCollection>.Single.Add(source)

            Return azureActiveDirectorySource

        End Function

        ''' <summary>
        ''' Updates the given azure active directory source.
        ''' </summary>
        ''' <param name="azureActiveDirectorySource">The azure active directory source to be updated.</param>
        ''' <returns>The updated azure active directory source.</returns>
        Private Function Update(azureActiveDirectorySource As AzureActiveDirectorySource) As AzureActiveDirectorySource Implements IDataProvider.Update

            If azureActiveDirectorySource Is Nothing Then Return Nothing

            Dim source = azureActiveDirectorySource.ToXElement("azureActiveDirectory")
            AzureActiveDirectoryDocument.<azureActiveDirectory>.Where(Function(azureActiveDirectoryNode) String.Equals(azureActiveDirectoryNode.@id, azureActiveDirectorySource.ID, StringComparison.InvariantCultureIgnoreCase)).First.Remove()

            AzureActiveDirectoryDocument.<azureActiveDirectoryCollection>.Single.Add(source)

            Return azureActiveDirectorySource

        End Function

        ''' <summary>
        ''' Adds a new eDirectory source to the database.
        ''' </summary>
        ''' <param name="eDirectorySource">The eDirectory source to be added.</param>
        ''' <returns>The added eDirectory source.</returns>
        Private Function Add(eDirectorySource As EDirectorySource) As EDirectorySource Implements IDataProvider.Add

            Dim source = eDirectorySource.ToXElement("eDirectory")
            EDirectoryDocument.<eDirectoryCollection>.Single.Add(source)

            Return eDirectorySource

        End Function

        ''' <summary>
        ''' Updates the given eDirectory source.
        ''' </summary>
        ''' <param name="eDirectorySource">The eDirectory source to be updated.</param>
        ''' <returns>The updated eDirectory source.</returns>
        Private Function Update(eDirectorySource As EDirectorySource) As EDirectorySource Implements IDataProvider.Update

            If eDirectorySource Is Nothing Then Return Nothing

            Dim source = eDirectorySource.ToXElement("eDirectory")
            EDirectoryDocument.<eDirectory>.Where(Function(eDirectoryNode) String.Equals(eDirectoryNode.@id, eDirectorySource.ID, StringComparison.InvariantCultureIgnoreCase)).First.Remove()

            EDirectoryDocument.<eDirectoryCollection>.Single.Add(source)

            Return eDirectorySource

        End Function

#End Region

#Region "Application groups"

        ''' <summary>
        ''' Retrieves all application groups.
        ''' </summary>
        ''' <returns>An enumerable of application groups.</returns>
        Private Function RetrieveApplicationGroups() As IEnumerable(Of ApplicationGroup) Implements IDataProvider.RetrieveApplicationGroups

            Return ApplicationGroupDocument.<applicationGroup>.Where(Function(e) e.@id IsNot Nothing).Select(
                Function(a)
                    ' A malformed id throws FormatException only when this item is enumerated,
                    ' because nodes are filtered solely on whether the id attribute exists.
                    Dim applicationGroup = New ApplicationGroup(New Guid(a.@id))

                    ' The name, description, secondaryContactUsers and groups elements must all
                    ' exist, because Elements() on a missing one throws NullReferenceException.
                    ' folderAccess alone is optional.
                    Dim nameData = a.Element("name")
                    Dim descriptionData = a.Element("description")
                    Dim secondaryContactIdentityData = a.Element("secondaryContactUsers")
                    Dim groupsNodes = a.Element("groups")
                    Dim folderAccessNode = a.Element("folderAccess")

                    applicationGroup.Name = XmlRemarkDataProcessor.GetLocalizedText(nameData.Elements())
                    ' This query stays deferred and keeps reading the live description element.
                    ' Later edits to the document show through whenever DescriptionReferences is
                    ' enumerated.
                    applicationGroup.DescriptionReferences = From description In descriptionData.Elements() Select New LanguageItemPair(description.@language, description.Value.UnescapeLineBreaks())
                    ' The HashSet collapses repeated user ids. Each value must be a well-formed
                    ' Guid, or the whole enumeration fails.
                    applicationGroup.SecondaryContactUserAccountAccessIdentities = New HashSet(Of Guid)(secondaryContactIdentityData.<secondaryContactUser>.Select(Function(user) New Guid(user.Value)))

                    ' Set the folder access information if it exists
                    '(needed by legacy FTP data processing).
                    Dim folderAccessUserAccount As New Guid
                    ' accessType keeps its default value unless folder access information is
                    ' present, and it is only used in that case.
                    Dim accessType As TordadexFolderPermissions
                    Dim applicationFolderName As String = Nothing

                    ' A missing folderAccess element leaves FolderAccessInformation as the new
                    ' object has it. Only a present element without userAccountIdentityId sets it
                    ' to Nothing explicitly.
                    If folderAccessNode IsNot Nothing Then

                        If folderAccessNode.<userAccountIdentityId>.Value Is Nothing Then

                            ' No folder access info exists.

                            applicationGroup.FolderAccessInformation = Nothing

                        Else

                            ' The folder access information exists.

                            folderAccessUserAccount = New Guid(folderAccessNode.<userAccountIdentityId>.Value)
                            ' Enum.Parse accepts a member name or a number, matching case exactly.
                            ' A missing type element throws ArgumentNullException.
                            accessType = [Enum].Parse(GetType(TordadexFolderPermissions), folderAccessNode.<type>.Value)
                            applicationFolderName = folderAccessNode.<applicationFolderName>.Value

                            applicationGroup.FolderAccessInformation = New FolderAccessInformation(folderAccessUserAccount, accessType, applicationFolderName)

                        End If

                    End If

                    ' Load structure groups.
                    For Each group In groupsNodes.Elements()
                        ' Every child of groups is resolved, whatever its element name, and the
                        ' stored order is kept.
                        applicationGroup.Groups.Add(GetObject(GetType(Group), group.@reference))
                    Next

                    Return applicationGroup

                End Function)

        End Function

#End Region

#Region "Applications"

        ''' <summary>
        ''' Retrieves all applications.
        ''' </summary>
        ''' <returns>An enumerable of applications.</returns>
        Private Function RetrieveApplications() As IEnumerable(Of Application) Implements IDataProvider.RetrieveApplications

            Return ApplicationDocument.<application>.Where(Function(e) e.@id IsNot Nothing).Select(
                Function(app)
                    ' Both the name and the description element must exist, or Elements() throws
                    ' NullReferenceException during enumeration.
                    Dim application = New Application(New Guid(app.@id))

                    Dim nameData = app.Element("name")
                    Dim descriptionData = app.Element("description")

                    application.Name = XmlRemarkDataProcessor.GetLocalizedText(nameData.Elements())
                    application.DescriptionReferences = From description In descriptionData.Elements() Select New LanguageItemPair(description.@language, description.Value.UnescapeLineBreaks())

                    Return application
                End Function)

        End Function

#End Region

#Region "Groups"

        ''' <summary>
        ''' Retrieves all groups.
        ''' </summary>
        ''' <returns>An enumerable of groups.</returns>
        Private Function RetrieveGroups() As IEnumerable(Of Group)

            Return GroupDocument.<group>.Where(Function(g) g.@id IsNot Nothing).Select(
                Function(g)
                    Dim groupNameData = g.Element("name")
                    Dim groupDescriptionData = g.Element("description")

                    Dim groupLanguageItemPair As IEnumerable(Of LanguageItemPair) = From description In groupDescriptionData.Elements()
                                                                                    Select New LanguageItemPair(description.@language, description.Value.UnescapeLineBreaks())

                    ' The description pairs are passed on as a deferred query over the live
                    ' document, not as a copy.
                    Return New Group(New Guid(g.@id),
                                     XmlRemarkDataProcessor.GetLocalizedText(groupNameData.Elements()),
                                     groupLanguageItemPair)

                End Function)

        End Function

#End Region

#Region "Warnings"

        ''' <summary>
        ''' Retrieves all warnings.
        ''' </summary>
        ''' <returns>An enumerable of warnings.</returns>
        Private Function RetrieveWarnings() As IEnumerable(Of Warning)

            Return Nothing
        End Function

#End Region

#Region "Status updates"

        ''' <summary>
        ''' Retrieves all status updates.
        ''' </summary>
        ''' <returns>An enumerable of status updates.</returns>
        Private Function RetrieveStatusUpdates() As IEnumerable(Of StatusUpdate)

            Return Nothing
        End Function

#End Region

#Region "Remarks"

#Region "Add"

        ''' <summary>
        ''' Adds a remark.
        ''' </summary>
        ''' <param name="instance">The instance to be added.</param>
        ''' <returns>The added object.</returns>
        Private Function Add(instance As Remark) As Remark Implements IDataProvider.Add

            Return instance

        End Function

#End Region

#Region "Retrieve"

        ''' <summary>
        ''' Retrieves all remarks.
        ''' </summary>
        ''' <returns>An enumerable of remarks.</returns>
        Private Function RetrieveRemarks() As IEnumerable(Of Remark)

            ' Only remark elements exactly two levels under a remark group node are matched, and
            ' r.Parent.Parent is the group node, since each remark sits
            ' inside a list element such as removedRemarks or archivedRemarks. The group is looked
            ' up again for every remark.
            Return RemarkGroupDocument.<remarkGroup>.<remark>.Elements().<remark>.Where(Function(e) e.@id IsNot Nothing).Select(
                Function(r)
                    Dim remarkGroup = GetRemarkGroup(r.Parent.Parent)
                    Return RetrieveRemark(r, remarkGroup)
                End Function)

        End Function

#End Region

#Region "Active remarks"

#Region "Add"

        ''' <summary>
        ''' Adds active remarks.
        ''' </summary>
        ''' <param name="remarkGroup">The remark group.</param>
        ''' <param name="activeRemarks">The active remarks to be added.</param>
        ''' <returns>The added active remarks.</returns>
        Private Function AddActiveRemarks(remarkGroup As RemarkGroup, activeRemarks As IEnumerable(Of Remark)) As IEnumerable(Of Remark)

            ' get current remark group node
            Dim existingRemarkNode = RemarkGroupDocument.<remarkGroup>.<remark>.Single(Function(rg) New Guid(rg.@id).Equals(remarkGroup.ID))

            ' get node for active remarks
            Dim activeRemarkNode = existingRemarkNode.Element("activeRemarks")

            ' The list element is created on first use and appended as the last child of the group
            ' node.
            If activeRemarkNode Is Nothing Then

                ' create node
                activeRemarkNode = <activeRemarks/>
                existingRemarkNode.Add(activeRemarkNode)

            End If

            ' add new active remarks
            For Each remark In activeRemarks
                ' Remarks are appended in the order given, with no check against entries already
                ' stored.
                activeRemarkNode.Add(remark.ToXElement())
            Next

            ' The sequence passed in is returned as is. If it is a deferred query, enumerating the
            ' result runs that query again.
            Return activeRemarks

        End Function

#End Region

#Region "Retrieve"

        ''' <summary>
        ''' Retrieves active remarks for a given remark group.
        ''' </summary>
        ''' <param name="remarkGroup">The remark group.</param>
        ''' <returns>The active remarks.</returns>
        Private Function RetrieveActiveRemarks(remarkGroup As RemarkGroup) As IEnumerable(Of Remark)

            ' Every remark group node must carry a valid id, because New Guid throws on a missing
            ' or malformed one while the filter runs.
            Return From f In RemarkGroupDocument.<remarkGroup>.<remark>
                   Where New Guid(f.@id).Equals(remarkGroup.ID)
                   From remark In f.<activeRemarks>.<remark>
                   Select RetrieveRemark(remark, remarkGroup)

        End Function

#End Region

#End Region

#Region "Removed remarks"

#Region "Remove"

        ''' <summary>
        ''' Removes a remark.
        ''' </summary>
        ''' <param name="instance">The remark to be removed.</param>
        ''' <returns>The removed remark.</returns>
        Private Function Remove(instance As Remark) As Remark Implements IDataProvider.Remove

            ' get current remark group node
            Dim removedRemarkGroup = RemarkGroupDocument.<remarkGroup>.<remark>.Single(Function(rg) New Guid(rg.@id).Equals(instance.RemarkGroup.ID))

            ' get node for removed remarks
            Dim removedRemarkNode = removedRemarkGroup.Element("removedRemarks")

            ' The removedRemarks element is created the first time a remark of this group is
            ' removed.
            If removedRemarkNode Is Nothing Then

                ' create node
                removedRemarkNode = <removedRemarks/>
                removedRemarkGroup.Add(removedRemarkNode)

            End If

            ' add removed remark
            removedRemarkNode.Add(instance.ToXElement())

            ' No node is deleted here. The remark is only recorded under removedRemarks, so any
            ' entry for it under another list stays where it is.
            Return instance

        End Function

#End Region

#Region "Retrieve"

        ''' <summary>
        ''' Retrieves removed rembarks for a given remark group.
        ''' </summary>
        ''' <param name="remarkGroup">The remark group.</param>
        ''' <returns>The removed remarks.</returns>
        Private Function RetrieveRemovedRemarks(remarkGroup As RemarkGroup) As IEnumerable(Of Remark)

            ' Only remark elements directly inside removedRemarks are returned. A group without
            ' that element yields an empty sequence.
            Return From f In RemarkGroupDocument.<remarkGroup>.<remark>
                   Where New Guid(f.@id).Equals(remarkGroup.ID)
                   From remark In f.<removedRemarks>.<remark>
                   Select RetrieveRemark(remark, remarkGroup)

        End Function

#End Region

#End Region

#Region "Archived remarks"

#Region "Add"

        ''' <summary>
        ''' Adds archived remarks.
        ''' </summary>
        ''' <param name="remarkGroup">The remark group.</param>
        ''' <param name="archivedRemarks">The archived remarks to be added.</param>
        ''' <returns>The added archived remarks.</returns>
        Private Function AddArchivedRemarks(remarkGroup As RemarkGroup, archivedRemarks As IEnumerable(Of Remark)) As IEnumerable(Of Remark)

            ' Get current remark group node
            Dim existingRemarkNode = RemarkGroupDocument.<remarkGroup>.<remark>.Single(Function(rg) New Guid(rg.@id).Equals(remarkGroup.ID))

            ' Get node for archived remarks
            Dim archivedRemarkNode = existingRemarkNode.Element("archivedRemarks")

            ' The archivedRemarks element is created the first time archived remarks are added to
            ' this group.
            If archivedRemarkNode Is Nothing Then

                ' Create node
                archivedRemarkNode = <archivedRemarks/>
                existingRemarkNode.Add(archivedRemarkNode)

            End If

            ' Add new archived remarks
            For Each remark In archivedRemarks
                ' Archived remarks are appended after existing ones in the order given, and
                ' duplicates are not detected.
                archivedRemarkNode.Add(remark.ToXElement())
            Next

            Return archivedRemarks

        End Function

#End Region

#Region "Retrieve"

        ''' <summary>
        ''' Retrieves archived remarks for a given remark group.
        ''' </summary>
        ''' <param name="remarkGroup">The remark group.</param>
        ''' <returns>The archived remarks.</returns>
        Private Function RetrieveArchivedRemarks(remarkGroup As RemarkGroup) As IEnumerable(Of Remark)

            ' A group without an archivedRemarks element yields an empty sequence rather than
            ' Nothing.
            Return From f In RemarkGroupDocument.<remarkGroup>.<remark>
                   Where New Guid(f.@id).Equals(remarkGroup.ID)
                   From remark In f.<archivedRemarks>.<remark>
                   Select RetrieveRemark(remark, remarkGroup)

        End Function

#End Region

#End Region

#End Region

#End Region

    End Class

End Namespace
