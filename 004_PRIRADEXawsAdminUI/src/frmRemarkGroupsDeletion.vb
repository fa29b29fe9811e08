Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Deletes message groups, showing the progress: desktop groups from RemarkGroups; a mobile
''' group also at the mobile service unless only the local copy is removed. The deleted groups
''' are taken out of their collection, which is then stored, and the main window is told, which
''' then drops their nodes and views.
''' </summary>
Public Class frmRemarkGroupsDeletion
    Inherits frmProgress

    Private ReadOnly _contentContainer As IContentContainer
    Private ReadOnly _remarkGroups As New List(Of RemarkGroup)
    Private ReadOnly _mobileRemarkGroup As MobileRemarkGroup
    Private ReadOnly _removeLocally As Boolean

    Public Sub New(contentContainer As IContentContainer, remarkGroup As RemarkGroup)
        Me.New(contentContainer, New List(Of RemarkGroup) From {remarkGroup})
    End Sub

    Public Sub New(contentContainer As IContentContainer, remarkGroups As List(Of RemarkGroup))
        MyBase.New(My.Resources.frmRemarkGroupsDeletion_Progress)
        _contentContainer = contentContainer
        _remarkGroups.AddRange(remarkGroups)
    End Sub

    ''' <param name="removeLocally">True removes only the local group and leaves the group at the
    ''' mobile service.</param>
    Public Sub New(contentContainer As IContentContainer, mobileRemarkGroup As MobileRemarkGroup, removeLocally As Boolean)
        MyBase.New(My.Resources.frmRemarkGroupsDeletion_Progress)
        _contentContainer = contentContainer
        _mobileRemarkGroup = mobileRemarkGroup
        _removeLocally = removeLocally
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If _mobileRemarkGroup IsNot Nothing Then
            RunItems(New List(Of MobileRemarkGroup) From {_mobileRemarkGroup}, Function(g) g.Name,
                     Sub(g)
                         If Not _removeLocally Then MobileService.Instance.UnregisterRemarkGroup(g.PermissionToken, g.ID)
                         MobileRemarkGroups.List.Remove(g.ID)
                     End Sub)
            MobileRemarkGroups.List.Store()
            _contentContainer.EditMobileRemarkGroup(_mobileRemarkGroup)
        Else
            RunItems(_remarkGroups, Function(g) g.Name, Sub(g) RemarkGroups.List.Remove(g.ID))
            RemarkGroups.List.Store()
            _remarkGroups.ForEach(AddressOf _contentContainer.EditRemarkGroup)
        End If
    End Sub

End Class
