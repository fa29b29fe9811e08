Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Deletes categories and category groups of a mobile message group at the mobile service and
''' removes them from their parent group and from the remarks and templates that reference them.
''' DeletedEntries holds the IDs of the entries that were deleted.
''' </summary>
Public Class frmCategorizationEntityDeletion
    Inherits frmProgress

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _contentContainer As IContentContainer
    Private ReadOnly _parentGroup As CategoryGroup
    Private ReadOnly _entities As List(Of CategorizationEntity)

    Public ReadOnly Property DeletedEntries As New List(Of Guid)

    Public Sub New(remarkGroup As MobileRemarkGroup, contentContainer As IContentContainer, parentGroup As CategoryGroup, entities As IEnumerable(Of CategorizationEntity))
        MyBase.New(My.Resources.Common_Progress_EntryDeletion)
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

End Class
