Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Restarts the desktop clients of message groups: each endpoint of each group publishes a
''' restart (Publish provider PublishRestart), showing the progress; the groups are stored
''' afterwards because the endpoints' client sessions change.
''' </summary>
Public Class frmRestartClients

    Private ReadOnly _remarkGroups As List(Of RemarkGroup)

    Public Sub New(remarkGroups As List(Of RemarkGroup))
        InitializeComponent()
        _remarkGroups = remarkGroups
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim work As New List(Of KeyValuePair(Of RemarkGroup, Endpoints.PublishEndpoint))
        For Each group In _remarkGroups
            For Each endpoint In group.Endpoints.Values
                work.Add(New KeyValuePair(Of RemarkGroup, Endpoints.PublishEndpoint)(group, endpoint))
            Next
        Next
        RunItems(work, Function(p) p.Key.Name & " - " & p.Value.Content(),
                 Sub(p) Publish.Provider.GetProvider(p.Value).PublishRestart(p.Key))
        RemarkGroups.List.Store()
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
