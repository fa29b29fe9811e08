' A user control for picking a remark template, either by browsing a folder tree or by a text
' search. Assigning RootTemplateFolder rebuilds the tree. Selecting a folder fills the grid with
' that folder's templates, filtered by TemplateTargetType, while a search clears the tree
' selection and fills the grid from the search results with an extra folder path column. Grid
' selection updates SelectedRemarkTemplate and raises the control's own events. The last tree path
' and the grid column layout are kept in My.Settings, and the column layout is saved only when
' CloseView is called.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.ExtensionMethods
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Collections

Public Class RemarkTemplateSelector

    ' **** Events ****
    Public Event SelectionChanged(sender As Object, e As EventArgs)
    Public Event ItemSelectionRequest(sender As Object, e As EventArgs)

    ' **** Instance field ****
    Private _selectedRemarkTemplate As RemarkTemplate
    Private _rootTemplateFolder As RemarkTemplateFolder

    ''' <summary>
    ''' This filter is read both when a folder is listed and when a search runs, so set it before
    ''' RootTemplateFolder if the first listing should already be filtered.
    ''' </summary>
    Public Property TemplateTargetType As RemarkTemplateTargetType = RemarkTemplateTargetType.All

    ''' <summary>Gets the root template folder used to display in the template TreeView.</summary>
    <ComponentModel.Browsable(False)> _
    Public Property RootTemplateFolder As RemarkTemplateFolder
        Get
            Return _rootTemplateFolder
        End Get
        Set(value As RemarkTemplateFolder)
            _rootTemplateFolder = value
            ' Every assignment rebuilds the whole tree, and Nothing leaves the current nodes in
            ' place.
            InitializeTemplateFolderTreeView()
        End Set
    End Property

    ''' <summary>Gets the selected remark template.</summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property SelectedRemarkTemplate As RemarkTemplate
        Get
            Return _selectedRemarkTemplate
        End Get
    End Property

    ' **** Constructors ****
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SetupUI()
    End Sub

    ' **** Private methods ****
    Private Sub SetupUI()
        ' The fixed 18 pixel row height is used only outside high-DPI mode, so high-DPI displays
        ' keep the default height.
        If Not Helper.IsHighDPIMode() Then
            tvwTemplateFolders.ItemHeight = 18
        End If

        ' These image keys are the ones CreateRemarkTemplateFolderNode assigns, folders for child
        ' nodes and the template icon for the root.
        TreeNodeImageList.Images.Add("RemarkTemplateFolder", My.Resources.FolderBlank)
        TreeNodeImageList.Images.Add("RemarkTemplates", My.Resources.RemarkTemplatesSmall)

        ' Stored column settings are applied in their saved Order sequence.
        dgvTemplates.RestoreColumnSettings(My.Settings.RemarkTemplateSelectorColumnSettings.OrderBy(Function(c) c.Order))
        sbxSearch.Select()
    End Sub

    Private Sub InitializeTemplateFolderTreeView()
        If _rootTemplateFolder IsNot Nothing Then
            tvwTemplateFolders.BeginUpdate()

            tvwTemplateFolders.Nodes.Clear()

            Dim rootNode = CreateRemarkTemplateFolderNode(_rootTemplateFolder, Nothing)
            tvwTemplateFolders.Nodes.Add(rootNode)

            tvwTemplateFolders.EndUpdate()

            ' Ausklappen des Wurzelnodes:
            rootNode.Expand()

            ' Selecting a node raises AfterSelect, which fills the grid, so the first listing
            ' appears without further calls.
            If String.IsNullOrWhiteSpace(My.Settings.RemarkTemplateSelectorNavigationPath) Then
                tvwTemplateFolders.SelectedNode = rootNode
            Else
                Me.tvwTemplateFolders.RestoreNavigation(My.Settings.RemarkTemplateSelectorNavigationPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the subtree depth first and attaches each node to its parent only after its own
    ''' children exist. The root is identified by a missing parent and gets the template icon and a
    ''' resource caption instead of the folder name. The caller adds the returned root to the tree.
    ''' </summary>
    Private Function CreateRemarkTemplateFolderNode(templateFolder As RemarkTemplateFolder, parentNode As TreeNode) As TreeNode
        Dim node As New TreeNode With {
            .Tag = templateFolder}
        node.ImageKey = If(parentNode IsNot Nothing, "RemarkTemplateFolder", "RemarkTemplates")
        node.SelectedImageKey = node.ImageKey
        node.Text = If(parentNode IsNot Nothing, templateFolder.Name, My.Resources.frmMain_Navigation_NodeTemplates)
        ' The folder ID becomes the node key, which gives each node a name that stays the same
        ' when folders are renamed.
        node.Name = templateFolder.ID.ToString()

        ' Subfolders are added in ascending Name order, so sibling order does not depend on how
        ' the collection stores them.
        For Each subTemplateFolder In templateFolder.TemplateFolders.SortedValues("Name", SortDirection.ASC)
            CreateRemarkTemplateFolderNode(subTemplateFolder, node)
        Next

        If parentNode IsNot Nothing Then
            parentNode.Nodes.Add(node)
        End If
        Return node
    End Function

    Private Sub CreateRemarkTemplateRow(remarkTemplate As RemarkTemplate, path As String)
        Dim remarkTemplateRow = New DataGridViewRow()
        remarkTemplateRow.CreateCells(dgvTemplates)
        remarkTemplateRow.Tag = remarkTemplate

        remarkTemplateRow.Cells(clmTypeImage.Index).Value = My.Resources.RemarkTemplateSmall
        remarkTemplateRow.Cells(clmTypeImage.Index).ToolTipText = My.Resources.RemarkTemplateList_Type_RemarkTemplate
        remarkTemplateRow.Cells(clmKey.Index).Value = remarkTemplate.Key
        remarkTemplateRow.Cells(clmName.Index).Value = remarkTemplate.Name
        ' Line breaks in the notice become spaces so the cell shows a single line, and an empty or
        ' missing notice becomes an empty string.
        remarkTemplateRow.Cells(clmNotice.Index).Value = If(Not String.IsNullOrEmpty(remarkTemplate.Notice),
            remarkTemplate.Notice.Replace(Environment.NewLine, " "),
            String.Empty)
        ' The path is Nothing for folder listings, where the path column is hidden.
        remarkTemplateRow.Cells(clmFolderPath.Index).Value = path

        dgvTemplates.AddRow(remarkTemplate.ID, remarkTemplateRow)
    End Sub

    Private Sub Search(pattern As String)
        tvwTemplateFolders.SelectedNode = Nothing
        lblEmpty.Visible = False
        dgvTemplates.ClearRows()

        ' Each result set pairs a folder path, its Key, with the templates found there, so every
        ' row records where its template lives.
        For Each resultSet In PRIRADEX.aws.Admin.Core.RemarkTemplates.List.Search(pattern, TemplateTargetType)
            For Each template In resultSet.Value
                CreateRemarkTemplateRow(template, resultSet.Key)
            Next
        Next

        ' Search results can come from many folders, so the path column is shown here and hidden
        ' again in AfterSelect.
        clmFolderPath.Visible = True
    End Sub

    Private Sub RaiseSelectionChanged()
        ' Raises the event only when at least one handler is attached.
        If SelectionChangedEvent IsNot Nothing Then
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub RaiseItemSelectionRequest()
        If ItemSelectionRequestEvent IsNot Nothing Then
            RaiseEvent ItemSelectionRequest(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub SaveGridColumnSettings()
        dgvTemplates.TransferColumnSettings(My.Settings.RemarkTemplateSelectorColumnSettings)
        Try
            My.Settings.Save()

        Catch ex As Exception
            ' A failed save is logged and otherwise ignored, so closing the view does not throw.
            Logger.Instance.Log(ex, "31FC")
        End Try
    End Sub

    Private Sub SaveUserNavigation()
        My.Settings.RemarkTemplateSelectorNavigationPath = tvwTemplateFolders.SelectedNodeAbsolutePath
        Try
            My.Settings.Save()

        Catch ex As Exception
            Logger.Instance.Log(ex, "27E4")
        End Try
    End Sub

    Public Sub CloseView()
        ' Saving user column settings
        SaveGridColumnSettings()
    End Sub

    ' **** Event listener implementations ****
    Private Sub tvwTemplateFolders_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvwTemplateFolders.AfterSelect
        ' The path is stored on every selection so that the next tree rebuild can restore it.
        SaveUserNavigation()

        clmFolderPath.Visible = False

        dgvTemplates.ClearRows()

        If tvwTemplateFolders.SelectedNode Is Nothing Then
            lblEmpty.Visible = dgvTemplates.RowCount = 0
            Return
        End If

        ' The grid is filled only for nodes whose Tag is a folder, and any other node leaves the
        ' grid empty.
        If TypeOf tvwTemplateFolders.SelectedNode.Tag Is RemarkTemplateFolder Then
            Dim selectedTemplateFolder = CType(tvwTemplateFolders.SelectedNode.Tag, RemarkTemplateFolder)

            For Each template In selectedTemplateFolder.FilterTemplates(TemplateTargetType)
                CreateRemarkTemplateRow(template, Nothing)
            Next
        End If

        lblEmpty.Visible = dgvTemplates.RowCount = 0
    End Sub

    Private Sub dgvTemplates_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvTemplates.ItemSelectionRequest
        ' Expects at least one selected row and takes only the first one as the requested
        ' template.
        _selectedRemarkTemplate = CType(dgvTemplates.SelectedRows(0).Tag, RemarkTemplate)
        RaiseItemSelectionRequest()
    End Sub

    Private Sub dgvTemplates_SelectionChanged(sender As Object, e As EventArgs) Handles dgvTemplates.SelectionChanged
        If dgvTemplates.SelectedRows.Count = 0 Then
            _selectedRemarkTemplate = Nothing
        Else
            ' With several rows selected, only the first selected row becomes the selected
            ' template.
            _selectedRemarkTemplate = CType(dgvTemplates.SelectedRows(0).Tag, RemarkTemplate)
        End If
        RaiseSelectionChanged()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles sbxSearch.Executed
        ' Surrounding spaces are trimmed before the text is used as the pattern.
        Search(sbxSearch.Text.Trim)
    End Sub

    Private Sub frpTemplateFolderContent_SizeChanged(sender As Object, e As EventArgs) Handles frpTemplateFolderContent.SizeChanged
        ' Keeps the empty label centred: a 400 by 300 panel with a 100 by 20 label places it at
        ' 150, 140.
        lblEmpty.Location = New Point(CInt((frpTemplateFolderContent.Width - lblEmpty.Width) / 2), CInt((frpTemplateFolderContent.Height - lblEmpty.Height) / 2))
    End Sub

End Class
