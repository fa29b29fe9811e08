Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Picks categories of a mobile message group from its categorization hierarchy (loaded once
''' per group into TemporarySettings, as CategoryList does). On OK, SelectedCategories holds
''' references to the checked categories.
''' </summary>
Public Class frmCategoryBrowser

    Private ReadOnly _remarkGroup As MobileRemarkGroup

    Public ReadOnly Property SelectedCategories As New List(Of CategoryReference)

    Public Sub New(remarkGroup As MobileRemarkGroup)
        InitializeComponent()
        _remarkGroup = remarkGroup
        ' Check boxes are switched on before any node is added in Form_Shown.
        tvwCategories.CheckBoxes = True
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Cursor = Cursors.WaitCursor
        Try
            ' The cache is keyed by remark group ID; only the first dialog for a group calls the
            ' service, and later ones reuse the stored hierarchy.
            Dim cache = TemporarySettings.Instance.CategorizationHierarchyCache
            If Not cache.ContainsKey(_remarkGroup.ID) Then
                cache.Add(_remarkGroup.ID, MobileService.Instance.LoadCategorizationHierarchy(_remarkGroup.PermissionToken, _remarkGroup.ID))
            End If
            tvwCategories.BeginUpdate()
            AddGroup(tvwCategories.Nodes, cache(_remarkGroup.ID).RootGroup)
            tvwCategories.ExpandAll()
            tvwCategories.EndUpdate()
        Catch ex As Exception
            Logger.Instance.Log(ex, "3F7D")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The root group gets no node of its own, so its subgroups and categories become top-level
    ''' nodes; every other group adds a captioned node and places its children beneath it, subgroups
    ''' before categories. Only category nodes carry a Tag, holding the Category object, which is
    ''' how CollectChecked tells them from group nodes.
    ''' </summary>
    Private Shared Sub AddGroup(nodes As TreeNodeCollection, group As CategoryGroup)
        Dim target = nodes
        If Not group.IsRootGroup Then
            Dim groupNode = nodes.Add(group.Caption.Default)
            target = groupNode.Nodes
        End If
        For Each subGroup In group.Groups.Values
            AddGroup(target, subGroup)
        Next
        For Each category In group.Categories.Values
            target.Add(New TreeNode(category.Caption.Default) With {.Tag = category})
        Next
    End Sub

    Private Sub tvwCategories_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvwCategories.AfterCheck
        ' Checking a group node checks all categories below it.
        If e.Action <> TreeViewAction.Unknown Then
            For Each child As TreeNode In e.Node.Nodes
                child.Checked = e.Node.Checked
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks depth-first through every node, checked or not, so a checked category under an
    ''' unchecked group is still collected; checked group nodes add nothing themselves, because only
    ''' Category tags count.
    ''' </summary>
    Private Shared Sub CollectChecked(nodes As TreeNodeCollection, result As List(Of Category))
        For Each node As TreeNode In nodes
            If node.Checked AndAlso TypeOf node.Tag Is Category Then result.Add(DirectCast(node.Tag, Category))
            CollectChecked(node.Nodes, result)
        Next
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Dim categories As New List(Of Category)
        CollectChecked(tvwCategories.Nodes, categories)
        ' Cleared first, so pressing Select a second time does not append the same references
        ' again.
        SelectedCategories.Clear()
        For Each category In categories
            SelectedCategories.Add(CategoryReference.Create(category.ID, category.Caption.Default, category.Path, _remarkGroup.ID))
        Next
        ' With nothing checked, DialogResult is left unchanged and the dialog stays open.
        If SelectedCategories.Count > 0 Then Me.DialogResult = DialogResult.OK
    End Sub

End Class
