' Presents a picker from which the user copies an existing multilingual text into the remark or
' remark template being edited. Selecting a node in the left tree fills the source grid. Selecting
' a single grid row builds the fragment tree, and selecting a fragment that carries a
' MultilingualString fills the language grid with its Default text and its localizations.
' Languages already present on the edited item start checked. Apply gathers the checked rows into
' a new MultilingualString, records the source in RecentlyUsedCache and sets DialogResult OK,
' after which the caller reads MultilingualString and OverwriteExistingTranslations. The tree
' position and grid column layouts are saved in My.Settings.
Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.Collections

Public Class frmTextSelector

#Region "Constants"
    ''' <summary>
    ''' Each key names an image added to TreeNodeImageList in SetupUI. Several of these strings also
    ''' serve as node Names, and the recently used key is that node's Tag, so a changed value must
    ''' stay consistent across all of those uses.
    ''' </summary>
    Private Const ImageKeyRemarkTemplateFolder As String = "RemarkTemplateFolder"
    Private Const ImageKeyRemarkTemplates As String = "RemarkTemplates"
    Private Const ImageKeyRemarkGroups As String = "RemarkGroups"
    Private Const ImageKeyRemarkGroup As String = "RemarkGroup"
    Private Const ImageKeyMobileRemarkGroup As String = "MobileRemarkGroup"
    Private Const ImageKeyRemark As String = "Remark"
    Private Const ImageKeyApplicationSpecificRemark As String = "ApplicationspecificRemark"
    Private Const ImageKeyStatusUpdate As String = "StatusUpdate"
    Private Const ImageKeyEarlyWarning As String = "EarlyWarning"
    Private Const ImageKeyResolveMessage As String = "ResolveMessage"
    Private Const ImageKeyRecentlyUsed As String = "RecentlyUsed"
    Private Const ImageKeyDesktopRemark As String = "DesktopRemark"
    Private Const ImageKeyMobileRemark As String = "MobileRemark"
#End Region

#Region "Private Properties"
    ''' <summary>
    ''' Captured once in the private constructor, so the template tree built in SetupUI shows the
    ''' folder structure as it was when the dialog was created.
    ''' </summary>
    Private ReadOnly _rootTemplateFolder As RemarkTemplateFolder
    ''' <summary>
    ''' Stays Nothing until Apply is clicked, and then holds only the texts of the rows that were
    ''' checked at that moment.
    ''' </summary>
    Private _multilingualString As MultilingualString
    ''' <summary>
    ''' Copied from cbxOverwriteTexts only at Apply time; ticking the box has no effect until then.
    ''' </summary>
    Private _overwriteExistingTranslations As Boolean

    ''' <summary>
    ''' At most one of _currentRemark and _currentRemarkTemplate is set, depending on which public
    ''' constructor was used; SetupUI adds a "current" node for whichever one is not Nothing.
    ''' </summary>
    Private ReadOnly _currentRemark As RemarkBase
    Private ReadOnly _currentRemarkTemplate As RemarkTemplate
    ''' <summary>
    ''' Flags that restrict which fragment kinds are offered. SetupUI and both node builders test
    ''' them with HasFlag.
    ''' </summary>
    Private ReadOnly _allowedTextFragments As TextFragment

    ''' <summary>
    ''' Cultures whose rows start checked in the language grid. The initializer is replaced by the
    ''' list handed to the private constructor.
    ''' </summary>
    Private ReadOnly _preselectedLanguages As New List(Of CultureInfo)
    ''' <summary>
    ''' The fragment kind the caller is editing. The node builders compare it by equality rather
    ''' than with HasFlag to choose the node selected first, so a value that combines several flags
    ''' selects no node.
    ''' </summary>
    Private ReadOnly _currentTextFragment As TextFragment

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Read by the caller after the dialog returns OK; it is Nothing if the dialog was closed
    ''' without Apply.
    ''' </summary>
    Public ReadOnly Property MultilingualString As MultilingualString
        Get
            Return _multilingualString
        End Get
    End Property

    ''' <summary>
    ''' The state of cbxOverwriteTexts as it was when Apply was clicked; it is False if Apply was
    ''' never clicked.
    ''' </summary>
    Public ReadOnly Property OverwriteExistingTranslations As Boolean
        Get
            Return _overwriteExistingTranslations
        End Get
    End Property
#End Region

#Region "Window style"
    ''' <summary>
    ''' Grid column settings are saved on every close, whether the dialog was closed by Apply or
    ''' cancelled.
    ''' </summary>
    Private Sub frmTextSelector_Closing() Handles Me.Closing
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Centres the empty-result label over the split container. For a 600×400 container and a
    ''' 200×20 label it gives (200, 190); CInt rounds half values to the nearest even number.
    ''' </summary>
    Private Sub frmTextSelector_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        lblEmpty.Location = New Point(CInt((spcTextSources.Width - lblEmpty.Width) / 2), CInt((spcTextSources.Height - lblEmpty.Height) / 2))
    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Seeds the preselected languages from the cultures of the remark's message. The private
    ''' constructor runs first, so every ReadOnly field is set before InitializeComponent and
    ''' SetupUI read them.
    ''' </summary>
    Public Sub New(ByVal currentRemark As RemarkBase, ByVal currentTextFragment As TextFragment, Optional ByVal allowedTextFragments As TextFragment = TextFragment.All)
        Me.New(currentRemark.Message.AvailableCultures, currentTextFragment, allowedTextFragments)
        _currentRemark = currentRemark

        InitializeComponent()
        SetupUI()
    End Sub

    ''' <summary>
    ''' The preselected languages come from the template's desktop remark, else from its mobile
    ''' remark, else from an empty list. With an empty list only the Default row starts checked.
    ''' </summary>
    Public Sub New(ByVal currentRemarkTemplate As RemarkTemplate, ByVal currentTextFragment As TextFragment, Optional ByVal allowedTextFragments As TextFragment = TextFragment.All)
        Me.New(If(currentRemarkTemplate.Remark IsNot Nothing,
                    currentRemarkTemplate.Remark.Message.AvailableCultures,
                    If(currentRemarkTemplate.MobileRemark IsNot Nothing,
                        currentRemarkTemplate.MobileRemark.Message.AvailableCultures,
                        New List(Of CultureInfo)
                    )
                ), currentTextFragment, allowedTextFragments)
        _currentRemarkTemplate = currentRemarkTemplate

        InitializeComponent()
        SetupUI()
    End Sub

    ''' <summary>
    ''' Shared initialization that creates no controls, so each public constructor must call
    ''' InitializeComponent and then SetupUI after it.
    ''' </summary>
    Private Sub New(ByVal availableLanguages As List(Of CultureInfo), ByVal currentTextFragment As TextFragment, Optional ByVal allowedTextFragments As TextFragment = TextFragment.All)
        _allowedTextFragments = allowedTextFragments
        _preselectedLanguages = availableLanguages
        _currentTextFragment = currentTextFragment
        _rootTemplateFolder = RemarkTemplates.List.RootTemplateFolder
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Fills the source grid for the chosen tree node. Both grids are cleared and Apply is disabled
    ''' first, so nothing from the previous node can be applied. The navigation path is saved before
    ''' the null check, so a cleared selection is stored as well.
    ''' </summary>
    Private Sub tvwSourceContainers_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwSourceContainers.AfterSelect
        dgvTextSources.ClearRows()
        dgvTextSelection.ClearRows()
        btnApply.Enabled = False

        SaveUserNavigation()

        If tvwSourceContainers.SelectedNode Is Nothing Then
            lblEmpty.Visible = True
            spcTextSources.Panel2Collapsed = True
            Return
        End If

        ' Sets the default column layout for remark rows; the branches below hide or show columns
        ' according to the node type.
        clmTextSourceClientType.Visible = False
        clmTextSourceSource.Visible = False
        clmTextSourceStatus.Visible = True
        clmStartTime.Visible = True
        clmEndTime.Visible = True

        ' The node's Tag decides what is listed: a group, a single remark, a template folder, a
        ' single template or the recently used marker. A Tag matching none of these, such as the
        ' Nothing on the remark groups root, leaves the grid empty and shows lblEmpty.
        If TypeOf tvwSourceContainers.SelectedNode.Tag Is RemarkGroup Then
            Dim currentRemarkGroup As RemarkGroup = DirectCast(tvwSourceContainers.SelectedNode.Tag, RemarkGroup)

            clmRemarkPresentationType.Visible = True
            clmTextSourceTitle.HeaderText = My.Resources.Common_Reason

            For Each currentRemark As Remark In currentRemarkGroup.Remarks.Values
                dgvTextSources.AddRow(currentRemark.Id, CreateRemarkRow(currentRemark))
            Next
        ElseIf TypeOf tvwSourceContainers.SelectedNode.Tag Is MobileRemarkGroup Then
            Dim currentMobileRemarkGroup As MobileRemarkGroup = DirectCast(tvwSourceContainers.SelectedNode.Tag, MobileRemarkGroup)

            clmRemarkPresentationType.Visible = False
            clmTextSourceTitle.HeaderText = My.Resources.Common_Reason

            For Each currentRemark As MobileRemark In currentMobileRemarkGroup.Remarks.Values
                dgvTextSources.AddRow(currentRemark.Id, CreateMobileRemarkRow(currentRemark))
            Next
        ElseIf TypeOf tvwSourceContainers.SelectedNode.Tag Is RemarkTemplateFolder Then
            ' Templates have no status and no time span, so those columns are hidden for folder
            ' listings.
            Dim templateFolder As RemarkTemplateFolder = DirectCast(tvwSourceContainers.SelectedNode.Tag, RemarkTemplateFolder)

            clmRemarkPresentationType.Visible = False
            clmTextSourceTitle.HeaderText = My.Resources.Common_Name

            clmTextSourceStatus.Visible = False
            clmStartTime.Visible = False
            clmEndTime.Visible = False

            ' Only templates stored directly in this folder are listed; its subfolders appear as
            ' separate tree nodes.
            For Each currentTemplate As RemarkTemplate In templateFolder.Templates.Values
                dgvTextSources.AddRow(currentTemplate.ID, CreateRemarkTemplateRow(currentTemplate, Nothing))
            Next
        ElseIf TypeOf tvwSourceContainers.SelectedNode.Tag Is Remark Then
            Dim currentRemark As Remark = DirectCast(tvwSourceContainers.SelectedNode.Tag, Remark)

            clmRemarkPresentationType.Visible = False
            clmTextSourceTitle.HeaderText = My.Resources.Common_Reason

            dgvTextSources.AddRow(currentRemark.Id, CreateRemarkRow(currentRemark))
        ElseIf TypeOf tvwSourceContainers.SelectedNode.Tag Is MobileRemark Then
            Dim currentMobileRemark As MobileRemark = DirectCast(tvwSourceContainers.SelectedNode.Tag, MobileRemark)

            clmRemarkPresentationType.Visible = False
            clmTextSourceTitle.HeaderText = My.Resources.Common_Reason

            dgvTextSources.AddRow(currentMobileRemark.Id, CreateMobileRemarkRow(currentMobileRemark))
        ElseIf TypeOf tvwSourceContainers.SelectedNode.Tag Is RemarkTemplate Then
            Dim remarkTemplate As RemarkTemplate = DirectCast(tvwSourceContainers.SelectedNode.Tag, RemarkTemplate)

            clmRemarkPresentationType.Visible = False
            clmTextSourceTitle.HeaderText = My.Resources.Common_Name

            clmTextSourceStatus.Visible = False
            clmStartTime.Visible = False
            clmEndTime.Visible = False

            dgvTextSources.AddRow(remarkTemplate.ID, CreateRemarkTemplateRow(remarkTemplate, Nothing))
        ElseIf TypeOf tvwSourceContainers.SelectedNode.Tag Is String AndAlso DirectCast(tvwSourceContainers.SelectedNode.Tag, String) = ImageKeyRecentlyUsed Then
            clmRemarkPresentationType.Visible = False
            clmTextSourceClientType.Visible = True
            clmTextSourceSource.Visible = True
            clmTextSourceTitle.HeaderText = My.Resources.Common_Name

            ' Each cache entry pairs a group ID with remark IDs. The ID is looked up among both
            ' desktop and mobile groups. An ID whose group or remark no longer exists is skipped
            ' without notice.
            For Each remarkGroupRemarkTuple In RecentlyUsedCache.RemarksPerRemarkGroup
                If RemarkGroups.List.ContainsKey(remarkGroupRemarkTuple.Key) Then
                    Dim currentGroup As RemarkGroup = RemarkGroups.List(remarkGroupRemarkTuple.Key)
                    For Each RemarkId As Guid In remarkGroupRemarkTuple.Value
                        If currentGroup.Remarks.ContainsKey(RemarkId) Then
                            dgvTextSources.AddRow(RemarkId, CreateRemarkRow(currentGroup.Remarks(RemarkId)))
                        End If
                    Next
                End If

                If MobileRemarkGroups.List.ContainsKey(remarkGroupRemarkTuple.Key) Then
                    Dim currentMobileGroup As MobileRemarkGroup = MobileRemarkGroups.List(remarkGroupRemarkTuple.Key)
                    For Each RemarkId As Guid In remarkGroupRemarkTuple.Value
                        If currentMobileGroup.Remarks.ContainsKey(RemarkId) Then
                            dgvTextSources.AddRow(RemarkId, CreateMobileRemarkRow(currentMobileGroup.Remarks(RemarkId)))
                        End If
                    Next
                End If
            Next

            ' GetRemarkTemplate returns a pair whose Value is Nothing when the ID is not found.
            ' The pair's Key is passed on as the path shown in the Source column.
            For Each TemplateId As Guid In RecentlyUsedCache.RemarkTemplates
                Dim templateQuery As KeyValuePair(Of String, RemarkTemplate) = RemarkTemplates.List.GetRemarkTemplate(TemplateId)
                If templateQuery.Value IsNot Nothing Then
                    dgvTextSources.AddRow(templateQuery.Value.ID, CreateRemarkTemplateRow(templateQuery.Value, templateQuery.Key))
                End If
            Next
        End If

        ' Rows are added in collection order, so the grid's previous sort is applied again
        ' afterwards.
        dgvTextSources.RestoreGridSort()

        ' When no row was added, the fragment panel is collapsed and the empty label is shown.
        lblEmpty.Visible = (dgvTextSources.RowCount = 0)
        spcTextSources.Panel2Collapsed = (dgvTextSources.RowCount = 0)
    End Sub

    ''' <summary>
    ''' Builds the fragment tree for the one selected source row. With no selection, or with several
    ''' rows selected, the lower panel is collapsed and the language grid stays empty.
    ''' </summary>
    Private Sub dgvTextSources_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvTextSources.SelectionChanged
        dgvTextSelection.ClearRows()
        btnApply.Enabled = False

        If dgvTextSources.SelectedRows.Count <> 1 Then
            spcTextSources.Panel2Collapsed = True
            Return
        Else
            spcTextSources.Panel2Collapsed = False
        End If

        ' BeginUpdate stops repainting while the nodes are cleared and rebuilt; the matching
        ' EndUpdate runs at the end of every path past this point.
        tvwFragments.BeginUpdate()
        tvwFragments.Nodes.Clear()

        ' For a plain remark the fragments are added at the top level (isTemplateFragment False).
        ' The node that matches the caller's fragment kind is selected, and selecting it raises
        ' tvwFragments_AfterSelect, which fills the language grid.
        If TypeOf dgvTextSources.SelectedRows(0).Tag Is Remark Then
            Dim currentRemark As Remark = DirectCast(dgvTextSources.SelectedRows(0).Tag, Remark)
            lblSelectionTitle.Text = currentRemark.Reason.Default
            Dim fragmentSet = CreateRemarkNodes(currentRemark, False)
            For Each currentFragmentNode As TreeNode In fragmentSet.Item1
                tvwFragments.Nodes.Add(currentFragmentNode)
            Next
            If fragmentSet.Item2 IsNot Nothing Then
                tvwFragments.SelectedNode = fragmentSet.Item2
                fragmentSet.Item2.Expand()
            End If

        ElseIf TypeOf dgvTextSources.SelectedRows(0).Tag Is MobileRemark Then
            Dim currentMobileRemark As MobileRemark = DirectCast(dgvTextSources.SelectedRows(0).Tag, MobileRemark)
            lblSelectionTitle.Text = currentMobileRemark.Reason.Default
            Dim fragmentSet = CreateMobileRemarkNodes(currentMobileRemark, False)
            For Each currentFragmentNode As TreeNode In fragmentSet.Item1
                tvwFragments.Nodes.Add(currentFragmentNode)
            Next
            If fragmentSet.Item2 IsNot Nothing Then
                tvwFragments.SelectedNode = fragmentSet.Item2
                fragmentSet.Item2.Expand()
            End If

        ElseIf TypeOf dgvTextSources.SelectedRows(0).Tag Is RemarkTemplate Then
            ' A template may hold a desktop remark, a mobile remark or both. Each part contributes
            ' one wrapper node, and each wrapper is expanded so that its fragments are visible.
            Dim currentRemarkTemplate As RemarkTemplate = DirectCast(dgvTextSources.SelectedRows(0).Tag, RemarkTemplate)
            lblSelectionTitle.Text = currentRemarkTemplate.Name

            ' Ensures that the desktop part's preferred node wins when both parts contain the
            ' caller's fragment kind; in that case the mobile part only expands its own node.
            Dim foundSelection As Boolean = False

            If currentRemarkTemplate.Remark IsNot Nothing Then
                Dim fragmentSet = CreateRemarkNodes(currentRemarkTemplate.Remark, True)
                For Each currentFragmentNode As TreeNode In fragmentSet.Item1
                    tvwFragments.Nodes.Add(currentFragmentNode)
                    currentFragmentNode.Expand()
                Next
                If fragmentSet.Item2 IsNot Nothing Then
                    If Not foundSelection Then tvwFragments.SelectedNode = fragmentSet.Item2
                    ' A leaf fragment such as the reason has no children, so its wrapper parent is
                    ' expanded instead. A group node such as status updates is expanded itself.
                    If fragmentSet.Item2.Nodes.Count = 0 Then
                        fragmentSet.Item2.Parent.Expand()
                    Else
                        fragmentSet.Item2.Expand()
                    End If
                    foundSelection = True
                End If
            End If

            If currentRemarkTemplate.MobileRemark IsNot Nothing Then
                Dim fragmentSet = CreateMobileRemarkNodes(currentRemarkTemplate.MobileRemark, True)
                For Each currentFragmentNode As TreeNode In fragmentSet.Item1
                    tvwFragments.Nodes.Add(currentFragmentNode)
                    currentFragmentNode.Expand()
                Next
                If fragmentSet.Item2 IsNot Nothing Then
                    If Not foundSelection Then tvwFragments.SelectedNode = fragmentSet.Item2
                    If fragmentSet.Item2.Nodes.Count = 0 Then
                        fragmentSet.Item2.Parent.Expand()
                    Else
                        fragmentSet.Item2.Expand()
                    End If
                    foundSelection = True
                End If
            End If
        End If

        ' For example, a remark that offers only early warnings yields one top-level node, which
        ' is fully expanded so its entries are visible at once. Templates are left out here
        ' because their wrappers were already expanded above.
        If tvwFragments.Nodes.Count = 1 AndAlso Not TypeOf dgvTextSources.SelectedRows(0).Tag Is RemarkTemplate Then
            tvwFragments.ExpandAll()
        End If

        tvwFragments.EndUpdate()
    End Sub

    ''' <summary>
    ''' Only nodes whose Tag is a MultilingualString carry text. Group and wrapper nodes have a Tag
    ''' of Nothing, so they leave the grid empty and Apply disabled.
    ''' </summary>
    Private Sub tvwFragments_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwFragments.AfterSelect
        dgvTextSelection.ClearRows()
        btnApply.Enabled = False

        If tvwFragments.SelectedNode IsNot Nothing Then
            Dim selectedString As MultilingualString = TryCast(tvwFragments.SelectedNode.Tag, MultilingualString)
            If selectedString IsNot Nothing Then
                btnApply.Enabled = True
                ' The Default row is always checked. It is tagged with the raw default string,
                ' which btnApply_Click uses to tell it apart from localization rows. Each row gets
                ' a fresh GUID as its key because it has no ID of its own.
                Dim currentRow As DataGridViewRow = CreateMultilingualStringEntryRow("Default", selectedString.Default)
                currentRow.Cells(clmTextApply.Index).Value = True
                dgvTextSelection.AddRow(Guid.NewGuid(), currentRow)

                For Each keyValuePair As KeyValuePair(Of CultureInfo, LocalizedString) In selectedString.Localizations
                    currentRow = CreateMultilingualStringEntryRow(keyValuePair.Value)
                    ' A localization starts checked only if its culture is among the preselected
                    ' languages. For example, with German and French preselected and localizations
                    ' in German, English and French, only the English row starts unchecked.
                    currentRow.Cells(clmTextApply.Index).Value = _preselectedLanguages.Any(Function(culture As CultureInfo) culture.Equals(keyValuePair.Key))
                    dgvTextSelection.AddRow(Guid.NewGuid(), currentRow)
                Next

                dgvTextSelection.RestoreGridSort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A checkbox edit stays pending until it is committed. Committing on the click raises
    ''' CellValueChanged at once, so the Apply button follows each tick.
    ''' </summary>
    Private Sub dgvTextSelection_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvTextSelection.CellContentClick
        dgvTextSelection.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    ''' <summary>
    ''' Apply stays enabled while at least one row is checked. Boolean.Parse reads the text of a
    ''' Boolean cell value ("True" or "False"). Unticking the last checked row leaves no match and
    ''' disables Apply.
    ''' </summary>
    Private Sub dgvTextSelection_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvTextSelection.CellValueChanged
        For Each selectedRow As DataGridViewRow In dgvTextSelection.Rows
            Dim applyText As Object = selectedRow.Cells(clmTextApply.Index).Value
            If applyText IsNot Nothing AndAlso Boolean.Parse(applyText.ToString()) Then
                btnApply.Enabled = True
                Return
            End If
        Next
        btnApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds the result from the checked rows and records the source row in the recently used
    ''' cache. It then sets DialogResult OK, which closes a modal dialog and so triggers the
    ''' column-settings save in the Closing handler.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        _overwriteExistingTranslations = cbxOverwriteTexts.Checked
        ' A fresh MultilingualString is created on every click. The source row is read from the
        ' current grid selection, which must hold a row because Apply is only enabled once a
        ' fragment of that row has been selected.
        _multilingualString = New MultilingualString()
        'add selected row to recently used
        If TypeOf dgvTextSources.SelectedRows(0).Tag Is Remark Then
            RecentlyUsedCache.Add(DirectCast(dgvTextSources.SelectedRows(0).Tag, Remark))
        ElseIf TypeOf dgvTextSources.SelectedRows(0).Tag Is MobileRemark Then
            RecentlyUsedCache.Add(DirectCast(dgvTextSources.SelectedRows(0).Tag, MobileRemark))
        ElseIf TypeOf dgvTextSources.SelectedRows(0).Tag Is RemarkTemplate Then
            RecentlyUsedCache.Add(DirectCast(dgvTextSources.SelectedRows(0).Tag, RemarkTemplate))
        End If

        ' Each checked localization row adds a Clone of its LocalizedString rather than the
        ' source's own instance. The row whose Tag is a String becomes Default. Unchecked rows are
        ' skipped, so an unchecked Default leaves Default as the new MultilingualString created
        ' it.
        For Each selectedRow As DataGridViewRow In dgvTextSelection.Rows
            Dim applyText As Object = selectedRow.Cells(clmTextApply.Index).Value
            If applyText IsNot Nothing AndAlso Boolean.Parse(applyText.ToString()) Then
                If TypeOf selectedRow.Tag Is LocalizedString Then
                    _multilingualString.Localizations.Add(DirectCast(DirectCast(selectedRow.Tag, LocalizedString).Clone(), LocalizedString))
                ElseIf TypeOf selectedRow.Tag Is String Then
                    _multilingualString.Default = DirectCast(selectedRow.Tag, String)
                End If
            End If
        Next

        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Leading and trailing spaces are trimmed from the search text before Search runs.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles sbxSearch.Executed
        Search(sbxSearch.Text.Trim())
    End Sub

    ''' <summary>
    ''' Setting each cell's value raises CellValueChanged, which re-evaluates the Apply button; the
    ''' same holds for Deselect All below.
    ''' </summary>
    Private Sub lnkSelectAll_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkSelectAll.LinkClicked
        For Each selectedRow As DataGridViewRow In dgvTextSelection.Rows
            selectedRow.Cells(clmTextApply.Index).Value = True
        Next
    End Sub

    Private Sub lnkDeselectAll_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkDeselectAll.LinkClicked
        For Each selectedRow As DataGridViewRow In dgvTextSelection.Rows
            selectedRow.Cells(clmTextApply.Index).Value = False
        Next
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Runs once from each public constructor, after InitializeComponent. It registers the node
    ''' images and builds the source tree in a fixed order: current template, current remark,
    ''' recently used, remark groups, template folders. It then restores the saved navigation and
    ''' column layouts.
    ''' </summary>
    Private Sub SetupUI()
        If Not Helper.IsHighDPIMode() Then
            tvwSourceContainers.ItemHeight = 18
        End If

        Icon = NativeMethods.IconFromBitmap(My.Resources.Paste)

        ' An image cell with no value would otherwise draw the grid's placeholder image. Template
        ' rows never set a status, so they stay blank in this column.
        dgvTextSources.Columns(clmTextSourceStatus.Index).DefaultCellStyle.NullValue = Nothing
        clmTextSourceTitle.HeaderText = My.Resources.Common_Reason

        spcTextSources.Panel2Collapsed = True
        lblEmpty.Visible = False

        ' Each image is registered under its constant key so that nodes can refer to it through
        ' ImageKey and SelectedImageKey.
        TreeNodeImageList.Images.Add(ImageKeyRemarkTemplateFolder, My.Resources.FolderBlank)
        TreeNodeImageList.Images.Add(ImageKeyRemarkTemplates, My.Resources.RemarkTemplatesSmall)
        TreeNodeImageList.Images.Add(ImageKeyRemarkGroups, My.Resources.RemarkGroups)
        TreeNodeImageList.Images.Add(ImageKeyRemarkGroup, My.Resources.RemarkGroup)
        TreeNodeImageList.Images.Add(ImageKeyMobileRemarkGroup, My.Resources.MobileRemarkGroup)
        TreeNodeImageList.Images.Add(ImageKeyRemark, My.Resources.RemarkTypeGeneralSmall)
        TreeNodeImageList.Images.Add(ImageKeyApplicationSpecificRemark, My.Resources.RemarkTypeApplicationSpecificSmall)
        TreeNodeImageList.Images.Add(ImageKeyStatusUpdate, My.Resources.RemarkTypeUpdateSmall)
        TreeNodeImageList.Images.Add(ImageKeyEarlyWarning, My.Resources.RemarkTypeWarningSmall)
        TreeNodeImageList.Images.Add(ImageKeyResolveMessage, My.Resources.RemarkTypeResolveMessageSmall)
        TreeNodeImageList.Images.Add(ImageKeyRecentlyUsed, My.Resources.Clock)
        TreeNodeImageList.Images.Add(ImageKeyMobileRemark, My.Resources.MobileRemarkSmall)
        TreeNodeImageList.Images.Add(ImageKeyDesktopRemark, My.Resources.DesktopRemarkSmall)

        tvwSourceContainers.BeginUpdate()

        ' The current template node is added whatever fragments the template actually contains.
        If _currentRemarkTemplate IsNot Nothing Then
            tvwSourceContainers.Nodes.Add(CreateCurrentRemarkTemplateNode(_currentRemarkTemplate))
        End If

        ' The current remark is offered only if at least one allowed fragment kind has text. For
        ' warnings and status updates this means at least one entry with a non-empty message.
        ' Selecting the remark therefore always leads to at least one fragment node in
        ' CreateRemarkNodes.
        If _currentRemark IsNot Nothing Then
            If TypeOf _currentRemark Is Remark Then
                Dim currentRemark As Remark = DirectCast(_currentRemark, Remark)
                If ((_allowedTextFragments.HasFlag(TextFragment.RemarkReason) AndAlso Not currentRemark.Reason.IsEmpty) OrElse
                        (_allowedTextFragments.HasFlag(TextFragment.RemarkMessage) AndAlso Not currentRemark.Message.IsEmpty)) OrElse
                        (_allowedTextFragments.HasFlag(TextFragment.EarlyWarningMessage) AndAlso currentRemark.Warnings.Any(Function(currentWarning As KeyValuePair(Of Guid, Warning)) Not currentWarning.Value.Message.IsEmpty)) OrElse
                        (_allowedTextFragments.HasFlag(TextFragment.StatusUpdateMessage) AndAlso currentRemark.StatusUpdates.Any(Function(currentStatusUpdate As KeyValuePair(Of Guid, StatusUpdate)) Not currentStatusUpdate.Value.Message.IsEmpty)) OrElse
                        (_allowedTextFragments.HasFlag(TextFragment.ResolveMessageMessage) AndAlso currentRemark.ResolveMessage IsNot Nothing AndAlso currentRemark.ResolveMessage.Content IsNot Nothing AndAlso Not currentRemark.ResolveMessage.Content.IsEmpty) Then
                    tvwSourceContainers.Nodes.Add(CreateCurrentRemarkNode(currentRemark))
                End If
            ElseIf TypeOf _currentRemark Is MobileRemark Then
                ' Mobile remarks have no early warnings, so that check does not appear in this
                ' condition.
                Dim currentRemark As MobileRemark = DirectCast(_currentRemark, MobileRemark)
                If ((_allowedTextFragments.HasFlag(TextFragment.RemarkReason) AndAlso Not currentRemark.Reason.IsEmpty) OrElse
                        (_allowedTextFragments.HasFlag(TextFragment.RemarkMessage) AndAlso Not currentRemark.Message.IsEmpty)) OrElse
                        (_allowedTextFragments.HasFlag(TextFragment.StatusUpdateMessage) AndAlso currentRemark.StatusUpdates.Any(Function(currentStatusUpdate As KeyValuePair(Of Guid, MobileStatusUpdate)) Not currentStatusUpdate.Value.Message.IsEmpty)) OrElse
                        (_allowedTextFragments.HasFlag(TextFragment.ResolveMessageMessage) AndAlso currentRemark.ResolveMessage IsNot Nothing AndAlso currentRemark.ResolveMessage.Content IsNot Nothing AndAlso Not currentRemark.ResolveMessage.Content.IsEmpty) Then
                    tvwSourceContainers.Nodes.Add(CreateCurrentRemarkNode(currentRemark))
                End If
            End If
        End If

        ' The recently used node appears only when the cache holds something.
        If Not RecentlyUsedCache.IsEmpty() Then
            tvwSourceContainers.Nodes.Add(CreateRecentlyUsedNode())
        End If

        Dim currentRemarkGroupsNode As TreeNode = CreateRemarkGroupsNode()
        tvwSourceContainers.Nodes.Add(currentRemarkGroupsNode)

        Dim currentRemarkTemplateFolderNode As TreeNode = CreateRemarkTemplateFolderNode(_rootTemplateFolder, Nothing)
        tvwSourceContainers.Nodes.Add(currentRemarkTemplateFolderNode)

        tvwSourceContainers.EndUpdate()
        ' The saved navigation path is applied only after every node exists and EndUpdate has run.
        tvwSourceContainers.RestoreNavigation(My.Settings.TextSelectorSourceContainerNavigationPath)

        ' Saved column settings are applied in their stored Order.
        dgvTextSources.RestoreColumnSettings(My.Settings.TextSelectorSourcesColumnSettings.OrderBy(Function(c As ColumnSettings) c.Order))
        dgvTextSelection.RestoreColumnSettings(My.Settings.TextSelectorLanguageColumnSettings.OrderBy(Function(c As ColumnSettings) c.Order))

        ' The groups root and the template root are expanded after the navigation has been
        ' restored.
        currentRemarkGroupsNode.Expand()
        currentRemarkTemplateFolderNode.Expand()
    End Sub

    ''' <summary>
    ''' The Tag is the key string itself, which tvwSourceContainers_AfterSelect compares to
    ''' recognise this node.
    ''' </summary>
    Private Function CreateRecentlyUsedNode() As TreeNode
        Dim remarkGroupNode As New TreeNode()
        remarkGroupNode.Tag = ImageKeyRecentlyUsed
        remarkGroupNode.ImageKey = ImageKeyRecentlyUsed
        remarkGroupNode.SelectedImageKey = remarkGroupNode.ImageKey
        remarkGroupNode.Text = My.Resources.frmApplyText_RecentlyUsed
        remarkGroupNode.Name = ImageKeyRecentlyUsed

        Return remarkGroupNode
    End Function

    ''' <summary>
    ''' Tagged with the template itself, so selecting this node lists the template as a single row.
    ''' </summary>
    Private Function CreateCurrentRemarkTemplateNode(ByVal remarkTemplate As RemarkTemplate) As TreeNode
        Dim remarkNode As New TreeNode()
        remarkNode.Tag = remarkTemplate
        remarkNode.ImageKey = ImageKeyRemarkTemplates
        remarkNode.SelectedImageKey = remarkNode.ImageKey
        remarkNode.Text = My.Resources.frmApplyText_CurrentTemplate
        remarkNode.Name = "CurrentRemarkTemplate"

        Return remarkNode
    End Function

    ''' <summary>
    ''' Tagged with the remark itself, so selecting this node lists that one remark. Both overloads
    ''' use the general remark image and the Name "CurrentRemark".
    ''' </summary>
    Private Function CreateCurrentRemarkNode(ByVal remark As Remark) As TreeNode
        Dim remarkNode As New TreeNode()
        remarkNode.Tag = remark
        remarkNode.ImageKey = ImageKeyRemark
        remarkNode.SelectedImageKey = remarkNode.ImageKey
        remarkNode.Text = My.Resources.frmApplyText_CurrentMessage
        remarkNode.Name = "CurrentRemark"

        Return remarkNode
    End Function

    ''' <summary>
    ''' Mobile overload of the node above. It keeps the desktop remark image, which differs from the
    ''' mobile image used for mobile groups.
    ''' </summary>
    Private Function CreateCurrentRemarkNode(ByVal mobileRemark As MobileRemark) As TreeNode
        Dim remarkNode As New TreeNode()
        remarkNode.Tag = mobileRemark
        remarkNode.ImageKey = ImageKeyRemark
        remarkNode.SelectedImageKey = remarkNode.ImageKey
        remarkNode.Text = My.Resources.frmApplyText_CurrentMessage
        remarkNode.Name = "CurrentRemark"

        Return remarkNode
    End Function

    ''' <summary>
    ''' Builds the folder subtree recursively. Subfolders are visited in name order and attach
    ''' themselves to their parent. The root call (parentNode Nothing) gets the templates image and
    ''' caption and is returned unattached for the caller to add. For example, a root with
    ''' subfolders B and A yields the root, then A, then B.
    ''' </summary>
    Private Function CreateRemarkTemplateFolderNode(ByVal templateFolder As RemarkTemplateFolder, ByVal parentNode As TreeNode) As TreeNode
        Dim currentNode As New TreeNode()
        currentNode.Tag = templateFolder
        currentNode.ImageKey = If(parentNode Is Nothing, ImageKeyRemarkTemplates, ImageKeyRemarkTemplateFolder)
        currentNode.SelectedImageKey = currentNode.ImageKey
        currentNode.Text = If(parentNode Is Nothing, My.Resources.frmMain_Navigation_NodeTemplates, templateFolder.Name)
        currentNode.Name = templateFolder.ID.ToString()

        For Each subfolder As RemarkTemplateFolder In templateFolder.TemplateFolders.SortedValues("Name", SortDirection.ASC)
            CreateRemarkTemplateFolderNode(subfolder, currentNode)
        Next

        If parentNode IsNot Nothing Then
            parentNode.Nodes.Add(currentNode)
        End If

        Return currentNode
    End Function

    ''' <summary>
    ''' The root has a Tag of Nothing, so selecting it lists nothing. Desktop groups come first and
    ''' mobile groups after them, each sorted by name on its own. Node Names are group IDs, so two
    ''' groups with the same name still get distinct keys.
    ''' </summary>
    Private Function CreateRemarkGroupsNode() As TreeNode
        Dim remarkGroupsNode As New TreeNode()
        remarkGroupsNode.Tag = Nothing
        remarkGroupsNode.ImageKey = ImageKeyRemarkGroups
        remarkGroupsNode.SelectedImageKey = remarkGroupsNode.ImageKey
        remarkGroupsNode.Text = My.Resources.frmMain_Navigation_NodeRemarkGroups
        remarkGroupsNode.Name = ImageKeyRemarkGroups

        For Each remarkGroup As RemarkGroup In RemarkGroups.List.SortedValues("Name", SortDirection.ASC)
            Dim remarkGroupNode As New TreeNode()
            remarkGroupNode.Tag = remarkGroup
            remarkGroupNode.ImageKey = ImageKeyRemarkGroup
            remarkGroupNode.SelectedImageKey = remarkGroupNode.ImageKey
            remarkGroupNode.Text = remarkGroup.Name
            remarkGroupNode.Name = remarkGroup.ID.ToString()
            remarkGroupsNode.Nodes.Add(remarkGroupNode)
        Next

        For Each mobileRemarkGroup As MobileRemarkGroup In MobileRemarkGroups.List.SortedValues("Name", SortDirection.ASC)
            Dim mobileRemarkGroupNode As New TreeNode()
            mobileRemarkGroupNode.Tag = mobileRemarkGroup
            mobileRemarkGroupNode.ImageKey = ImageKeyMobileRemarkGroup
            mobileRemarkGroupNode.SelectedImageKey = mobileRemarkGroupNode.ImageKey
            mobileRemarkGroupNode.Text = mobileRemarkGroup.Name
            mobileRemarkGroupNode.Name = mobileRemarkGroup.ID.ToString()
            remarkGroupsNode.Nodes.Add(mobileRemarkGroupNode)
        Next

        Return remarkGroupsNode
    End Function

    ''' <summary>
    ''' Returns the top-level fragment nodes together with the node to preselect, or Nothing. For a
    ''' template, every fragment goes under one desktop wrapper node, which is returned only if it
    ''' received at least one child; otherwise the fragments sit at the top level. Each fragment
    ''' needs its flag set in _allowedTextFragments and content that is present.
    ''' </summary>
    Private Function CreateRemarkNodes(ByVal remark As Remark, ByVal isTemplateFragment As Boolean) As Tuple(Of List(Of TreeNode), TreeNode)
        Dim result As New List(Of TreeNode)
        Dim selectedNode As TreeNode = Nothing
        Dim desktopRemarkNode As TreeNode = Nothing
        If isTemplateFragment Then
            desktopRemarkNode = New TreeNode()
            desktopRemarkNode.Tag = Nothing
            desktopRemarkNode.ImageKey = ImageKeyDesktopRemark
            desktopRemarkNode.SelectedImageKey = desktopRemarkNode.ImageKey
            desktopRemarkNode.Text = My.Resources.frmApplyText_DesktopRemark
            desktopRemarkNode.Name = "Remarks"
        End If

        If _allowedTextFragments.HasFlag(TextFragment.RemarkReason) AndAlso Not remark.Reason.IsEmpty Then
            Dim reasonNode As New TreeNode()
            reasonNode.Tag = remark.Reason
            ' A remark restricted to any applications or application groups gets the
            ' application-specific image on its reason and message nodes.
            reasonNode.ImageKey = If(remark.Applications.Any OrElse remark.ApplicationGroups.Any, ImageKeyApplicationSpecificRemark, ImageKeyRemark)
            reasonNode.SelectedImageKey = reasonNode.ImageKey
            reasonNode.Text = My.Resources.frmApplyText_Reason
            reasonNode.Name = "RemarkReason"
            If desktopRemarkNode IsNot Nothing Then
                desktopRemarkNode.Nodes.Add(reasonNode)
            Else
                result.Add(reasonNode)
            End If

            If _currentTextFragment = TextFragment.RemarkReason Then
                selectedNode = reasonNode
            End If
        End If

        If _allowedTextFragments.HasFlag(TextFragment.RemarkMessage) AndAlso Not remark.Message.IsEmpty Then
            Dim messageNode As New TreeNode()
            messageNode.Tag = remark.Message
            messageNode.ImageKey = If(remark.Applications.Any OrElse remark.ApplicationGroups.Any, ImageKeyApplicationSpecificRemark, ImageKeyRemark)
            messageNode.SelectedImageKey = messageNode.ImageKey
            messageNode.Text = My.Resources.frmApplyText_Message
            messageNode.Name = "RemarkMessage"
            If desktopRemarkNode IsNot Nothing Then
                desktopRemarkNode.Nodes.Add(messageNode)
            Else
                result.Add(messageNode)
            End If

            If _currentTextFragment = TextFragment.RemarkMessage Then
                selectedNode = messageNode
            End If
        End If

        ' The group node's Tag is Nothing, so preselecting it shows no text until a single warning
        ' is chosen beneath it.
        If _allowedTextFragments.HasFlag(TextFragment.EarlyWarningMessage) AndAlso remark.Warnings.Any Then
            Dim warningsNode As New TreeNode()
            warningsNode.Tag = Nothing
            warningsNode.ImageKey = ImageKeyEarlyWarning
            warningsNode.SelectedImageKey = warningsNode.ImageKey
            warningsNode.Text = My.Resources.frmApplyText_EarlyWarnings
            warningsNode.Name = "EarlyWarnings"
            If _currentTextFragment = TextFragment.EarlyWarningMessage Then
                selectedNode = warningsNode
            End If

            For Each warning As Warning In remark.Warnings.Values
                Dim name As String = String.Empty
                ' A date-based warning is captioned with its date and time. An offset warning is
                ' captioned with the minutes-before resource text, filled in with the offset
                ' value.
                If warning.Time.Type = WarningTime.TimeType.Date Then
                    name = DirectCast(warning.Time, WarningTimeDate).Value.GetDateAndTimeString(True, "d")
                Else
                    name = String.Format(My.Resources.frmRemark_EditRemarkRow_MinutesBefore, DirectCast(warning.Time, WarningTimeOffset).Value)
                End If

                Dim warningNode As New TreeNode()
                warningNode.Tag = warning.Message
                warningNode.ImageKey = ImageKeyEarlyWarning
                warningNode.SelectedImageKey = warningNode.ImageKey
                warningNode.Text = name
                warningNode.Name = warning.ID.ToString()
                warningsNode.Nodes.Add(warningNode)
            Next

            If desktopRemarkNode IsNot Nothing Then
                desktopRemarkNode.Nodes.Add(warningsNode)
            Else
                result.Add(warningsNode)
            End If
        End If

        If _allowedTextFragments.HasFlag(TextFragment.StatusUpdateMessage) AndAlso remark.StatusUpdates.Any Then
            Dim statusUpdatesNode As New TreeNode()
            statusUpdatesNode.Tag = Nothing
            statusUpdatesNode.ImageKey = ImageKeyStatusUpdate
            statusUpdatesNode.SelectedImageKey = statusUpdatesNode.ImageKey
            statusUpdatesNode.Text = My.Resources.frmApplyText_StatusUpdates
            statusUpdatesNode.Name = "StatusUpdates"
            If _currentTextFragment = TextFragment.StatusUpdateMessage Then
                selectedNode = statusUpdatesNode
            End If

            For Each statusUpdate As StatusUpdate In remark.StatusUpdates.Values
                Dim name As String = String.Empty
                If statusUpdate.Time.Type = StatusUpdateTime.TimeType.Date Then
                    name = DirectCast(statusUpdate.Time, StatusUpdateTimeDate).Value.GetDateAndTimeString(True, "d")
                Else
                    name = String.Format(My.Resources.frmRemark_EditRemarkRow_MinutesAfter, DirectCast(statusUpdate.Time, StatusUpdateTimeOffset).Value)
                End If

                Dim statusUpdateNode As New TreeNode()
                statusUpdateNode.Tag = statusUpdate.Message
                statusUpdateNode.ImageKey = ImageKeyStatusUpdate
                statusUpdateNode.SelectedImageKey = statusUpdateNode.ImageKey
                statusUpdateNode.Text = name
                statusUpdateNode.Name = statusUpdate.ID.ToString()
                statusUpdatesNode.Nodes.Add(statusUpdateNode)
            Next

            If desktopRemarkNode IsNot Nothing Then
                desktopRemarkNode.Nodes.Add(statusUpdatesNode)
            Else
                result.Add(statusUpdatesNode)
            End If
        End If

        ' The resolve message is offered only when the message exists, its content exists and that
        ' content is not empty.
        If _allowedTextFragments.HasFlag(TextFragment.ResolveMessageMessage) AndAlso remark.ResolveMessage IsNot Nothing AndAlso remark.ResolveMessage.Content IsNot Nothing AndAlso Not remark.ResolveMessage.Content.IsEmpty Then
            Dim resolveMessageNode As New TreeNode()
            resolveMessageNode.Tag = remark.ResolveMessage.Content
            resolveMessageNode.ImageKey = ImageKeyResolveMessage
            resolveMessageNode.SelectedImageKey = resolveMessageNode.ImageKey
            resolveMessageNode.Text = My.Resources.frmApplyText_ResolveMessage
            resolveMessageNode.Name = ImageKeyResolveMessage
            If desktopRemarkNode IsNot Nothing Then
                desktopRemarkNode.Nodes.Add(resolveMessageNode)
            Else
                result.Add(resolveMessageNode)
            End If

            If _currentTextFragment = TextFragment.ResolveMessageMessage Then
                selectedNode = resolveMessageNode
            End If
        End If

        ' The wrapper is returned only when at least one fragment was placed in it, so a template
        ' part with no allowed text adds no node.
        If desktopRemarkNode IsNot Nothing AndAlso desktopRemarkNode.Nodes.Count >= 1 Then
            result.Add(desktopRemarkNode)
        End If

        Return New Tuple(Of List(Of TreeNode), TreeNode)(result, selectedNode)
    End Function

    ''' <summary>
    ''' Works like CreateRemarkNodes but for mobile remarks, which have no early warnings. The
    ''' reason and message nodes always use the plain remark image. Status updates are captioned by
    ''' their creation date rather than by a time rule.
    ''' </summary>
    Private Function CreateMobileRemarkNodes(ByVal remark As MobileRemark, ByVal isTemplateFragment As Boolean) As Tuple(Of List(Of TreeNode), TreeNode)
        Dim result As New List(Of TreeNode)
        Dim selectedNode As TreeNode = Nothing
        Dim mobileRemarkNode As TreeNode = Nothing
        If isTemplateFragment Then
            mobileRemarkNode = New TreeNode()
            mobileRemarkNode.Tag = Nothing
            mobileRemarkNode.ImageKey = ImageKeyMobileRemark
            mobileRemarkNode.SelectedImageKey = mobileRemarkNode.ImageKey
            mobileRemarkNode.Text = My.Resources.frmApplyText_MobileRemark
            mobileRemarkNode.Name = "Remarks"
        End If

        If _allowedTextFragments.HasFlag(TextFragment.RemarkReason) AndAlso Not remark.Reason.IsEmpty Then
            Dim reasonNode As New TreeNode()
            reasonNode.Tag = remark.Reason
            reasonNode.ImageKey = ImageKeyRemark
            reasonNode.SelectedImageKey = reasonNode.ImageKey
            reasonNode.Text = My.Resources.frmApplyText_Reason
            reasonNode.Name = "RemarkReason"
            If mobileRemarkNode IsNot Nothing Then
                mobileRemarkNode.Nodes.Add(reasonNode)
            Else
                result.Add(reasonNode)
            End If

            If _currentTextFragment = TextFragment.RemarkReason Then
                selectedNode = reasonNode
            End If
        End If

        If _allowedTextFragments.HasFlag(TextFragment.RemarkMessage) AndAlso Not remark.Message.IsEmpty Then
            Dim messageNode As New TreeNode()
            messageNode.Tag = remark.Message
            messageNode.ImageKey = ImageKeyRemark
            messageNode.SelectedImageKey = messageNode.ImageKey
            messageNode.Text = My.Resources.frmApplyText_Message
            messageNode.Name = "RemarkMessage"
            If mobileRemarkNode IsNot Nothing Then
                mobileRemarkNode.Nodes.Add(messageNode)
            Else
                result.Add(messageNode)
            End If

            If _currentTextFragment = TextFragment.RemarkMessage Then
                selectedNode = messageNode
            End If
        End If

        If _allowedTextFragments.HasFlag(TextFragment.StatusUpdateMessage) AndAlso remark.StatusUpdates.Any Then
            Dim statusUpdatesNode As New TreeNode()
            statusUpdatesNode.Tag = Nothing
            statusUpdatesNode.ImageKey = ImageKeyStatusUpdate
            statusUpdatesNode.SelectedImageKey = statusUpdatesNode.ImageKey
            statusUpdatesNode.Text = My.Resources.frmApplyText_StatusUpdates
            statusUpdatesNode.Name = "StatusUpdates"
            If _currentTextFragment = TextFragment.StatusUpdateMessage Then
                selectedNode = statusUpdatesNode
            End If

            For Each statusUpdate As MobileStatusUpdate In remark.StatusUpdates.Values
                Dim statusUpdateNode As New TreeNode()
                statusUpdateNode.Tag = statusUpdate.Message
                statusUpdateNode.ImageKey = ImageKeyStatusUpdate
                statusUpdateNode.SelectedImageKey = statusUpdateNode.ImageKey
                statusUpdateNode.Text = statusUpdate.CreationDate.GetDateAndTimeString(True, "d")
                statusUpdateNode.Name = statusUpdate.ID.ToString()
                statusUpdatesNode.Nodes.Add(statusUpdateNode)
            Next

            If mobileRemarkNode IsNot Nothing Then
                mobileRemarkNode.Nodes.Add(statusUpdatesNode)
            Else
                result.Add(statusUpdatesNode)
            End If
        End If

        If _allowedTextFragments.HasFlag(TextFragment.ResolveMessageMessage) AndAlso remark.ResolveMessage IsNot Nothing AndAlso remark.ResolveMessage.Content IsNot Nothing AndAlso Not remark.ResolveMessage.Content.IsEmpty Then
            Dim resolveMessageNode As New TreeNode()
            resolveMessageNode.Tag = remark.ResolveMessage.Content
            resolveMessageNode.ImageKey = ImageKeyResolveMessage
            resolveMessageNode.SelectedImageKey = resolveMessageNode.ImageKey
            resolveMessageNode.Text = My.Resources.frmApplyText_ResolveMessage
            resolveMessageNode.Name = ImageKeyResolveMessage
            If mobileRemarkNode IsNot Nothing Then
                mobileRemarkNode.Nodes.Add(resolveMessageNode)
            Else
                result.Add(resolveMessageNode)
            End If

            If _currentTextFragment = TextFragment.ResolveMessageMessage Then
                selectedNode = resolveMessageNode
            End If
        End If

        If mobileRemarkNode IsNot Nothing AndAlso mobileRemarkNode.Nodes.Count >= 1 Then
            result.Add(mobileRemarkNode)
        End If

        Return New Tuple(Of List(Of TreeNode), TreeNode)(result, selectedNode)
    End Function

    ''' <summary>
    ''' Builds a source grid row tagged with the remark; later handlers read that Tag to know what
    ''' was picked. The hidden companion Value columns receive sortable values next to the icons.
    ''' </summary>
    Private Function CreateRemarkRow(ByVal remark As Remark) As DataGridViewRow
        Dim newRow As New DataGridViewRow()
        newRow.CreateCells(dgvTextSources)
        newRow.Tag = remark

        Dim iconContainer As IconContainer = remark.Type.GetTypeImage()
        newRow.Cells(clmTextSourceType.Index).Value = iconContainer.Icon
        newRow.Cells(clmTextSourceType.Index).ToolTipText = iconContainer.ToolTip
        newRow.Cells(clmTextSourceTypeValue.Index).Value = iconContainer.SortIndex

        iconContainer = remark.PresentationType.GetTypeImage()
        newRow.Cells(clmRemarkPresentationType.Index).Value = iconContainer.Icon
        newRow.Cells(clmRemarkPresentationType.Index).ToolTipText = iconContainer.ToolTip
        newRow.Cells(clmRemarkPresentationTypeValue.Index).Value = iconContainer.SortIndex

        newRow.Cells(clmTextSourceClientType.Index).Value = My.Resources.RemarkGroup
        newRow.Cells(clmTextSourceClientType.Index).ToolTipText = My.Resources.frmApplyText_DesktopRemark
        ' Client type values are 1 for desktop, 2 for mobile and 3 for templates, so an ascending
        ' sort on this column puts desktop remarks first.
        newRow.Cells(clmTextSourceClientTypeValue.Index).Value = 1

        iconContainer = remark.GetStatusImage()
        newRow.Cells(clmTextSourceStatus.Index).Value = iconContainer.Icon
        newRow.Cells(clmTextSourceStatus.Index).ToolTipText = iconContainer.ToolTip
        newRow.Cells(clmTextSourceStatusValue.Index).Value = remark.Enabled

        newRow.Cells(clmTextSourceTitle.Index).Value = remark.Reason.Default
        ' Declaring Date as the value type lets the grid format and sort the start and end times
        ' as dates.
        newRow.Cells(clmStartTime.Index).ValueType = GetType(Date)
        newRow.Cells(clmStartTime.Index).Value = remark.StartTime
        newRow.Cells(clmEndTime.Index).ValueType = GetType(Date)
        newRow.Cells(clmEndTime.Index).Value = remark.CurrentEndTime
        newRow.Cells(clmId.Index).Value = remark.Id
        ' An empty string is used when the remark belongs to no group.
        newRow.Cells(clmTextSourceSource.Index).Value = If(remark.RemarkGroup Is Nothing, String.Empty, remark.RemarkGroup.Name)

        Return newRow
    End Function

    ''' <summary>
    ''' Same layout as CreateRemarkRow, except that no presentation type is set, since that column
    ''' is hidden whenever mobile remarks are listed.
    ''' </summary>
    Private Function CreateMobileRemarkRow(ByVal remark As MobileRemark) As DataGridViewRow
        Dim newRow As New DataGridViewRow()
        newRow.CreateCells(dgvTextSources)
        newRow.Tag = remark

        Dim iconContainer As IconContainer = remark.Type.GetTypeImage()
        newRow.Cells(clmTextSourceType.Index).Value = iconContainer.Icon
        newRow.Cells(clmTextSourceType.Index).ToolTipText = iconContainer.ToolTip
        newRow.Cells(clmTextSourceTypeValue.Index).Value = iconContainer.SortIndex

        newRow.Cells(clmTextSourceClientType.Index).Value = My.Resources.MobileRemarkGroup
        newRow.Cells(clmTextSourceClientType.Index).ToolTipText = My.Resources.frmApplyText_MobileRemark
        newRow.Cells(clmTextSourceClientTypeValue.Index).Value = 2

        iconContainer = remark.GetStatusImage()
        newRow.Cells(clmTextSourceStatus.Index).Value = iconContainer.Icon
        newRow.Cells(clmTextSourceStatus.Index).ToolTipText = iconContainer.ToolTip
        newRow.Cells(clmTextSourceStatusValue.Index).Value = remark.Enabled

        newRow.Cells(clmTextSourceTitle.Index).Value = remark.Reason.Default
        newRow.Cells(clmStartTime.Index).ValueType = GetType(Date)
        newRow.Cells(clmStartTime.Index).Value = remark.StartTime
        newRow.Cells(clmEndTime.Index).ValueType = GetType(Date)
        newRow.Cells(clmEndTime.Index).Value = remark.CurrentEndTime
        newRow.Cells(clmId.Index).Value = remark.Id
        newRow.Cells(clmTextSourceSource.Index).Value = If(remark.RemarkGroup Is Nothing, String.Empty, remark.RemarkGroup.Name)

        Return newRow
    End Function

    ''' <summary>
    ''' Template rows leave the status and time cells empty. The path is Nothing when listing a
    ''' folder and is the folder path when coming from recently used or search.
    ''' </summary>
    Private Function CreateRemarkTemplateRow(ByVal template As RemarkTemplate, ByVal path As String) As DataGridViewRow
        Dim newRow As New DataGridViewRow()
        newRow.CreateCells(dgvTextSources)
        newRow.Tag = template

        Dim iconContainer As IconContainer = template.GetTypeImage()
        newRow.Cells(clmTextSourceType.Index).Value = iconContainer.Icon
        newRow.Cells(clmTextSourceType.Index).ToolTipText = iconContainer.ToolTip
        newRow.Cells(clmTextSourceTypeValue.Index).Value = iconContainer.SortIndex

        newRow.Cells(clmTextSourceClientType.Index).Value = My.Resources.RemarkTemplateSmall
        newRow.Cells(clmTextSourceClientType.Index).ToolTipText = My.Resources.Common_Template
        newRow.Cells(clmTextSourceClientTypeValue.Index).Value = 3

        newRow.Cells(clmTextSourceTitle.Index).Value = template.Name
        newRow.Cells(clmId.Index).Value = template.ID
        newRow.Cells(clmTextSourceSource.Index).Value = path

        Return newRow
    End Function

    ''' <summary>
    ''' Row for the Default text. Its Tag holds the raw default string, which btnApply_Click
    ''' recognises by its String type. The displayed content is converted from XML to plain text
    ''' with variables resolved; only the Tag value is applied.
    ''' </summary>
    Private Function CreateMultilingualStringEntryRow(ByVal language As String, ByVal localizedText As String) As DataGridViewRow
        Dim currentRow As New DataGridViewRow()
        currentRow.CreateCells(dgvTextSelection)
        currentRow.Tag = localizedText
        currentRow.Cells(clmTextLanguage.Index).Value = language
        currentRow.Cells(clmTextContent.Index).Value = ResolveVariables(TextConverter.XmlToPlainText(localizedText, True))
        Return currentRow
    End Function

    ''' <summary>
    ''' Row for one localization, tagged with the LocalizedString and labelled with its culture's
    ''' display name. The displayed text goes through the same conversion and variable resolution as
    ''' the Default row.
    ''' </summary>
    Private Function CreateMultilingualStringEntryRow(ByVal localization As LocalizedString) As DataGridViewRow
        Dim currentRow As New DataGridViewRow()
        currentRow.CreateCells(dgvTextSelection)
        currentRow.Tag = localization
        currentRow.Cells(clmTextLanguage.Index).Value = localization.Culture.DisplayName
        currentRow.Cells(clmTextContent.Index).Value = ResolveVariables(TextConverter.XmlToPlainText(localization.Value, True))
        Return currentRow
    End Function

    ''' <summary>
    ''' Fills in variable placeholders for display, using the remark behind the selected source row.
    ''' Reason texts are returned unchanged; they are recognised by the caption of the selected
    ''' fragment node. isMessage tells the resolver whether the text is the main message. A fragment
    ''' node and a source row must both be selected, as they are when tvwFragments_AfterSelect calls
    ''' this.
    ''' </summary>
    Private Function ResolveVariables(ByVal localization As String) As String
        If tvwFragments.SelectedNode.Text = My.Resources.frmApplyText_Reason Then
            Return localization
        End If

        Dim isMessage As Boolean = (tvwFragments.SelectedNode.Text = My.Resources.frmApplyText_Message)

        If TypeOf dgvTextSources.SelectedRows(0).Tag Is Remark Then
            Return VariableResolver.Resolve(localization, DirectCast(dgvTextSources.SelectedRows(0).Tag, Remark), AddressOf ExtensionMethods.ToLiteralDateTime, isMessage)
        ElseIf TypeOf dgvTextSources.SelectedRows(0).Tag Is MobileRemark Then
            Return VariableResolver.Resolve(localization, DirectCast(dgvTextSources.SelectedRows(0).Tag, MobileRemark), AddressOf ExtensionMethods.ToLiteralDateTime, isMessage)
        ElseIf TypeOf dgvTextSources.SelectedRows(0).Tag Is RemarkTemplate Then
            ' Template fragments always sit below a desktop or mobile wrapper, possibly under a
            ' group node, so walking up the tree ends at that wrapper.
            Dim parentNode As TreeNode = tvwFragments.SelectedNode.Parent
            While parentNode.Parent IsNot Nothing
                parentNode = parentNode.Parent
            End While
            Dim remarkTemplate As RemarkTemplate = DirectCast(dgvTextSources.SelectedRows(0).Tag, RemarkTemplate)
            ' For templates, the top-level node's caption decides whether the mobile or the desktop
            ' part of the template supplies the variable values.
            If parentNode.Text = My.Resources.frmApplyText_MobileRemark Then
                Return VariableResolver.Resolve(localization, remarkTemplate.MobileRemark, AddressOf ExtensionMethods.ToLiteralDateTime, isMessage)
            Else
                Return VariableResolver.Resolve(localization, remarkTemplate.Remark, AddressOf ExtensionMethods.ToLiteralDateTime, isMessage)
            End If
        End If

        ' Reached only when the row's Tag is none of the three kinds; the text is returned without
        ' resolving anything.
        Return localization
    End Function

    ''' <summary>
    ''' Lists every desktop remark, mobile remark and template that matches the pattern, regardless
    ''' of the tree. The tree selection is cleared, and all kinds share the grid, so the client type
    ''' and source columns are shown. Groups are visited in name order. Templates arrive keyed by
    ''' folder path, which fills the Source column.
    ''' </summary>
    Private Sub Search(ByVal pattern As String)
        tvwSourceContainers.SelectedNode = Nothing
        dgvTextSources.ClearRows()
        spcTextSources.Panel2Collapsed = True

        clmRemarkPresentationType.Visible = False
        clmTextSourceClientType.Visible = True
        clmTextSourceSource.Visible = True
        clmTextSourceTitle.HeaderText = My.Resources.Common_Reason & " / " & My.Resources.Common_Name

        For Each remarkGroup In RemarkGroups.List.SortedValues("Name", SortDirection.ASC)
            For Each remark In remarkGroup.Remarks.Values
                If remark.MatchesSearch(pattern) Then
                    dgvTextSources.AddRow(remark.Id, CreateRemarkRow(remark))
                End If
            Next
        Next

        For Each remarkGroup In MobileRemarkGroups.List.SortedValues("Name", SortDirection.ASC)
            For Each remark In remarkGroup.Remarks.Values
                If remark.MatchesSearch(pattern) Then
                    dgvTextSources.AddRow(remark.Id, CreateMobileRemarkRow(remark))
                End If
            Next
        Next

        Dim templateTree As Dictionary(Of String, List(Of RemarkTemplate)) = RemarkTemplates.List.Search(pattern, RemarkTemplateTargetType.All)

        For Each templateTreeFolder In templateTree
            For Each remarkTemplate In templateTreeFolder.Value
                dgvTextSources.AddRow(remarkTemplate.ID, CreateRemarkTemplateRow(remarkTemplate, templateTreeFolder.Key))
            Next
        Next

        ' Only the label is updated here; the fragment panel stays collapsed until a single row is
        ' selected.
        lblEmpty.Visible = (dgvTextSources.RowCount = 0)
    End Sub

    ''' <summary>
    ''' Copies both grids' column settings into My.Settings. A failure in Save is logged and not
    ''' rethrown, so closing continues.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        dgvTextSources.TransferColumnSettings(My.Settings.TextSelectorSourcesColumnSettings)
        dgvTextSelection.TransferColumnSettings(My.Settings.TextSelectorLanguageColumnSettings)

        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "84D6")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the tree path on each selection change and saves it immediately; SetupUI reads this
    ''' path the next time the dialog is built. A failed save is logged and otherwise ignored.
    ''' </summary>
    Private Sub SaveUserNavigation()
        My.Settings.TextSelectorSourceContainerNavigationPath = tvwSourceContainers.SelectedNodeAbsolutePath()

        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "6A4C")
        End Try
    End Sub
#End Region
End Class
