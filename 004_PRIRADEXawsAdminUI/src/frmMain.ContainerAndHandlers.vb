Imports System.Collections.ObjectModel
Imports System.Windows.Documents
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Data.Xml
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Services.UpdateService
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' The main window's construction, its IContentContainer implementation, the navigation of
''' message groups and its menu, toolbar and tree handlers.
''' </summary>
Partial Public Class frmMain
    Implements IContentContainer

#Region "Fields"

    ''' <summary>
    ''' Also the green part of the tree's drag highlight colour in the designer.
    ''' </summary>
    Private Const INFORMATION_PANEL_DEFAULT_HEIGHT As Integer = 229

    ''' <summary>
    ''' Prefix of the relative link URIs in the pending-publication notice. The group node's content
    ''' ID follows it, and lstInformations_NavigationRequested reads that ID back from after the
    ''' first underscore.
    ''' </summary>
    Private Const LINKTOKEN_REMARKGROUP As String = "#RemarkGroup_"

    ''' <summary>
    ''' Designer component container, disposed in Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' One instance serves both the public Clipboard property and IContentContainer.Clipboard, so
    ''' the editors and drag and drop share the same items and IsCut flag.
    ''' </summary>
    Private ReadOnly _clipboard As New ClipboardManager

    ''' <summary>
    ''' Update checks of the menu and of the start.
    ''' </summary>
    Private ReadOnly UpdateServiceChannel As New UpdateServiceChannelProvider

    ''' <summary>
    ''' The notices shown in the information panel (pending publications, updates).
    ''' </summary>
    Private ReadOnly InformationMessages As New ObservableCollection(Of InformationMessage)

    ''' <summary>
    ''' True while ShowHistoryContent selects a tree node, so tvwNavigation_AfterSelect skips
    ''' ChangeContent and the history is not extended a second time.
    ''' </summary>
    Private _isHistoryNavigation As Boolean
    ''' <summary>
    ''' Content chosen by a drop; it is kept until a cmsDragAndDrop item uses or discards it.
    ''' </summary>
    Private _dropTarget As IContent
    ''' <summary>
    ''' Zero while the left panel is expanded; while it is collapsed, the splitter distance to
    ''' restore.
    ''' </summary>
    Private _leftPanelWidth As Integer
    ''' <summary>
    ''' Zero while the actions panel is expanded; while it is collapsed, the Panel2 width to
    ''' restore.
    ''' </summary>
    Private _rightPanelWidth As Integer

#End Region

#Region "Construction"

    ''' <summary>
    ''' Creates the lock objects once for the type, before any instance refreshes the
    ''' pending-publication lists.
    ''' </summary>
    Shared Sub New()
        PendingPublicationsSyncObject = New Object
        PendingMobilePublicationsSyncObject = New Object
    End Sub

    Public Sub New()
        ' The mapping from group ID to node content IDs must exist before any group is registered.
        _remarkGroupToNodesMapping = New Dictionary(Of Guid, NodeMapping)

        InitializeComponent()

        ' The content manager reports back to this form as its IContentContainer.
        _contentManager = New ContentManager(Me)
        ' The WPF list binds to InformationMessages, so adding or removing a message in the
        ' collection updates the information panel.
        lstInformations = New WPF.InformationListBox With {.DataContext = InformationMessages}
        ElementHost1.Child = lstInformations
        ' Lets the form see keys first; ProcessCmdKey turns some of them into content shortcuts.
        KeyPreview = True

        AddHandler Shown, AddressOf frmMain_Shown
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The Finally block runs the base disposal even if disposing the designer components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Data"

    Private ReadOnly Property RemarkGroups As RemarkGroups
        Get
            ' Core. qualifies the type because this property has the same name; the shared List is
            ' read on every access.
            Return Core.RemarkGroups.List
        End Get
    End Property

    Private ReadOnly Property MobileRemarkGroups As MobileRemarkGroups
        Get
            Return Core.MobileRemarkGroups.List
        End Get
    End Property

    Private ReadOnly Property RemarkTemplates As RemarkTemplates
        Get
            Return Core.RemarkTemplates.List
        End Get
    End Property

    ''' <summary>
    ''' The program's clipboard as the editors read it (Main.MainForm.Clipboard).
    ''' </summary>
    Public ReadOnly Property Clipboard As ClipboardManager
        Get
            Return _clipboard
        End Get
    End Property

#End Region

