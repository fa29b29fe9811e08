Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data

''' <summary>
''' Another admin holds the data source. The user may ask that instance to release it; once the
''' request succeeds the dialog closes with Retry, so the start opens the data source again.
''' </summary>
Public Class frmDataSourceLocked
    Inherits Form

    Private ReadOnly lblUsers As New Label With {.AutoSize = False, .Dock = DockStyle.Top, .Height = 60}
    Private ReadOnly pgbProgress As New ProgressBar With {.Dock = DockStyle.Top, .Visible = False}
    Private ReadOnly lblProgress As New Label With {.AutoSize = False, .Dock = DockStyle.Top, .Height = 20}
    Private WithEvents btnRequestUnlock As New Button With {.Text = "Request unlock", .Width = 130}
    Private WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 110}

    Private ReadOnly _e As LockedDataSourceEventArgs
    ''' <summary>
    ''' Set by Cancel and handed to the unlock request through e.Cancel on each progress report.
    ''' </summary>
    Private _cancelRequested As Boolean

    Public Sub New(e As LockedDataSourceEventArgs)
        _e = e
        Text = My.Resources.Common_ProductName
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(420, 160)
        Padding = New Padding(10)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 35}
        ' The right-to-left flow puts Cancel at the far right, with Request unlock to its left.
        buttons.Controls.AddRange({btnCancel, btnRequestUnlock})
        ' Docking is applied from the last added control, so buttons take the bottom and, from the
        ' top down, the order reads users, progress bar, progress text.
        Controls.Add(lblProgress)
        Controls.Add(pgbProgress)
        Controls.Add(lblUsers)
        Controls.Add(buttons)
        ' Cancel both closes the dialog, through its DialogResult, and sets _cancelRequested, so a
        ' running request is told to stop on its next progress report.
        CancelButton = btnCancel

        If e.LockingUsersInformation IsNot Nothing Then
            ' One line per locking user, as "UserName (MachineName)"; if no information is given,
            ' the label stays empty.
            lblUsers.Text = String.Join(Environment.NewLine, e.LockingUsersInformation.Select(Function(u) $"{u.UserName} ({u.MachineName})"))
        End If
    End Sub

    Private Sub btnRequestUnlock_Click(sender As Object, e As EventArgs) Handles btnRequestUnlock.Click
        ' Disabled so that only one request runs at a time; ShowResult enables it again.
        btnRequestUnlock.Enabled = False
        Text = My.Resources.frmDataSourceLocked_UnlockRequest_Title
        ' Max keeps Maximum at least 1, so a setting of 0 gives Maximum 1.
        pgbProgress.Maximum = Math.Max(1, ApplicationSettings.UnlockRequestTime)
        pgbProgress.Visible = True
        _e.DataSource.RequestUnlock(ApplicationSettings.UnlockRequestTime, AddressOf RequestCompleted, AddressOf RequestProgress)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        _cancelRequested = True
    End Sub

    Private Sub RequestProgress(e As UnlockRequestProgressChangedEventArgs)
        ' The cancel flag is passed on before the IsDisposed test, so a request still running
        ' after the dialog has closed learns that the user cancelled.
        e.Cancel = _cancelRequested
        If IsDisposed Then Return
        ' The callbacks hand their work to the UI thread through BeginInvoke before touching any
        ' controls.
        BeginInvoke(Sub()
                        ' Value must lie between 0 and Maximum, or ProgressBar throws; with
                        ' Maximum 30, an elapsed time of 35 shows as 30 and -2 shows as 0.
                        pgbProgress.Value = Math.Min(pgbProgress.Maximum, Math.Max(0, e.ElapsedTime))
                        lblProgress.Text = String.Format(My.Resources.frmDataSourceLocked_UnlockRequest_ProgressValue, e.ElapsedTime, pgbProgress.Maximum)
                    End Sub)
    End Sub

    Private Sub RequestCompleted(e As UnlockRequestCreationCompletedEventArgs)
        ' No work is queued on a form that is already disposed.
        If IsDisposed Then Return
        BeginInvoke(Sub() ShowResult(e.RequestResult))
    End Sub

    Private Sub ShowResult(result As UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult)
        pgbProgress.Visible = False
        Select Case result
            Case UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.RequestSuccessful,
                 UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.NoLockFileExisting
                MessageBox.Show(Me, My.Resources.DataSourceUnlockResult_RequestSuccessful, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Setting DialogResult closes the modal dialog with Retry, both on success and
                ' when no lock file was left.
                DialogResult = DialogResult.Retry
            ' These three outcomes only show a message and keep the dialog open, so the user can
            ' try again or cancel.
            Case UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.PendingRequestExisting
                MessageBox.Show(Me, My.Resources.DataSourceUnlockResult_PendingRequestExisting, My.Resources.DataSourceUnlockResult_PendingRequestExisting_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.PendingRequestCheckFailed
                MessageBox.Show(Me, My.Resources.DataSourceUnlockResult_PendingRequestCheckFailed, My.Resources.DataSourceUnlockResult_PendingRequestCheckFailed_Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.Timeout
                MessageBox.Show(Me, My.Resources.DataSourceUnlockResult_Timeout, My.Resources.DataSourceUnlockResult_Timeout_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case Else
                ' Any other result closes the dialog as cancelled.
                DialogResult = DialogResult.Cancel
        End Select
        ' Runs after every case; for the two that close the dialog it has no visible effect.
        btnRequestUnlock.Enabled = True
    End Sub
End Class
