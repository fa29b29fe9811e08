Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Lists the devices subscribed to one category of a mobile message group (from the mobile
''' service) and removes selected subscriptions.
''' </summary>
Public Class frmCategorySubscriptions

    ''' <summary>
    ''' Passed as the page-size argument of the single load request; no further pages are requested.
    ''' </summary>
    Private Const ITEMS_PER_PAGE As Integer = 1000

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _category As Category

    Public Sub New(remarkGroup As MobileRemarkGroup, category As Category)
        InitializeComponent()
        _remarkGroup = remarkGroup
        _category = category
        Me.Text = $"{My.Resources.frmCategorySubscriptions_Title}: {category.Caption.Default}"
    End Sub

    Private Sub LoadSubscriptions()
        lblStatus.Text = My.Resources.frmCategorySubscriptions_LoadingSubscriptions
        Cursor = Cursors.WaitCursor
        Try
            lvwSubscriptions.BeginUpdate()
            ' Cleared before the service call, so after a removal the list shows only what the
            ' latest load returned, and stays empty if that load fails.
            lvwSubscriptions.Items.Clear()
            For Each subscription In MobileService.Instance.LoadSubscriptionsForCategory(_remarkGroup.PermissionToken, _remarkGroup.ID, _category.ID, Nothing, Nothing, ITEMS_PER_PAGE).Values
                Dim device = subscription.Device
                ' The first column shows the owner, or ShortId when the owner is empty, and the
                ' second shows "Locked" for forced subscriptions. The Tag keeps the subscription
                ' object, which btnRemove_Click sends back.
                lvwSubscriptions.Items.Add(New ListViewItem({If(String.IsNullOrEmpty(device.Owner), device.ShortId, device.Owner), If(subscription.IsForced, "Locked", "")}) With {.Tag = subscription})
            Next
            lblStatus.Text = String.Format(My.Resources.Common_ListCount, lvwSubscriptions.Items.Count)
        Catch ex As Exception
            Logger.Instance.Log(ex, "C5B1")
            ' On failure the status line shows the error text in place of the count.
            lblStatus.Text = ex.Message
        Finally
            lvwSubscriptions.EndUpdate()
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        LoadSubscriptions()
    End Sub

    Private Sub lvwSubscriptions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwSubscriptions.SelectedIndexChanged
        ' Removal is offered only in admin mode, and only when at least one row is selected.
        btnRemove.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso lvwSubscriptions.SelectedItems.Count > 0
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Dim removed As New SubscriptionByCategoryCollection
        For Each item As ListViewItem In lvwSubscriptions.SelectedItems
            removed.Add(DirectCast(item.Tag, SubscriptionByCategory))
        Next
        ' With no selection the service is not called.
        If removed.Count = 0 Then Return
        lblStatus.Text = My.Resources.frmCategorySubscriptions_RemovingSubscriptions
        Cursor = Cursors.WaitCursor
        Try
            MobileService.Instance.RemoveSubscriptionsForCategory(_remarkGroup.PermissionToken, _remarkGroup.ID, _category.ID, removed)
        Catch ex As Exception
            Logger.Instance.Log(ex, "C5B2")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
        Finally
            Cursor = Cursors.Default
        End Try
        ' Runs after the Try block even when the removal failed, so the list always reflects the
        ' service's current state.
        LoadSubscriptions()
    End Sub

End Class
