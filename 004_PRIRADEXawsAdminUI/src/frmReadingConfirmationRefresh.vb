Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Refreshes the impact (reading confirmations) of the selected remarks from the count service
''' of their group, showing per remark whether it changed. Remarks that are not published or do
''' not require a confirmation are skipped with their reason.
''' </summary>
Public Class frmReadingConfirmationRefresh
    Inherits frmProgress

    Private ReadOnly _remarks As List(Of IReadingConfirmationRemark)
    Private ReadOnly _remarkGroup As RemarkGroupBase

    Public Sub New(remarks As List(Of IReadingConfirmationRemark), remarkGroup As RemarkGroupBase)
        MyBase.New("Reading confirmations")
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

End Class
