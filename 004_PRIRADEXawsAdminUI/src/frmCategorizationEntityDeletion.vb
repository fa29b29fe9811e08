Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Deletes categories and category groups of a mobile message group at the mobile service and
''' removes them from their parent group and from the remarks and templates that reference them.
''' DeletedEntries holds the IDs of the entries that were deleted.
''' </summary>
Public Class frmCategorizationEntityDeletion

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _contentContainer As IContentContainer
    Private ReadOnly _parentGroup As CategoryGroup
    Private ReadOnly _entities As List(Of CategorizationEntity)

    Public ReadOnly Property DeletedEntries As New List(Of Guid)

    Public Sub New(remarkGroup As MobileRemarkGroup, contentContainer As IContentContainer, parentGroup As CategoryGroup, entities As IEnumerable(Of CategorizationEntity))
        InitializeComponent()
        _remarkGroup = remarkGroup
        _contentContainer = contentContainer
        _parentGroup = parentGroup
        _entities = entities.ToList()
    End Sub

    Private Sub DeleteEntity(entity As CategorizationEntity)
        If TypeOf entity Is CategoryGroup Then
            MobileService.Instance.RemoveCategoryGroup(_remarkGroup.PermissionToken, _remarkGroup.ID, entity.ID)
        Else
            MobileService.Instance.RemoveCategory(_remarkGroup.PermissionToken, _remarkGroup.ID, entity.ID)
        End If
        entity.RemoveFromReferencingRemarks(_remarkGroup)
        entity.RemoveFromReferencingArchivedRemarks(_remarkGroup)
        entity.RemoveFromReferencingRemovedRemarks(_remarkGroup)
        entity.RemoveFromReferencingRemarkTemplates()
        If TypeOf entity Is CategoryGroup Then
            _parentGroup.Groups.Remove(entity.ID)
        Else
            _parentGroup.Categories.Remove(entity.ID)
        End If
        DeletedEntries.Add(entity.ID)
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RunItems(_entities, Function(entity) entity.Caption.Default, AddressOf DeleteEntity)
        If DeletedEntries.Any() AndAlso _parentGroup IsNot Nothing Then _contentContainer.RefreshCategoryGroup(_parentGroup)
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
