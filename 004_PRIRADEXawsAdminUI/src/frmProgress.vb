''' <summary>
''' The common part of the dialogs that run one piece of work per item and show each item's state:
''' frmCategorizationEntityDeletion, frmCategorizationEntityMove, frmDeviceDeregistration,
''' frmDomainDeregistration, frmReadingConfirmationRefresh, frmRemarkGroupsDeletion and frmRestartClients.
''' </summary>
Public MustInherit Class frmProgress

    Protected Sub New(title As String)
        InitializeComponent()
        Text = title
    End Sub

    ''' <summary>
    ''' Runs the work once the dialog is visible: one list row per item with its state, the
    ''' progress bar advancing per item. An item that fails is logged and marked; the others go on.
    ''' </summary>
    Protected Sub RunItems(Of T)(items As IList(Of T), caption As Func(Of T, String), work As Action(Of T))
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