#Region "Load and close"

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = My.Resources.Icon
        ' A demo licence for the desktop clients gives the unregistered title; otherwise the title
        ' carries the licensee.
        Text = If(Licence.GetLicence(Licence.ProductType.DesktopClients).IsDemoLicence,
                  My.Resources.frmMain_Title_UnregisteredVersion,
                  String.Format(My.Resources.frmMain_Title_RegisteredVersion, Licence.CommonLicencee))

        lblDataSourceLocation.Text = DataSource.Current.GetLocation()
        tlpAdminMode.Visible = ApplicationSettings.IsAdminModeEnabled
        ucReadOnlyBanner.Visible = False
        ' Back and Forward start disabled because no history exists yet.
        BackToolStripButton.Enabled = False
        ForwardToolStripButton.Enabled = False
        ' The tenant menu item appears only in multi-tenant mode.
        tsiTenant.Visible = ApplicationSettings.MultiTenantMode

        SetStatus(My.Resources.Status_Loading_MessageGroups)
        ' Images and content are registered before NavigateTo runs, because it can only find
        ' registered content.
        CreateNavigationNodeImages()
        RegisterContent()
        RegisterRemarkGroups()

        SetStatus(My.Resources.Status_RestoringNavigation)
        ' The command-line path is tried first. If it is empty or its first part is unknown, the
        ' first root node is selected instead.
        If Not NavigateTo(CommandLineInterface.Instance.NavigationPath) AndAlso tvwNavigation.Nodes.Count > 0 Then
            tvwNavigation.SelectedNode = tvwNavigation.Nodes(0)
        End If

        SetStatus(My.Resources.Status_RefreshingMessageGroupState)
        ' Both notices are built after the group nodes exist, because only groups with a node are
        ' listed.
        RefreshDesktopPendingPublicationsAsync()
        RefreshMobilePendingPublicationsAsync()
        ' The reading-confirmation state may ask the count service, so it is refreshed off the UI
        ' thread; the group nodes are updated through EditRemarkGroup.
        Task.Run(AddressOf RefreshReadingConfirmationRefreshInfo)

        ' Changes reported by the data source go to OnDataChange.
        DataSource.Current.RegisterForDataChanges(Sub(args) OnDataChange())

        ' With update checks enabled, the result arrives through the two handlers; otherwise the
        ' status text is simply cleared.
        If My.Settings.CheckForUpdates Then
            SetStatus(My.Resources.frmMain_Update_Search)
            UpdateServiceChannel.AsyncCheckForUpdates(True, AddressOf AutoUpdateAvailableHandler, AddressOf AutoUpdateErrorHandler)
        Else
            SetStatus(String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' With publications pending, the user may still switch to the message groups instead of
    ''' leaving.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a close by the user asks, which includes the Exit menu item because it calls Close.
        ' Windows shutdown, Application.Exit and other reasons close without a question.
        If e.CloseReason <> CloseReason.UserClosing Then Return

        Dim pending As Boolean
        ' Each list is read under its own lock, one after the other; either list being non-empty
        ' is enough to ask.
        SyncLock PendingPublicationsSyncObject
            pending = _pendingPublications IsNot Nothing AndAlso _pendingPublications.Any
        End SyncLock
        SyncLock PendingMobilePublicationsSyncObject
            pending = pending OrElse (_pendingMobilePublications IsNot Nothing AndAlso _pendingMobilePublications.Any)
        End SyncLock
        If Not pending Then Return

        Using dialog As New frmExit
            ' The close goes ahead only when the dialog returns OK with ExitApplication; otherwise
            ' it is cancelled. A ShowRemarkGroups choice also selects the groups' root node.
            If dialog.ShowDialog(Me) <> DialogResult.OK OrElse dialog.ActionResult <> ActionResult.ExitApplication Then
                e.Cancel = True
                If dialog.ActionResult = ActionResult.ShowRemarkGroups Then SelectTreeNode(_remarkGroupsNode)
            End If
        End Using
    End Sub

#End Region

#Region "Status, options"

    Public Sub SetStatus(text As String)
        ' Calls from other threads are queued to the UI thread with BeginInvoke and do not wait
        ' for the label to change.
        If InvokeRequired Then
            BeginInvoke(New Action(Of String)(AddressOf SetStatus), text)
            Return
        End If
        lblStatus.Text = text
    End Sub

    ''' <summary>
    ''' Shows the visible options of the current content: content options first, then item and
    ''' global options, each kind set off by a splitter.
    ''' </summary>
    Private Sub ChangeOptions(options As Dictionary(Of Integer, OptionBase))
        ' Layout is suspended so all links are added in one pass; the old links are disposed
        ' first.
        acContainer.SuspendLayout()
        ClearOptions()

        Dim comparer As New OptionComparer(Of OptionBase)
        Dim previous As OptionBase = Nothing
        ' Options are sorted in descending order by the option comparer, and a splitter goes
        ' between neighbours that compare unequal. For two content options and one global option,
        ' the panel shows link, link, splitter, link.
        For Each [option] In options.Values.OrderByDescending(Function(o) o, comparer)
            If previous IsNot Nothing AndAlso comparer.Compare(previous, [option]) <> 0 Then
                acContainer.Controls.Add(New ActionSplitter)
            End If
            acContainer.Controls.Add(New ActionLink With {
                .Image = [option].Image,
                .LinkText = [option].Title,
                .Enabled = [option].Enabled,
                .Visible = [option].Visible,
                .OptionBehind = [option]
            })
            previous = [option]
        Next

        acContainer.ResumeLayout()
    End Sub

    Private Sub ClearOptions()
        ' A copy is walked because disposing a child control removes it from the Controls
        ' collection during the loop; Clear then removes anything left.
        For Each control As Control In acContainer.Controls.Cast(Of Control).ToArray
            control.Dispose()
        Next
        acContainer.Controls.Clear()
    End Sub

    ''' <summary>
    ''' The innermost focused control of the content area.
    ''' </summary>
    Private Function FindActiveControl() As Control
        ' Follows ActiveControl through nested container controls. A text box inside a user
        ' control inside the form yields the text box, not the user control.
        Dim control As Control = ActiveControl
        While TypeOf control Is ContainerControl AndAlso DirectCast(control, ContainerControl).ActiveControl IsNot Nothing
            control = DirectCast(control, ContainerControl).ActiveControl
        End While
        Return control
    End Function

    ''' <summary>
    ''' Ctrl+N, Ctrl+F and F5 go to the content that is shown.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Dim shortcut As Shortcut = Shortcut.None
        ' keyData includes the modifiers, so only these exact combinations match; Ctrl+Shift+N,
        ' for example, falls through.
        Select Case keyData
            Case Keys.Control Or Keys.N : shortcut = Shortcut.[New]
            Case Keys.Control Or Keys.F : shortcut = Shortcut.Search
            Case Keys.F5 : shortcut = Shortcut.Refresh
        End Select

        ' Both the content manager and the shown content receive the shortcut, and True stops
        ' further processing of the key. While loading, or with nothing shown, the key takes the
        ' normal path.
        If shortcut <> Shortcut.None AndAlso _contentManager.CurrentContent IsNot Nothing AndAlso Not IsLoading() Then
            _contentManager.ShortcutPressed(shortcut)
            _contentManager.CurrentContent.ControlShortcutPressed(shortcut)
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#End Region

#Region "Navigation"

    ''' <summary>
    ''' A path of content names as the command-line interface writes it, e.g.
    ''' RemarkGroups/{id}/Remarks; a group id stands for its RemarkGroup_ or MobileRemarkGroup_
    ''' content.
    ''' </summary>
    Private Function NavigateTo(path As String) As Boolean
        ' For RemarkGroups/{id}/Remarks, RemarkGroups is looked up by name. Then {id} is tried as
        ' is, then as RemarkGroup_{id} and MobileRemarkGroup_{id}, and Remarks is looked up below
        ' the group. An empty path or an unknown first part returns False; an unknown later part
        ' still shows the deepest content found and returns True.
        If String.IsNullOrEmpty(path) Then Return False

        Dim parts = path.Split("/"c)
        Dim content As IContent = _contentManager.PeekContent(parts(0)).FirstOrDefault
        If content Is Nothing Then Return False
        ' A part that does not exist ends the path at the deepest content found.
        For Each part In parts.Skip(1)
            Dim child As IContent = Nothing
            If content.SubContent.TryGetValue(part, child) OrElse
               content.SubContent.TryGetValue("RemarkGroup_" & part, child) OrElse
               content.SubContent.TryGetValue("MobileRemarkGroup_" & part, child) Then
                content = child
            Else
                Exit For
            End If
        Next

        ' Goes through ContentRequest so the matching tree node is selected when there is one.
        ContentRequest(content.ID)
        Return True
    End Function

    Private Sub tvwNavigation_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvwNavigation.AfterSelect
        ' Node tags hold the content IDs set by CreateNode; a node without a Guid tag shows
        ' nothing.
        If Not _isHistoryNavigation AndAlso TypeOf e.Node.Tag Is Guid Then
            ChangeContent(CType(e.Node.Tag, Guid))
        End If
        _isTreeSelectionBySystem = False
    End Sub

    Private Sub tvwNavigation_KeyDown(sender As Object, e As KeyEventArgs) Handles tvwNavigation.KeyDown
        ' Enter moves the focus into the content that the node shows.
        If e.KeyCode = Keys.Enter Then
            ' Selects the first tab stop inside the content panel, searching nested controls and
            ' wrapping around.
            fplContent.SelectNextControl(Nothing, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    Private Sub BackToolStripButton_Click(sender As Object, e As EventArgs) Handles BackToolStripButton.Click
        ' The history moves only when a neighbouring entry exists.
        If _contentManager.IsPreviousContentAvailable Then ShowHistoryContent(_contentManager.PreviousContent())
    End Sub

    Private Sub ForwardToolStripButton_Click(sender As Object, e As EventArgs) Handles ForwardToolStripButton.Click
        If _contentManager.IsNextContentAvailable Then ShowHistoryContent(_contentManager.NextContent())
    End Sub

    ''' <summary>
    ''' Shows a content of the history without adding it to the history again.
    ''' </summary>
    Private Sub ShowHistoryContent(content As IContent)
        ' The flag is reset in Finally so a failed selection does not leave AfterSelect muted. The
        ' content is then shown directly, including content that has no node.
        _isHistoryNavigation = True
        Try
            Dim node As TreeNode = GetNodeById(tvwNavigation.Nodes, content.ID)
            If node IsNot Nothing Then SelectTreeNode(node)
        Finally
            _isHistoryNavigation = False
        End Try
        ChangeContent(content)
    End Sub

    Private Sub lstInformations_NavigationRequested(uri As Uri) Handles lstInformations.NavigationRequested
        Dim link As String = uri.OriginalString
        ' The update link opens the update dialog with the last release info. A group link carries
        ' its node's content ID after the first underscore, and a link whose ID does not parse is
        ' ignored.
        If link = LINKTOKEN_UPDATE Then
            frmUpdateAvailable.ReleaseInfo = _releaseInfo
            frmUpdateAvailable.ShowDialog(Me)
        ElseIf link.StartsWith(LINKTOKEN_MOBILE_REMARKGROUP) OrElse link.StartsWith(LINKTOKEN_REMARKGROUP) Then
            Dim nodeId As Guid
            If Guid.TryParse(link.Substring(link.IndexOf("_"c) + 1), nodeId) Then
                SelectTreeNodeById(tvwNavigation.Nodes, nodeId)
            End If
        End If
    End Sub

#End Region

#Region "IContentContainer"

    ''' <summary>
    ''' Explicit interface members are private; the form itself serves as the interface's Form.
    ''' </summary>
    Private ReadOnly Property IContentContainer_Clipboard As Clipboard(Of ClipboardContext) Implements IContentContainer.Clipboard
        Get
            Return _clipboard
        End Get
    End Property

    Private ReadOnly Property IContentContainer_Form As Form Implements IContentContainer.Form
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' True while a data change waits for the refresh timer; the views then leave their own
    ''' refresh to it.
    ''' </summary>
    Public ReadOnly Property IsRefreshPending As Boolean Implements IContentContainer.IsRefreshPending
        Get
            Return tmrRefreshTrigger.Enabled
        End Get
    End Property

    Private Sub ContentShown(content As IContent) Implements IContentContainer.ContentShown
        ' Only the current content updates the header, so a content that finishes showing after
        ' the user has moved on does not overwrite the title.
        If content Is _contentManager.CurrentContent Then
            pbxContentImage.Image = content.Image
            lblContentTitle.Text = content.Title
        End If
    End Sub

    Private Sub ContentClosed(content As IContent) Implements IContentContainer.ContentClosed
        ' Options are cleared only when no content control is left in the content panel.
        If fplContent.Controls.Count = 0 Then ClearOptions()
    End Sub

    Public Sub ContentRequest(id As Guid) Implements IContentContainer.ContentRequest
        If InvokeRequired Then
            ' Invoke waits for the UI thread, so the caller continues only after the content has
            ' been requested.
            Invoke(New Action(Of Guid)(AddressOf ContentRequest), id)
            Return
        End If
        ' Selecting the node raises AfterSelect, which shows the content; content without a node
        ' is shown directly.
        If Not SelectTreeNodeById(tvwNavigation.Nodes, id) Then ChangeContent(id)
    End Sub

    Public Function ShowQuestionDialog(message As String, Optional field1 As String = Nothing) As DialogResult Implements IContentContainer.ShowQuestionDialog
        ' field1 fills the message's placeholder: "Delete {0}?" with field1 "Sales" shows "Delete
        ' Sales?". Without field1 the message is shown as it is.
        Return MessageBox.Show(Me, If(field1 Is Nothing, message, String.Format(message, field1)), My.Resources.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    End Function

    Public Sub AddRemarkGroup(remarkGroup As RemarkGroup) Implements IContentContainer.AddRemarkGroup
        ' The new node is sorted in among its siblings, and the pending notice is rebuilt so a new
        ' group with unpublished changes appears.
        AddRemarkGroup(_remarkGroupsNode, remarkGroup)
        SortChildNodes(_remarkGroupsNode)
        RefreshDesktopPendingPublicationsAsync()
    End Sub

    Public Sub AddMobileRemarkGroup(remarkGroup As MobileRemarkGroup) Implements IContentContainer.AddMobileRemarkGroup
        ' Same steps as for desktop groups, but with the mobile notice.
        AddMobileRemarkGroup(_remarkGroupsNode, remarkGroup)
        SortChildNodes(_remarkGroupsNode)
        RefreshMobilePendingPublicationsAsync()
    End Sub

    ''' <summary>
    ''' Brings the group's node up to date (name, published state; gone once the group is deleted);
    ''' may be called from any thread.
    ''' </summary>
    Public Sub EditRemarkGroup(remarkGroup As RemarkGroup) Implements IContentContainer.EditRemarkGroup
        If InvokeRequired Then
            ' Invoke runs the update on the UI thread and waits, so the node is current when the
            ' call returns.
            Invoke(New Action(Of RemarkGroup)(AddressOf EditRemarkGroup), remarkGroup)
            Return
        End If
        UpdateRemarkGroupNode(remarkGroup, "RemarkGroup")
    End Sub

    Public Sub EditMobileRemarkGroup(remarkGroup As MobileRemarkGroup) Implements IContentContainer.EditMobileRemarkGroup
        If InvokeRequired Then
            Invoke(New Action(Of MobileRemarkGroup)(AddressOf EditMobileRemarkGroup), remarkGroup)
            Return
        End If
        UpdateRemarkGroupNode(remarkGroup, "MobileRemarkGroup")
    End Sub

    ''' <summary>
    ''' Adds a category group (and its subgroups) below the node of the mobile group's categories;
    ''' the root group stands for that node itself.
    ''' </summary>
    Public Sub AddCategoryGroup(remarkGroup As MobileRemarkGroup, categoryGroup As CategoryGroup) Implements IContentContainer.AddCategoryGroup
        Dim mapping As NodeMapping = Nothing
        ' Groups without a node, or without a categories node, are skipped.
        If Not _remarkGroupToNodesMapping.TryGetValue(remarkGroup.ID, mapping) Then Return
        Dim groupNode = GetNodeById(tvwNavigation.Nodes, mapping.RemarkGroupNode)
        Dim categoriesNode = groupNode?.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Name = "MobileCategories")
        If categoriesNode Is Nothing Then Return

        ' The root group has no node of its own; its subgroups go straight below the categories
        ' node.
        If categoryGroup.IsRootGroup Then
            For Each subGroup In categoryGroup.Groups.Values
                AddCategoryGroup(remarkGroup, subGroup)
            Next
            Return
        End If

        ' Find matches node names, which CreateNode takes from the content name (here the group's
        ' ID), so a group already shown is not added twice.
        If categoriesNode.Nodes.Find(categoryGroup.ID.ToString, True).Any Then Return
        ' Top-level groups, and groups whose parent has no node, fall back to the categories node.
        Dim parentNode = If(categoryGroup.ParentGroup Is Nothing OrElse categoryGroup.ParentGroup.IsRootGroup, Nothing, categoriesNode.Nodes.Find(categoryGroup.ParentGroup.ID.ToString, True).FirstOrDefault)
        If parentNode Is Nothing Then parentNode = categoriesNode
        ' The parent node's tag gives the parent content, so the new content also sits below it in
        ' the content hierarchy.
        Dim parentContent = _contentManager.PeekContent(CType(parentNode.Tag, Guid))
        Dim content = _contentManager.RegisterContent(categoryGroup.ID.ToString, New CategoryList(categoryGroup, remarkGroup), parentContent)
        parentNode.Nodes.Add(CreateNode(content, "MobileCategoryGroup", categoryGroup.Caption.Default))
        SortChildNodes(parentNode)

        ' Subgroups are added recursively once their parent node exists, so they can find it by
        ' ID.
        For Each subGroup In categoryGroup.Groups.Values
            AddCategoryGroup(remarkGroup, subGroup)
        Next
    End Sub

    Public Sub RefreshCategoryGroup(categoryGroup As CategoryGroup) Implements IContentContainer.RefreshCategoryGroup
        ' Searches every level, and each node named with the group's ID is renamed.
        For Each node In tvwNavigation.Nodes.Find(categoryGroup.Id.ToString, True)
            node.Text = categoryGroup.Caption.Default
        Next
    End Sub

#End Region

#Region "Message groups"

    ''' <summary>
    ''' A desktop group: its node shows all its messages; below it the messages by state, the
    ''' archive, the removed messages and the group's global restrictions.
    ''' </summary>
    Private Sub AddRemarkGroup(parentNode As TreeNode, remarkGroup As RemarkGroup)
        ' The group content is named RemarkGroup_{id}, the form NavigateTo accepts. The group node
        ' and its Remarks node both show the full list.
        Dim parentContent As IContent = _contentManager.PeekContent(CType(parentNode.Tag, Guid))
        Dim groupContent = _contentManager.RegisterContent("RemarkGroup_" & remarkGroup.ID.ToString, New RemarkList(remarkGroup, RemarkList.ListCategory.All), parentContent)
        Dim groupNode = CreateNode(groupContent, "RemarkGroup", remarkGroup.Name)
        groupNode.ImageKey = GetRemarkGroupImageKey("RemarkGroup", remarkGroup)
        groupNode.SelectedImageKey = groupNode.ImageKey

        Dim remarksContent = _contentManager.RegisterContent("Remarks", New RemarkList(remarkGroup, RemarkList.ListCategory.All), groupContent)
        Dim remarksNode = CreateNode(remarksContent, "Remarks", My.Resources.frmMain_Navigation_NodeRemarks)
        groupNode.Nodes.Add(remarksNode)
        ' The active, pending and done lists hang below Remarks; the archive and the removed list
        ' hang directly below the group.
        remarksNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("ActiveRemarks", New RemarkList(remarkGroup, RemarkList.ListCategory.Active), remarksContent), "ActiveRemarks", My.Resources.frmMain_Navigation_NodeRemarksActive))
        remarksNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("PendingRemarks", New RemarkList(remarkGroup, RemarkList.ListCategory.Pending), remarksContent), "PendingRemarks", My.Resources.frmMain_Navigation_NodeRemarksPending))
        remarksNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("DoneRemarks", New RemarkList(remarkGroup, RemarkList.ListCategory.Done), remarksContent), "DoneRemarks", My.Resources.frmMain_Navigation_NodeRemarksDone))
        groupNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("ArchivedRemarks", New RemarkList(remarkGroup, RemarkList.ListCategory.Archived), groupContent), "ArchivedRemarks", My.Resources.frmMain_Navigation_NodeArchivedRemarks))
        groupNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("RemovedRemarks", New RemarkList(remarkGroup, RemarkList.ListCategory.Removed), groupContent), "RemovedRemarks", My.Resources.frmMain_Navigation_NodeRemovedRemarks))

        Dim restrictionsContent = _contentManager.RegisterContent("GlobalRestrictions", New GlobalRestrictionsView, groupContent)
        Dim restrictionsNode = CreateNode(restrictionsContent, "GlobalRestrictions", My.Resources.frmMain_Navigation_NodeGlobalRestrictions)
        restrictionsNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("NetworkRestrictions", New GlobalRestrictionsList(remarkGroup, GlobalRestrictionsList.ListCategory.Network), restrictionsContent), "NetworkRestrictions", My.Resources.frmMain_Navigation_NodeGlobalRestrictions_Network))
        restrictionsNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("DirectoryServiceObjectRestrictions", New GlobalRestrictionsList(remarkGroup, GlobalRestrictionsList.ListCategory.DirectoryServiceObjects), restrictionsContent), "DirectoryServiceObjectRestrictions", My.Resources.frmMain_Navigation_NodeGlobalRestrictions_DirectoryServiceObjects))
        restrictionsNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("DirectoryServiceAttributeRestrictions", New GlobalRestrictionsList(remarkGroup, GlobalRestrictionsList.ListCategory.DirectoryServiceAttributes), restrictionsContent), "DirectoryServiceAttributeRestrictions", My.Resources.frmMain_Navigation_NodeGlobalRestrictions_DirectoryServiceAttributes))
        restrictionsNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("RegistryRestrictions", New GlobalRestrictionsList(remarkGroup, GlobalRestrictionsList.ListCategory.Registry), restrictionsContent), "RegistryRestrictions", My.Resources.frmMain_Navigation_NodeGlobalRestrictions_Registry))
        groupNode.Nodes.Add(restrictionsNode)

        parentNode.Nodes.Add(groupNode)
        ' Assigning by key replaces any existing mapping for the same group ID. The notices and
        ' UpdateRemarkGroupNode find the nodes through this mapping.
        _remarkGroupToNodesMapping(remarkGroup.ID) = New NodeMapping With {.RemarkGroupId = remarkGroup.ID, .RemarkGroupNode = groupContent.ID, .RemarksNode = remarksContent.ID}

        ' Both publication events of the group go to RemarkGroupChanged.
        AddHandler remarkGroup.PublicationRequired, AddressOf RemarkGroupChanged
        AddHandler remarkGroup.PublicationPerformed, AddressOf RemarkGroupChanged
    End Sub

    ''' <summary>
    ''' A mobile group: its view, and below it its messages, the archive, the removed messages, the
    ''' registration options (domains, codes), the devices and the categories.
    ''' </summary>
    Private Sub AddMobileRemarkGroup(parentNode As TreeNode, remarkGroup As MobileRemarkGroup)
        Dim parentContent As IContent = _contentManager.PeekContent(CType(parentNode.Tag, Guid))
        ' Named MobileRemarkGroup_{id} so NavigateTo can find it by group ID.
        Dim groupContent = _contentManager.RegisterContent("MobileRemarkGroup_" & remarkGroup.ID.ToString, New MobileRemarkGroupView(remarkGroup), parentContent)
        Dim groupNode = CreateNode(groupContent, "MobileRemarkGroup", remarkGroup.Name)
        groupNode.ImageKey = GetRemarkGroupImageKey("MobileRemarkGroup", remarkGroup)
        groupNode.SelectedImageKey = groupNode.ImageKey

        Dim remarksContent = _contentManager.RegisterContent("Remarks", New MobileRemarkList(remarkGroup, RemarkList.ListCategory.All), groupContent)
        groupNode.Nodes.Add(CreateNode(remarksContent, "Remarks", My.Resources.frmMain_Navigation_NodeRemarks))
        groupNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("ArchivedRemarks", New MobileRemarkList(remarkGroup, RemarkList.ListCategory.Archived), groupContent), "ArchivedRemarks", My.Resources.frmMain_Navigation_NodeArchivedRemarks))
        groupNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("RemovedRemarks", New MobileRemarkList(remarkGroup, RemarkList.ListCategory.Removed), groupContent), "RemovedRemarks", My.Resources.frmMain_Navigation_NodeRemovedRemarks))

        Dim registrationContent = _contentManager.RegisterContent("RegistrationOptions", New RegistrationOptionsView, groupContent)
        Dim registrationNode = CreateNode(registrationContent, "RegistrationOptions", My.Resources.frmMain_Navigation_NodeRegistrationOptions)
        registrationNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("DomainRegistrations", New DomainRegistrationList(remarkGroup), registrationContent), "DomainRegistrations", My.Resources.frmMain_Navigation_NodeDomainRegistrations))
        registrationNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("CodeRegistrations", New CodeRegistrationList(remarkGroup), registrationContent), "CodeRegistrations", My.Resources.frmMain_Navigation_NodeCodeRegistrations))
        groupNode.Nodes.Add(registrationNode)

        groupNode.Nodes.Add(CreateNode(_contentManager.RegisterContent("MobileDevices", New MobileDeviceList(remarkGroup), groupContent), "MobileDevices", My.Resources.frmMain_Navigation_NodeMobileDevices))

        ' The categories root list has no category group; AddCategoryGroup finds this node by its
        ' name, MobileCategories.
        Dim categoriesContent = _contentManager.RegisterContent("MobileCategories", New CategoryList(Nothing, remarkGroup), groupContent)
        Dim categoriesNode = CreateNode(categoriesContent, "MobileCategories", My.Resources.frmMain_Navigation_NodeCategories)
        groupNode.Nodes.Add(categoriesNode)

        parentNode.Nodes.Add(groupNode)
        _remarkGroupToNodesMapping(remarkGroup.ID) = New NodeMapping With {.RemarkGroupId = remarkGroup.ID, .RemarkGroupNode = groupContent.ID, .RemarksNode = remarksContent.ID}

        AddHandler remarkGroup.PublicationRequired, AddressOf MobileRemarkGroupChanged
        AddHandler remarkGroup.PublicationPerformed, AddressOf MobileRemarkGroupChanged
    End Sub

    ''' <summary>
    ''' A template folder and its subfolders, each with its own template list.
    ''' </summary>
    Private Sub AddRemarkTemplateFolder(parentNode As TreeNode, folder As RemarkTemplateFolder, parentContent As IContent)
        ' Each folder's content is named by its ID and sits below the parent's content; subfolders
        ' recurse with the new node and content.
        Dim content = _contentManager.RegisterContent(folder.ID.ToString, New RemarkTemplateList(folder, False), parentContent)
        Dim node = CreateNode(content, IMAGE_KEY_FOLDER, folder.Name)
        parentNode.Nodes.Add(node)

        For Each subFolder As RemarkTemplateFolder In folder.TemplateFolders.Values
            AddRemarkTemplateFolder(node, subFolder, content)
        Next
    End Sub

    ''' <summary>
    ''' Tag carries the content ID, which AfterSelect, GetDropTarget and PeekContent read back. Name
    ''' carries the content name that Find searches.
    ''' </summary>
    Private Shared Function CreateNode(content As IContent, imageKey As String, text As String) As TreeNode
        Return New TreeNode With {
            .Tag = content.ID,
            .ImageKey = imageKey,
            .SelectedImageKey = imageKey,
            .Text = text,
            .Name = content.ContentName
        }
    End Function

    Private Shared Function GetRemarkGroupImageKey(prefix As String, remarkGroup As RemarkGroupBase) As String
        ' A pending desktop group gives RemarkGroupUnpublished, otherwise RemarkGroupPublished;
        ' the mobile prefix works the same way.
        Return prefix & If(remarkGroup.PendingPublication, "Unpublished", "Published")
    End Function

    Private Sub UpdateRemarkGroupNode(remarkGroup As RemarkGroupBase, imagePrefix As String)
        Dim mapping As NodeMapping = Nothing
        ' Groups without a mapping or without a node are ignored.
        If Not _remarkGroupToNodesMapping.TryGetValue(remarkGroup.ID, mapping) Then Return
        Dim node = GetNodeById(tvwNavigation.Nodes, mapping.RemarkGroupNode)
        If node Is Nothing Then Return

        ' A deleted group (frmRemarkGroupsDeletion) leaves the tree with its views.
        If Not RemarkGroups.ContainsKey(remarkGroup.ID) AndAlso Not MobileRemarkGroups.ContainsKey(remarkGroup.ID) Then
            _contentManager.UnregisterContent(mapping.RemarkGroupNode)
            _remarkGroupToNodesMapping.Remove(remarkGroup.ID)
            node.Remove()
            Return
        End If

        node.ImageKey = GetRemarkGroupImageKey(imagePrefix, remarkGroup)
        node.SelectedImageKey = node.ImageKey
        ' Siblings are re-sorted only when the name has changed.
        If node.Text <> remarkGroup.Name Then
            node.Text = remarkGroup.Name
            SortChildNodes(node.Parent)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the notice of desktop groups whose changes are not published yet; each name links
    ''' to its group.
    ''' </summary>
    Private Sub RefreshDesktopPendingPublicationsAsync()
        SyncLock PendingPublicationsSyncObject
            ' The list is fetched once and reused on later calls for as long as it is set.
            If _pendingPublications Is Nothing Then
                _pendingPublications = RemarkGroups.GetRemarkGroupsPendingForPublication()
            End If

            ' The old notice is removed first; when there is none, Remove receives Nothing and
            ' changes nothing.
            InformationMessages.Remove(InformationMessages.Where(Function(i) i.Type = InformationMessage.MessageType.PendingPublication).FirstOrDefault)

            ' Only groups with a node are listed, because each name links to its node's content
            ' ID.
            Dim pendingGroups = _pendingPublications.Where(Function(g) _remarkGroupToNodesMapping.ContainsKey(g.ID)).ToList
            If pendingGroups.Any Then
                Dim message = New List(Of Inline)
                ' With groups A and B the notice reads: plural part 1, link A, comma, link B,
                ' plural part 2. The comma after the last link is removed below.
                message.Add(New Run(If(pendingGroups.Count = 1, My.Resources.frmMain_Warning_PendingPublicationSingular_Part1, My.Resources.frmMain_Warning_PendingPublicationPlural_Part1)))
                For Each rg In pendingGroups
                    Dim hyperLink = New Hyperlink With {.NavigateUri = New Uri(LINKTOKEN_REMARKGROUP & _remarkGroupToNodesMapping(rg.ID).RemarkGroupNode.ToString, UriKind.Relative)}
                    hyperLink.Inlines.Add(rg.Name)
                    message.Add(hyperLink)
                    message.Add(New Run(", "))
                Next
                message.Remove(message.Last)
                message.Add(New Run(If(pendingGroups.Count = 1, My.Resources.frmMain_Warning_PendingPublicationSingular_Part2, My.Resources.frmMain_Warning_PendingPublicationPlural_Part2)))

                InformationMessages.Add(New InformationMessage(InformationMessage.MessageType.PendingPublication, My.Resources.Information, message))
            End If

            ' Every desktop node's image is brought up to date while the lock is held.
            For Each rg In RemarkGroups.Values
                EditRemarkGroup(rg)
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Lets each desktop group check whether its reading confirmations are due for a refresh and
    ''' updates the nodes of the groups that were refreshed.
    ''' </summary>
    Private Sub RefreshReadingConfirmationRefreshInfoForDesktopRemarkGroups()
        For Each rg In RemarkGroups.Values
            ' Refresh returning True marks a group whose node needs updating.
            If rg.Refresh Then EditRemarkGroup(rg)
        Next
    End Sub

    Private Sub RefreshReadingConfirmationRefreshInfoForMobileRemarkGroups()
        For Each rg In MobileRemarkGroups.Values
            If rg.Refresh Then EditMobileRemarkGroup(rg)
        Next
    End Sub

#End Region

#Region "Drag and drop"

    ''' <summary>
    ''' The content of the node under the mouse decides whether it takes the clipboard's items.
    ''' </summary>
    Private Sub tvwNavigation_DragOver(sender As Object, e As DragEventArgs) Handles tvwNavigation.DragOver
        Dim target = GetDropTarget(e)
        ' Move and Copy are both allowed here; the menu shown after the drop picks one.
        e.Effect = If(target IsNot Nothing AndAlso target.AcceptsDragAndDropContent(_contentManager.CurrentContent, _clipboard.Context),
                      DragDropEffects.Move Or DragDropEffects.Copy,
                      DragDropEffects.None)
    End Sub

    ''' <summary>
    ''' After a drop the user chooses copy, move or cancel.
    ''' </summary>
    Private Sub tvwNavigation_DragDrop(sender As Object, e As DragEventArgs) Handles tvwNavigation.DragDrop
        _dropTarget = GetDropTarget(e)
        If _dropTarget IsNot Nothing AndAlso _dropTarget.AcceptsDragAndDropContent(_contentManager.CurrentContent, _clipboard.Context) Then
            ' e.X and e.Y are screen coordinates, which is what the menu's Show expects.
            cmsDragAndDrop.Show(New Point(e.X, e.Y))
        Else
            _dropTarget = Nothing
        End If
    End Sub

    Private Function GetDropTarget(e As DragEventArgs) As IContent
        Dim node = tvwNavigation.GetNodeAt(tvwNavigation.PointToClient(New Point(e.X, e.Y)))
        ' Nodes without a content ID tag, or with one the manager does not know, refuse the drop.
        If node Is Nothing OrElse Not TypeOf node.Tag Is Guid OrElse Not _contentManager.ContainsContent(CType(node.Tag, Guid)) Then Return Nothing
        Return _contentManager.PeekContent(CType(node.Tag, Guid))
    End Function

    Private Sub tsiCopy_Click(sender As Object, e As EventArgs) Handles tsiCopy.Click
        PasteDroppedItems(False)
    End Sub

    Private Sub tsiMove_Click(sender As Object, e As EventArgs) Handles tsiMove.Click
        PasteDroppedItems(True)
    End Sub

    Private Sub tsiCancel_Click(sender As Object, e As EventArgs) Handles tsiCancel.Click
        ' Cancel discards both the drop target and the drag highlight.
        _dropTarget = Nothing
        tvwNavigation.ClearDragSelection()
    End Sub

    Private Sub PasteDroppedItems(isCut As Boolean)
        ' The highlight is cleared first. The cut flag is set before PasteItems reads the
        ' clipboard, and the target is cleared afterwards so a later click does nothing.
        tvwNavigation.ClearDragSelection()
        If _dropTarget Is Nothing Then Return
        _clipboard.IsCut = isCut
        _dropTarget.PasteItems()
        _dropTarget = Nothing
    End Sub

#End Region

#Region "Menu"

    Private Sub tsiExit_Click(sender As Object, e As EventArgs) Handles tsiExit.Click
        Close()
    End Sub

    Private Sub tsiBackup_Click(sender As Object, e As EventArgs) Handles tsiBackup.Click
        ' The default file name carries the time of the backup as
        ' year-month-day_hour-minute-second.
        Using dialog As New SaveFileDialog With {
            .Filter = "XML (*.xml)|*.xml",
            .FileName = $"Data_{Date.Now:yyyyMMdd_HHmmss}.xml"
        }
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                DataSource.Current.Backup(New XmlDataSourceBackup(Date.Now, dialog.FileName))
            Catch ex As Exception
                ' Failures are logged with a code and shown to the user.
                Logger.Instance.Log(ex, "B4C1")
                ErrorDialog.ShowError(ex)
            End Try
        End Using
    End Sub

    Private Sub tsiApplicationSpecificSettings_Click(sender As Object, e As EventArgs) Handles tsiApplicationSpecificSettings.Click
        Using dialog As New frmSettings()
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub tsiUserSpecificSettings_Click(sender As Object, e As EventArgs) Handles tsiUserSpecificSettings.Click
        Using dialog As New frmUserspecificSettings()
            dialog.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Another tenant is opened by a new instance of the program.
    ''' </summary>
    Private Sub tsiTenant_Click(sender As Object, e As EventArgs) Handles tsiTenant.Click
        ' Trimming the trailing separator makes GetDirectoryName return the folder above the
        ' tenant: X:\Tenants\A\ gives X:\Tenants, where the other tenants are searched.
        Dim tenantRoot As String = IO.Path.GetDirectoryName(ApplicationSettings.TenantPath.TrimEnd(IO.Path.DirectorySeparatorChar))
        Using dialog As New frmTenantSelection(TenantFinder.Search(tenantRoot))
            If dialog.ShowDialog(Me) = DialogResult.OK AndAlso Not String.IsNullOrEmpty(dialog.SelectedTenantPath) Then
                ' The new path is stored before the restart, which keeps admin mode as it is.
                ApplicationSettings.TenantPath = dialog.SelectedTenantPath
                Execution.Application.Restart(False, ApplicationSettings.IsAdminModeEnabled)
            End If
        End Using
    End Sub

    Private Sub lnkExitAdminMode_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkExitAdminMode.LinkClicked
        ' Restarts with admin mode off.
        Execution.Application.Restart(False, False)
    End Sub

    Private Sub tsiWebsite_Click(sender As Object, e As EventArgs) Handles tsiWebsite.Click
        Try
            ' A failure to open the site is only logged.
            Process.Start("https://www.product-site.example")
        Catch ex As Exception
            Logger.Instance.Log(ex, "9A11")
        End Try
    End Sub

    Private Sub tsiDocumentation_Click(sender As Object, e As EventArgs) Handles tsiDocumentation.Click
        Core.Help.ShowHelp(Core.Help.HelpLinkType.Documentation)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim copyright = CType(Reflection.Assembly.GetExecutingAssembly.GetCustomAttributes(GetType(Reflection.AssemblyCopyrightAttribute), False).FirstOrDefault, Reflection.AssemblyCopyrightAttribute)
        MessageBox.Show(Me,
                        $"{My.Resources.Common_ProductName}{Environment.NewLine}{System.Windows.Forms.Application.ProductVersion}{Environment.NewLine}{copyright?.Copyright}",
                        My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region "Panels"

    ''' <summary>
    ''' The left panel shrinks to its expander strip and back.
    ''' </summary>
    Private Sub btnExpandLeftPanel_Click(sender As Object, e As EventArgs) Handles btnExpandLeftPanel.Click
        ' A stored width means the panel is collapsed, so it is restored and the width reset to
        ' zero. Otherwise the width is kept and the panel shrinks to the expander strip, but never
        ' below Panel1MinSize.
        If _leftPanelWidth > 0 Then
            spcLeftContainer.SplitterDistance = _leftPanelWidth
            _leftPanelWidth = 0
            btnExpandLeftPanel.Image = My.Resources.DoubleArrowLeft
        Else
            _leftPanelWidth = spcLeftContainer.SplitterDistance
            spcLeftContainer.SplitterDistance = Math.Max(spcLeftContainer.Panel1MinSize, tlpPanelExpanderLeft.Width)
            btnExpandLeftPanel.Image = My.Resources.DoubleArrowRight
        End If
    End Sub

    ''' <summary>
    ''' The actions panel shrinks to its expander strip and back.
    ''' </summary>
    Private Sub btnExpandRightPanel_Click(sender As Object, e As EventArgs) Handles btnExpandRightPanel.Click
        If _rightPanelWidth > 0 Then
            ' The distance is the width left of the right panel. With spcMain 1000 wide, a
            ' splitter of 4 and a stored width of 250, the distance becomes 746. Collapsing with
            ' an expander strip of 24 and Panel2MinSize 25 gives 1000 - 4 - 25 = 971.
            spcMain.SplitterDistance = Math.Max(spcMain.Panel1MinSize, spcMain.Width - spcMain.SplitterWidth - _rightPanelWidth)
            _rightPanelWidth = 0
            btnExpandRightPanel.Image = My.Resources.DoubleArrowRight
        Else
            _rightPanelWidth = spcMain.Panel2.Width
            spcMain.SplitterDistance = Math.Max(spcMain.Panel1MinSize, spcMain.Width - spcMain.SplitterWidth - Math.Max(spcMain.Panel2MinSize, tlpPanelExpanderRight.Width))
            btnExpandRightPanel.Image = My.Resources.DoubleArrowLeft
        End If
    End Sub

    ''' <summary>
    ''' A shrunk panel stays shrunk when the window is resized.
    ''' </summary>
    Private Sub spcLeftContainer_SizeChanged(sender As Object, e As EventArgs) Handles spcLeftContainer.SizeChanged
        ' Puts the collapsed width back after a resize has changed the splitter distance.
        If _leftPanelWidth > 0 AndAlso spcLeftContainer.SplitterDistance <> tlpPanelExpanderLeft.Width Then
            spcLeftContainer.SplitterDistance = Math.Max(spcLeftContainer.Panel1MinSize, tlpPanelExpanderLeft.Width)
        End If
    End Sub

    Private Sub spcMain_SizeChanged(sender As Object, e As EventArgs) Handles spcMain.SizeChanged
        ' The distance depends on the container width, so it is recomputed on each resize while
        ' the panel is collapsed.
        If _rightPanelWidth > 0 Then
            spcMain.SplitterDistance = Math.Max(spcMain.Panel1MinSize, spcMain.Width - spcMain.SplitterWidth - Math.Max(spcMain.Panel2MinSize, tlpPanelExpanderRight.Width))
        End If
    End Sub

#End Region

End Class
