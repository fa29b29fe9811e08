Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Moves categories and category groups of a mobile message group into a target group, at the
''' mobile service and in the local hierarchy. MovedEntries holds the entries that were moved.
''' </summary>
Public Class frmCategorizationEntityMove
    Inherits frmProgress

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _contentContainer As IContentContainer
    Private ReadOnly _targetGroup As CategoryGroup
    Private ReadOnly _entities As List(Of CategorizationEntity)

    ''' <summary>
    ''' Each entity is added right after its own service call returns, so an entry whose call throws
    ''' never gets here; the list holds the entity objects, not their IDs.
    ''' </summary>
    Public ReadOnly Property MovedEntries As New List(Of CategorizationEntity)

    Public Sub New(remarkGroup As MobileRemarkGroup, contentContainer As IContentContainer, targetGroup As CategoryGroup, entities As IEnumerable(Of CategorizationEntity))
        MyBase.New(My.Resources.Common_Progress_EntryMove)
        _remarkGroup = remarkGroup
        _contentContainer = contentContainer
        _targetGroup = targetGroup
        _entities = entities.ToList()
    End Sub

    Private Sub MoveEntity(entity As CategorizationEntity)
        ' The root group is sent as "no parent".
        Dim newParentId As Guid? = If(_targetGroup.IsRootGroup, CType(Nothing, Guid?), _targetGroup.ID)
        ' The old parent is read before ParentGroup is reassigned further down; otherwise the
        ' entity could not be taken out of its former group, nor could that group be refreshed.
        Dim oldParent = entity.ParentGroup
        If TypeOf entity Is CategoryGroup Then
            MobileService.Instance.MoveCategoryGroup(_remarkGroup.PermissionToken, _remarkGroup.ID, entity.ID, newParentId)
            ' Groups and Categories are keyed by ID. The local hierarchy changes only after the
            ' service accepted the move, so a failing call leaves it as it was.
            If oldParent IsNot Nothing Then oldParent.Groups.Remove(entity.ID)
            _targetGroup.Groups.Add(DirectCast(entity, CategoryGroup))
        Else
            MobileService.Instance.MoveCategory(_remarkGroup.PermissionToken, _remarkGroup.ID, entity.ID, newParentId)
            If oldParent IsNot Nothing Then oldParent.Categories.Remove(entity.ID)
            _targetGroup.Categories.Add(DirectCast(entity, Category))
        End If
        entity.ParentGroup = _targetGroup
        MovedEntries.Add(entity)
        ' The old parent is refreshed once per moved entity, so moving three entries out of one
        ' group refreshes it three times, while the target is refreshed once in Form_Shown.
        If oldParent IsNot Nothing Then _contentContainer.RefreshCategoryGroup(oldParent)
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RunItems(_entities, Function(entity) entity.Caption.Default, AddressOf MoveEntity)
        ' The target is refreshed only if at least one move went through.
        If MovedEntries.Any() Then _contentContainer.RefreshCategoryGroup(_targetGroup)
    End Sub

End Class
