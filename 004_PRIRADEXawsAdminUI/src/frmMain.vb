' Builds and drives the main window's navigation tree and its content pane. RegisterContent
' registers each section with _contentManager and adds a tree node whose Tag holds the registered
' content's ID and whose Name holds its ContentName. RegisterRemarkGroups then fills the remark
' groups node kept from that pass, so it must run afterwards. The ID in each Tag lets
' SelectTreeNodeById and GetNodeById find nodes again by a depth-first search, and ChangeContent
' looks content up by the same ID and hosts its control in fplContent. Events from _contentManager
' update the title, image, read-only banner, loading overlay and back/forward buttons, and calls
' from other threads are marshalled with Invoke or BeginInvoke.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI.Forms
Imports PRIRADEX.Utils.UI.Forms
Imports System.DirectoryServices.Protocols
Imports PRIRADEX.Utils.UI.Windows

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Image keys exposed as public constants. CreateNavigationNodeImages registers images under
    ''' these keys and RegisterContent sets them as node ImageKey, so both sides always use the same
    ''' string.
    ''' </summary>
    Public Const IMAGE_KEY_REMARK_TEMPLATES As String = "RemarkTemplates"
    Public Const IMAGE_KEY_FOLDER As String = "Folder"

    ''' <summary>
    ''' True while code, not the user, is changing the tree selection. SelectTreeNodeById returns
    ''' False at once while it is set, so a call made during a selection it started does nothing.
    ''' </summary>
    Private _isTreeSelectionBySystem As Boolean

    ''' <summary>
    ''' Root nodes kept from RegisterContent. _remarkGroupsNode is the parent under which
    ''' RegisterRemarkGroups adds every remark group and mobile remark group.
    ''' </summary>
    Private _remarkGroupsNode As TreeNode
    Private _remarkTemplatesNode As TreeNode

#Region "Navigation"

    ''' <summary>
    ''' Searches nodeList and all its descendants depth-first, in pre-order, for the node whose Tag
    ''' equals id. The first match is made visible and selected, and the function returns True. It
    ''' returns False if nothing matches or a system selection is already in progress. A Tag holding
    ''' a type other than Guid makes CType throw InvalidCastException when the search reaches it.
    ''' </summary>
    Private Function SelectTreeNodeById(nodeList As TreeNodeCollection, id As Guid) As Boolean
        If _isTreeSelectionBySystem Then Return False

        For Each node As TreeNode In nodeList
            If CType(node.Tag, Guid).Equals(id) Then
                ' The flag is set before the node is selected, so it is already true while the
                ' tree raises its selection events. AfterSelect clears it, but a node that is
                ' already selected raises none, so it is cleared here too.
                _isTreeSelectionBySystem = True
                SelectTreeNode(node)
                _isTreeSelectionBySystem = False

                Return True

            ElseIf node.Nodes IsNot Nothing Then
                ' A match in a subtree ends the whole search. Without a match, the loop moves on
                ' to the next sibling.
                If SelectTreeNodeById(node.Nodes, id) Then Return True
            Else
                Return False
            End If
        Next

        Return False
    End Function

    Private Sub SelectTreeNode(node As TreeNode)
        ' EnsureVisible expands collapsed ancestors and scrolls first, so a node deep in a
        ' collapsed branch is on screen when it becomes selected.
        node.EnsureVisible()
        tvwNavigation.SelectedNode = node
    End Sub

    ''' <summary>
    ''' Runs the same depth-first search as SelectTreeNodeById but leaves the selection and the
    ''' guard flag alone. Returns the first node whose Tag Guid equals id, or Nothing.
    ''' </summary>
    Private Function GetNodeById(nodeList As TreeNodeCollection, id As Guid) As TreeNode
        For Each node As TreeNode In nodeList
            If CType(node.Tag, Guid).Equals(id) Then
                Return node
            ElseIf node.Nodes IsNot Nothing Then
                Dim result As TreeNode = GetNodeById(node.Nodes, id)
                If result IsNot Nothing Then Return result
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Reorders the direct children of node by Text in ascending order, using the default string
    ''' comparer. OrderBy is stable, so children with equal text keep their old order. For example,
    ''' children "b", "a", "c" become "a", "b", "c". Grandchildren move with their parents because
    ''' the same TreeNode objects are added back.
    ''' </summary>
    Private Sub SortChildNodes(node As TreeNode)
        ' Captured first because clearing the children takes the selected node out of the tree if
        ' it is one of them, and that changes SelectedNode.
        Dim previousSelection As TreeNode = tvwNavigation.SelectedNode

        Dim sortedChildNodes As TreeNode() = node.Nodes.Cast(Of TreeNode).OrderBy(Function(n) n.Text).ToArray()

        node.Nodes.Clear()
        node.Nodes.AddRange(sortedChildNodes)

        ' Restores the selection only if re-adding did not already leave that node selected, so no
        ' extra selection change is made when the selection was kept.
        If previousSelection IsNot Nothing AndAlso Not previousSelection.IsSelected Then
            tvwNavigation.SelectedNode = previousSelection
        End If
    End Sub

    ''' <summary>
    ''' Walks up starting from the parent of startNode, so startNode itself is never checked.
    ''' Returns the nearest ancestor whose Name equals nodeName, or Nothing once the root has been
    ''' passed. Node names come from ContentName in RegisterContent.
    ''' </summary>
    Private Shared Function GetParentByName(startNode As TreeNode, nodeName As String) As TreeNode
        Dim parent As TreeNode = startNode.Parent

        While parent IsNot Nothing AndAlso parent.Name <> nodeName
            parent = parent.Parent
        End While

        Return parent
    End Function

    ''' <summary>
    ''' Adds one image per key to TreeNodeImageList. Each key must match an ImageKey or
    ''' SelectedImageKey given to a node, or that node shows no image. Some resources serve several
    ''' keys, such as Registry, Ip and FolderBlank.
    ''' </summary>
    Private Sub CreateNavigationNodeImages()
        TreeNodeImageList.Images.Add("RemarkGroups", My.Resources.RemarkGroups)
        TreeNodeImageList.Images.Add("RemarkGroup", My.Resources.RemarkGroup)
        TreeNodeImageList.Images.Add("RemarkGroupPublished", My.Resources.RemarkGroupPublished)
        TreeNodeImageList.Images.Add("RemarkGroupUnpublished", My.Resources.RemarkGroupUnpublished)
        TreeNodeImageList.Images.Add("MobileRemarkGroup", My.Resources.MobileRemarkGroup)
        TreeNodeImageList.Images.Add("MobileRemarkGroupPublished", My.Resources.MobileRemarkGroupPublished)
        TreeNodeImageList.Images.Add("MobileRemarkGroupUnpublished", My.Resources.MobileRemarkGroupUnpublished)
        TreeNodeImageList.Images.Add("Remarks", My.Resources.RemarkTypeGeneralSmall)
        TreeNodeImageList.Images.Add("RemovedRemarks", My.Resources.Bin)
        TreeNodeImageList.Images.Add("ArchivedRemarks", My.Resources.Box)
        TreeNodeImageList.Images.Add("ActiveRemarks", My.Resources.RemarkActive)
        TreeNodeImageList.Images.Add("PendingRemarks", My.Resources.RemarkPending)
        TreeNodeImageList.Images.Add("DoneRemarks", My.Resources.RemarkDone)
        TreeNodeImageList.Images.Add("GlobalRestrictions", My.Resources.Exclude)
        TreeNodeImageList.Images.Add("NetworkRestrictions", My.Resources.Ip)
        TreeNodeImageList.Images.Add("DirectoryServiceObjectRestrictions", My.Resources.ActiveDirectoryGroup)
        TreeNodeImageList.Images.Add("DirectoryServiceAttributeRestrictions", My.Resources.AttributePool)
        TreeNodeImageList.Images.Add("RegistryRestrictions", My.Resources.Registry)
        TreeNodeImageList.Images.Add("StaticRemarks", My.Resources.SpecialRemarkGroup)
        TreeNodeImageList.Images.Add("ApplicationPool", My.Resources.ApplicationPool)
        TreeNodeImageList.Images.Add("PoolApplications", My.Resources.Application)
        TreeNodeImageList.Images.Add("PoolApplicationsGroups", My.Resources.ApplicationPackage)
        TreeNodeImageList.Images.Add("AddressPool", My.Resources.IpPool)
        TreeNodeImageList.Images.Add("PoolAddresses", My.Resources.Ip)
        TreeNodeImageList.Images.Add("PoolAddressGroups", My.Resources.IpPackage)
        TreeNodeImageList.Images.Add("EmailPool", My.Resources.EmailPool)
        TreeNodeImageList.Images.Add("PoolEmailAddresses", My.Resources.Email)
        TreeNodeImageList.Images.Add("PoolEmailAddressGroups", My.Resources.EmailPackage)
        TreeNodeImageList.Images.Add("AttributePool", My.Resources.AttributePool)
        TreeNodeImageList.Images.Add("PoolAttributes", My.Resources.Attribute)
        TreeNodeImageList.Images.Add("PoolAttributeGroups", My.Resources.AttributePackage)
        ' RegisterContent sets the templates node ImageKey through the same constant.
        TreeNodeImageList.Images.Add(IMAGE_KEY_REMARK_TEMPLATES, My.Resources.RemarkTemplatesSmall)
        TreeNodeImageList.Images.Add(IMAGE_KEY_FOLDER, My.Resources.FolderBlank)
        TreeNodeImageList.Images.Add("DomainRegistrations", My.Resources.Domain)
        TreeNodeImageList.Images.Add("MobileDevices", My.Resources.MobileRemarkGroup)
        TreeNodeImageList.Images.Add("MobileCategories", My.Resources.CategoriesSmall)
        TreeNodeImageList.Images.Add("MobileCategoryGroup", My.Resources.FolderBlank)
        TreeNodeImageList.Images.Add("RegistrationOptions", My.Resources.Registration)
        TreeNodeImageList.Images.Add("CodeRegistrations", My.Resources.Code)
        TreeNodeImageList.Images.Add("RegistryPool", My.Resources.Registry)
        TreeNodeImageList.Images.Add("PoolRegistryEntries", My.Resources.Registry)
        TreeNodeImageList.Images.Add("PoolRegistryGroups", My.Resources.RegistryPackage)
        TreeNodeImageList.Images.Add("MicrosoftTeamsPool", My.Resources.MicrosoftTeams)
        TreeNodeImageList.Images.Add("PoolMicrosoftTeamsEntries", My.Resources.MicrosoftTeams)
        TreeNodeImageList.Images.Add("PoolMicrosoftTeamsGroups", My.Resources.MicrosoftTeamsPackage)

    End Sub

    ''' <summary>
    ''' Rebuilds the whole navigation tree from scratch. Each section is registered with
    ''' _contentManager, which returns the IContent whose ID goes into the node Tag and whose
    ''' ContentName goes into the node Name. The roots are added in this order: remark groups,
    ''' templates, static remarks, then the six pools. This must run before RegisterRemarkGroups,
    ''' which needs _remarkGroupsNode.
    ''' </summary>
    Private Sub RegisterContent()
        tvwNavigation.Nodes.Clear()

        ' List
        Dim remarkGroupsList As RemarkGroupList = New RemarkGroupList(RemarkGroups, MobileRemarkGroups)
        ' Nothing as the third argument registers this as top-level content. The pool lists below
        ' pass their view content there instead.
        Dim currentContent As IContent = _contentManager.RegisterContent("RemarkGroups", remarkGroupsList, Nothing)

        Dim parentNode As TreeNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "RemarkGroups",
            .SelectedImageKey = "RemarkGroups",
            .Text = My.Resources.frmMain_Navigation_NodeRemarkGroups,
            .Name = currentContent.ContentName
        }
        tvwNavigation.Nodes.Add(parentNode)
        ' Kept so RegisterRemarkGroups can add the groups under it later.
        _remarkGroupsNode = parentNode

        ' Remark Templates
        Dim rootTemplateFolder As RemarkTemplateFolder = RemarkTemplates.RootTemplateFolder
        ' The root folder takes the localized node text as its name before it is registered.
        rootTemplateFolder.Name = My.Resources.frmMain_Navigation_NodeTemplates

        ' Registered under the folder's ID as text rather than a fixed name like the other
        ' sections.
        currentContent = _contentManager.RegisterContent(rootTemplateFolder.ID.ToString(), New RemarkTemplateList(rootTemplateFolder, False), Nothing)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = IMAGE_KEY_REMARK_TEMPLATES
        }
        parentNode.SelectedImageKey = parentNode.ImageKey
        parentNode.Text = My.Resources.frmMain_Navigation_NodeTemplates
        parentNode.Name = currentContent.ContentName

        _remarkTemplatesNode = parentNode
        tvwNavigation.Nodes.Add(parentNode)

        ' Each existing subfolder goes to AddRemarkTemplateFolder together with the templates node
        ' and the templates content.
        For Each subFolder As RemarkTemplateFolder In rootTemplateFolder.TemplateFolders.Values
            AddRemarkTemplateFolder(parentNode, subFolder, currentContent)
        Next

        ' Subscribed after the existing folders are added, so RemarkTemplateFolder_Modified only
        ' sees changes made from this point on.
        AddHandler rootTemplateFolder.TemplateFolders.Modified, AddressOf RemarkTemplateFolder_Modified


        '  List
        Dim staticRemarkList As StaticRemarkList = New StaticRemarkList
        currentContent = _contentManager.RegisterContent("StaticRemarks", staticRemarkList, Nothing)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "StaticRemarks",
            .SelectedImageKey = "StaticRemarks",
            .Text = My.Resources.frmMain_Navigation_NodeSpecialRemarks,
            .Name = currentContent.ContentName
        }
        tvwNavigation.Nodes.Add(parentNode)

        ' View
        Dim parentContent As IContent = _contentManager.RegisterContent("ApplicationPool", New ApplicationView, Nothing)

        ' Each pool follows the same pattern. A view content is registered as top-level, then two
        ' list contents are registered with that view as their parent. Their nodes are attached
        ' under the view node, and the view node goes into the tree last.
        Dim parentViewNode As TreeNode = New TreeNode With {
            .Tag = parentContent.ID,
            .ImageKey = "ApplicationPool",
            .SelectedImageKey = "ApplicationPool",
            .Text = My.Resources.frmMain_Navigation_NodeApplicationPool,
            .Name = parentContent.ContentName
        }

        ' parentContent is passed as the third argument here, matching the node being placed under
        ' parentViewNode below.
        currentContent = _contentManager.RegisterContent("PoolApplications", New ApplicationList(ApplicationList.ListCategory.Applications), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolApplications",
            .SelectedImageKey = "PoolApplications",
            .Text = My.Resources.frmMain_Navigation_NodeApplications,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        ' The same list type with the group category becomes the second child of the pool.
        currentContent = _contentManager.RegisterContent("PoolApplicationsGroups", New ApplicationList(ApplicationList.ListCategory.ApplicationGroups), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolApplicationsGroups",
            .SelectedImageKey = "PoolApplicationsGroups",
            .Text = My.Resources.frmMain_Navigation_NodeApplicationGroups,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        tvwNavigation.Nodes.Add(parentViewNode)


        ' View
        parentContent = _contentManager.RegisterContent("AddressPool", New IpView, Nothing)

        ' parentContent and parentViewNode are reused for the next pool. The previous view node is
        ' already in the tree, so replacing the variable loses nothing.
        parentViewNode = New TreeNode With {
            .Tag = parentContent.ID,
            .ImageKey = "AddressPool",
            .SelectedImageKey = "AddressPool",
            .Text = My.Resources.frmMain_Navigation_NodeIpPool,
            .Name = parentContent.ContentName
        }

        currentContent = _contentManager.RegisterContent("PoolAddresses", New IpList(IpList.ListCategory.Addresses), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolAddresses",
            .SelectedImageKey = "PoolAddresses",
            .Text = My.Resources.frmMain_Navigation_NodeAddresses,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        currentContent = _contentManager.RegisterContent("PoolAddressGroups", New IpList(IpList.ListCategory.AddressGroups), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolAddressGroups",
            .SelectedImageKey = "PoolAddressGroups",
            .Text = My.Resources.frmMain_Navigation_NodeAddressGroups,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        tvwNavigation.Nodes.Add(parentViewNode)

        ' View
        parentContent = _contentManager.RegisterContent("EmailPool", New EmailAddressView, Nothing)

        parentViewNode = New TreeNode With {
            .Tag = parentContent.ID,
            .ImageKey = "EmailPool",
            .SelectedImageKey = "EmailPool",
            .Text = My.Resources.frmMain_Navigation_NodeEmailPool,
            .Name = parentContent.ContentName
        }

        currentContent = _contentManager.RegisterContent("PoolEmailAddresses", New EmailAddressList(EmailAddressList.ListCategory.Addresses), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolEmailAddresses",
            .SelectedImageKey = "PoolEmailAddresses",
            .Text = My.Resources.frmMain_Navigation_NodeEmailAddresses,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        currentContent = _contentManager.RegisterContent("PoolEmailAddressGroups", New EmailAddressList(EmailAddressList.ListCategory.AddressGroups), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolEmailAddressGroups",
            .SelectedImageKey = "PoolEmailAddressGroups",
            .Text = My.Resources.frmMain_Navigation_NodeEmailAddressGroups,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        tvwNavigation.Nodes.Add(parentViewNode)


        ' View
        parentContent = _contentManager.RegisterContent("AttributePool", New AttributeView, Nothing)

        parentViewNode = New TreeNode With {
            .Tag = parentContent.ID,
            .ImageKey = "AttributePool",
            .SelectedImageKey = "AttributePool",
            .Text = My.Resources.frmMain_Navigation_NodeAttributePool,
            .Name = parentContent.ContentName
        }

        currentContent = _contentManager.RegisterContent("PoolAttributes", New AttributeList(AttributeList.ListCategory.Attributes), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolAttributes",
            .SelectedImageKey = "PoolAttributes",
            .Text = My.Resources.frmMain_Navigation_NodeAttributes,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        currentContent = _contentManager.RegisterContent("PoolAttributeGroups", New AttributeList(AttributeList.ListCategory.AttributeGroups), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolAttributeGroups",
            .SelectedImageKey = "PoolAttributeGroups",
            .Text = My.Resources.frmMain_Navigation_NodeAttributeGroups,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        tvwNavigation.Nodes.Add(parentViewNode)

        ' View
        parentContent = _contentManager.RegisterContent("RegistryPool", New RegistryView, Nothing)

        parentViewNode = New TreeNode With {
            .Tag = parentContent.ID,
            .ImageKey = "RegistryPool",
            .SelectedImageKey = "RegistryPool",
            .Text = My.Resources.frmMain_Navigation_NodeRegistryPool,
            .Name = parentContent.ContentName
        }

        currentContent = _contentManager.RegisterContent("PoolRegistryEntries", New RegistryList(RegistryList.ListCategory.Registry), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolRegistryEntries",
            .SelectedImageKey = "PoolRegistryEntries",
            .Text = My.Resources.frmMain_Navigation_NodeRegistryEntries,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        currentContent = _contentManager.RegisterContent("PoolRegistryGroups", New RegistryList(RegistryList.ListCategory.RegistryGroups), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolRegistryGroups",
            .SelectedImageKey = "PoolRegistryGroups",
            .Text = My.Resources.frmMain_Navigation_NodeRegistryGroups,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        tvwNavigation.Nodes.Add(parentViewNode)


        ' View
        parentContent = _contentManager.RegisterContent("MicrosoftTeamsPool", New MicrosoftTeamsView, Nothing)

        parentViewNode = New TreeNode With {
            .Tag = parentContent.ID,
            .ImageKey = "MicrosoftTeamsPool",
            .SelectedImageKey = "MicrosoftTeamsPool",
            .Text = My.Resources.frmMain_Navigation_NodeMicrosoftTeamsPool,
            .Name = parentContent.ContentName
        }

        ' The Teams pool follows the same view-plus-two-lists pattern; only the ListCategory
        ' differs between its two children.
        currentContent = _contentManager.RegisterContent("PoolMicrosoftTeamsEntries", New MicrosoftTeamsList(MicrosoftTeamsList.ListCategory.MicrosoftTeamsChannels), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolMicrosoftTeamsEntries",
            .SelectedImageKey = "PoolMicrosoftTeamsEntries",
            .Text = My.Resources.frmMain_Navigation_NodeMicrosoftTeamsEntries,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        currentContent = _contentManager.RegisterContent("PoolMicrosoftTeamsGroups", New MicrosoftTeamsList(MicrosoftTeamsList.ListCategory.MicrosoftTeamsGroups), parentContent)

        parentNode = New TreeNode With {
            .Tag = currentContent.ID,
            .ImageKey = "PoolMicrosoftTeamsGroups",
            .SelectedImageKey = "PoolMicrosoftTeamsGroups",
            .Text = My.Resources.frmMain_Navigation_NodeMicrsoftTeamsGroups,
            .Name = currentContent.ContentName
        }
        parentViewNode.Nodes.Add(parentNode)

        tvwNavigation.Nodes.Add(parentViewNode)
    End Sub

    ''' <summary>
    ''' Adds every regular remark group, then every mobile remark group, under _remarkGroupsNode, so
    ''' regular groups come first in insertion order. It relies on RegisterContent having set that
    ''' node.
    ''' </summary>
    Private Sub RegisterRemarkGroups()
        For Each remarkGroup As RemarkGroup In RemarkGroups.Values
            AddRemarkGroup(_remarkGroupsNode, remarkGroup)
        Next

        For Each mobileRemarkGroup As MobileRemarkGroup In MobileRemarkGroups.Values
            AddMobileRemarkGroup(_remarkGroupsNode, mobileRemarkGroup)
        Next
    End Sub

    ''' <summary>
    ''' Looks the content up by the Guid held in a node Tag and shows it through the other overload.
    ''' </summary>
    Private Sub ChangeContent(key As Guid)
        ChangeContent(_contentManager.GetContent(key))
    End Sub

    ''' <summary>
    ''' Swaps the content pane to content. The header and banner are set from its properties, its
    ''' control replaces whatever fplContent held, and the history buttons follow _contentManager.
    ''' content must not be Nothing and must be a Control, because its members are read at once and
    ''' DirectCast throws otherwise.
    ''' </summary>
    Private Sub ChangeContent(content As IContent)
        If Me.InvokeRequired Then
            ' Invoke is synchronous, so a background caller waits until the pane has been switched
            ' on the UI thread.
            Me.Invoke(New Action(Of IContent)(AddressOf ChangeContent), content)
            Exit Sub
        End If

        ucReadOnlyBanner.Visible = content.ShowReadOnlyInfo

        pbxContentImage.Image = content.Image
        lblContentTitle.Text = content.Title
        fplContent.Controls.Clear()
        fplContent.Controls.Add(DirectCast(content, Control))

        ' Signalled after the control is hosted, and LoadingMessage and Options are read only
        ' afterwards, so the values the content sets while reacting are the ones shown.
        content.SignalShowing()

        ShowContentLoading(content.LoadingMessage)
        ChangeOptions(content.Options)
        BackToolStripButton.Enabled = _contentManager.IsPreviousContentAvailable
        ForwardToolStripButton.Enabled = _contentManager.IsNextContentAvailable
    End Sub

    ''' <summary>
    ''' Resets the pane to an empty state. ShowContentLoading(Nothing) re-enables the panels, hides
    ''' the overlay and gives focus back if a control was remembered.
    ''' </summary>
    Private Sub ClearContent()
        fplContent.Controls.Clear()
        pbxContentImage.Image = My.Resources.Dummy
        lblContentTitle.Text = "Empty"
        ShowContentLoading(Nothing)
        ClearOptions()
    End Sub

    ''' <summary>
    ''' Copies property changes of the current content into the header, banner and overlay. Changes
    ''' from any other content, and any property name not listed, are ignored.
    ''' </summary>
    Private Sub ContentPropertyChanged(content As IContent, propertyName As String) Handles _contentManager.ContentPropertyChanged
        If content Is _contentManager.CurrentContent Then
            Select Case propertyName
                Case "LoadingMessage"
                    ShowContentLoading(content.LoadingMessage)

                Case "Image"
                    pbxContentImage.Image = content.Image

                Case "Title"
                    lblContentTitle.Text = content.Title

                Case "ShowReadOnlyInfo"
                    ucReadOnlyBanner.Visible = content.ShowReadOnlyInfo
            End Select
        End If
    End Sub

    Private Sub ContentObsolete(content As IContent) Handles _contentManager.ContentObsolete

    End Sub

    ''' <summary>
    ''' The control that had focus when loading began. It is Nothing while no loading is in progress
    ''' or when no active control was found, and it is restored and cleared when loading ends.
    ''' </summary>
    Private _lastActiveContentControlBeforeLoading As Control

    ''' <summary>
    ''' A message that is not Nothing means loading: fplContent and acContainer are disabled and the
    ''' lpLoading overlay shows the text. Nothing ends loading. For example, "Loading", then
    ''' "Saving", then Nothing: focus is captured on the first call only, the second call just
    ''' changes the text, and the third re-enables the panels and restores focus.
    ''' </summary>
    Private Sub ShowContentLoading(loadingMessage As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf ShowContentLoading), loadingMessage)
        Else
            ' Captured only on the first message of a loading phase, and before the panels are
            ' disabled, so a later message does not overwrite it.
            If loadingMessage IsNot Nothing AndAlso _lastActiveContentControlBeforeLoading Is Nothing Then
                _lastActiveContentControlBeforeLoading = FindActiveControl()
            End If

            fplContent.Enabled = loadingMessage Is Nothing
            acContainer.Enabled = loadingMessage Is Nothing

            lpLoading.Visible = loadingMessage IsNot Nothing
            lpLoading.Text = If(loadingMessage, String.Empty)

            ' Runs after the panels are re-enabled, since Select has no effect on a control inside
            ' a disabled container.
            If _lastActiveContentControlBeforeLoading IsNot Nothing AndAlso loadingMessage Is Nothing Then
                _lastActiveContentControlBeforeLoading.Select()
                _lastActiveContentControlBeforeLoading = Nothing
            End If
        End If
    End Sub


    ''' <summary>
    ''' The overlay is visible exactly when the last ShowContentLoading call had a message, so its
    ''' visibility serves as the loading state.
    ''' </summary>
    Private Function IsLoading() As Boolean
        Return lpLoading.Visible
    End Function

    ''' <summary>
    ''' BeginInvoke queues the update and returns at once, so the thread raising the history change
    ''' does not wait for the UI.
    ''' </summary>
    Private Sub ContentHistoryChanged() Handles _contentManager.ContentHistoryChanged
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf ContentHistoryChanged))
        Else
            BackToolStripButton.Enabled = _contentManager.IsPreviousContentAvailable
            ForwardToolStripButton.Enabled = _contentManager.IsNextContentAvailable
        End If
    End Sub

#End Region
End Class
