Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Moves categories and category groups of a mobile message group into a target group, at the
''' mobile service and in the local hierarchy. MovedEntries holds the entries that were moved.
''' </summary>
Public Class frmCategorizationEntityMove

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _contentContainer As IContentContainer
    Private ReadOnly _targetGroup As CategoryGroup
    Private ReadOnly _entities As List(Of CategorizationEntity)

    Public ReadOnly Property MovedEntries As New List(Of CategorizationEntity)

    Public Sub New(remarkGroup As MobileRemarkGroup, contentContainer As IContentContainer, targetGroup As CategoryGroup, entities As IEnumerable(Of CategorizationEntity))
        InitializeComponent()
        _remarkGroup = remarkGroup
        _contentContainer = contentContainer
        _targetGroup = targetGroup
        _entities = entities.ToList()
    End Sub

    Private Sub MoveEntity(entity As CategorizationEntity)
        ' The root group is sent as "no parent".
        Dim newParentId As Guid? = If(_targetGroup.IsRootGroup, CType(Nothing, Guid?), _targetGroup.ID)
        Dim oldParent = entity.ParentGroup
        If TypeOf entity Is CategoryGroup Then
            MobileService.Instance.MoveCategoryGroup(_remarkGroup.PermissionToken, _remarkGroup.ID, entity.ID, newParentId)
            If oldParent IsNot Nothing Then oldParent.Groups.Remove(entity.ID)
            _targetGroup.Groups.Add(DirectCast(entity, CategoryGroup))
        Else
            MobileService.Instance.MoveCategory(_remarkGroup.PermissionToken, _remarkGroup.ID, entity.ID, newParentId)
            If oldParent IsNot Nothing Then oldParent.Categories.Remove(entity.ID)
            _targetGroup.Categories.Add(DirectCast(entity, Category))
        End If
        entity.ParentGroup = _targetGroup
        MovedEntries.Add(entity)
        If oldParent IsNot Nothing Then _contentContainer.RefreshCategoryGroup(oldParent)
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RunItems(_entities, Function(entity) entity.Caption.Default, AddressOf MoveEntity)
        If MovedEntries.Any() Then _contentContainer.RefreshCategoryGroup(_targetGroup)
    End Sub

    ''' <summary>
    ''' Runs the work once the dialog is visible: one list row per item with its state, the
    ''' progress bar advancing per item. An item that fails is logged and marked; the others go on.
    ''' </summary>
    Private Sub RunItems(Of T)(items As IList(Of T), caption As Func(Of T, String), work As Action(Of T))
        btnClose.Enabled = False
        pgbProgress.Maximum = Math.Max(1, items.Count)
        pgbProgress.Value = 0
        Dim failed = 0
        For Each item In items
            Dim row = lvwItems.Items.Add(New ListViewItem({caption(item), My.Resources.Common_ProcessingState_InProgress}))
            lblStatus.Text = caption(item)
            System.Windows.Forms.Application.DoEvents()
            Try
                work(item)
                row.SubItems(1).Text = My.Resources.Common_ProcessingState_Successful
            Catch ex As Exception
                Core.Logger.Instance.Log(ex, "9B41")
                row.SubItems(1).Text = ex.Message
                failed += 1
            End Try
            pgbProgress.Value = Math.Min(pgbProgress.Maximum, pgbProgress.Value + 1)
        Next
        lblStatus.Text = If(failed = 0, My.Resources.Common_ProcessingState_Completed, My.Resources.Common_ProcessingState_CompletedWithErrors)
        btnClose.Enabled = True
        btnClose.Select()
    End Sub

End Class
