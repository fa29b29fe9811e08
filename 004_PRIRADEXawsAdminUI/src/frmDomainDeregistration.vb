Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Removes the given domain registrations of a mobile message group at the mobile service and
''' from the remarks and templates that reference them.
''' </summary>
Public Class frmDomainDeregistration

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _registrations As List(Of DomainRegistration)

    Public Sub New(remarkGroup As MobileRemarkGroup, registrations As IEnumerable(Of DomainRegistration))
        InitializeComponent()
        _remarkGroup = remarkGroup
        _registrations = registrations.ToList()
    End Sub

    Private Sub Deregister(registration As DomainRegistration)
        MobileService.Instance.UnregisterDomain(_remarkGroup.PermissionToken, _remarkGroup.ID, registration.DomainName)
        registration.RemoveFromReferencingRemarks(_remarkGroup)
        registration.RemoveFromReferencingArchivedRemarks(_remarkGroup)
        registration.RemoveFromReferencingRemovedRemarks(_remarkGroup)
        registration.RemoveFromReferencingRemarkTemplates()
        _remarkGroup.DomainRegistrations.Remove(registration.ID)
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RunItems(_registrations, Function(registration) registration.DomainName, AddressOf Deregister)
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
