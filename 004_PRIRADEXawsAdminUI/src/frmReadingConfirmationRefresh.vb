Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Refreshes the impact (reading confirmations) of the selected remarks from the count service
''' of their group, showing per remark whether it changed. Remarks that are not published or do
''' not require a confirmation are skipped with their reason.
''' </summary>
Public Class frmReadingConfirmationRefresh

    Private ReadOnly _remarks As List(Of IReadingConfirmationRemark)
    Private ReadOnly _remarkGroup As RemarkGroupBase

    Public Sub New(remarks As List(Of IReadingConfirmationRemark), remarkGroup As RemarkGroupBase)
        InitializeComponent()
        _remarks = remarks
        _remarkGroup = remarkGroup
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim impacts As Dictionary(Of Guid, RemarkImpact) = Nothing
        Dim candidates = _remarks.Where(Function(r) r.IsRemarkPublishedOnce AndAlso r.RequiredConfirmation <> ConfirmationType.None).ToList()
        If candidates.Any() Then
            Try
                impacts = CountService.GetImpacts(candidates, _remarkGroup.ReadingConfirmationServiceUrl)
            Catch ex As Exception
                Logger.Instance.Log(ex, "7E10")
                lblStatus.Text = My.Resources.frmReadingConfirmationRefresh_ServiceUnavailable
            End Try
        End If
        RunItems(_remarks, Function(r) r.Id.ToString(),
                 Sub(r)
                     Dim row = lvwItems.Items(lvwItems.Items.Count - 1)
                     If Not r.IsRemarkPublishedOnce Then
                         row.Tag = My.Resources.frmReadingConfirmationRefresh_ProcessingState_NotPublished
                     ElseIf r.RequiredConfirmation = ConfirmationType.None Then
                         row.Tag = My.Resources.frmReadingConfirmationRefresh_ProcessingState_ReadingConfirmationDisabled
                     ElseIf impacts Is Nothing Then
                         Throw New InvalidOperationException(My.Resources.frmReadingConfirmationRefresh_ServiceUnavailable)
                     ElseIf impacts.ContainsKey(r.Id) AndAlso r.UpdateImpact(impacts(r.Id)) Then
                         row.Tag = My.Resources.frmReadingConfirmationRefresh_ImpactState_Updated
                     Else
                         row.Tag = My.Resources.frmReadingConfirmationRefresh_ImpactState_Unchanged
                     End If
                 End Sub)
        ' The state text of each row is the outcome set above, where there is one.
        For Each row As ListViewItem In lvwItems.Items
            If row.Tag IsNot Nothing Then row.SubItems(1).Text = CStr(row.Tag)
        Next
        If TypeOf _remarkGroup Is MobileRemarkGroup Then MobileRemarkGroups.List.Store() Else RemarkGroups.List.Store()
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
