Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Deletes message groups, showing the progress: desktop groups from RemarkGroups; a mobile
''' group also at the mobile service unless only the local copy is removed. The deleted groups
''' are taken out of their collection, which is then stored.
''' </summary>
Public Class frmRemarkGroupsDeletion

    Private ReadOnly _contentContainer As IContentContainer
    Private ReadOnly _remarkGroups As New List(Of RemarkGroup)
    Private ReadOnly _mobileRemarkGroup As MobileRemarkGroup
    Private ReadOnly _removeLocally As Boolean

    Public Sub New(contentContainer As IContentContainer, remarkGroup As RemarkGroup)
        Me.New(contentContainer, New List(Of RemarkGroup) From {remarkGroup})
    End Sub

    Public Sub New(contentContainer As IContentContainer, remarkGroups As List(Of RemarkGroup))
        InitializeComponent()
        _contentContainer = contentContainer
        _remarkGroups.AddRange(remarkGroups)
    End Sub

    ''' <param name="removeLocally">True removes only the local group and leaves the group at the
    ''' mobile service.</param>
    Public Sub New(contentContainer As IContentContainer, mobileRemarkGroup As MobileRemarkGroup, removeLocally As Boolean)
        InitializeComponent()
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
        Else
            RunItems(_remarkGroups, Function(g) g.Name, Sub(g) RemarkGroups.List.Remove(g.ID))
            RemarkGroups.List.Store()
        End If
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
