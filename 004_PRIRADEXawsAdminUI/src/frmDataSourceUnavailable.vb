Imports PRIRADEX.aws.Admin.Core.Data

''' <summary>
''' The data source cannot be found: create a new one, restore the latest backup or cancel the
''' start. Yes creates, Retry restores, Cancel cancels.
''' </summary>
Public Class frmDataSourceUnavailable
    Inherits Form

    Private ReadOnly lblLocation As New Label With {.AutoSize = False, .Dock = DockStyle.Top, .Height = 40}
    Private ReadOnly lblBackup As New Label With {.AutoSize = False, .Dock = DockStyle.Top, .Height = 40}
    ''' <summary>
    ''' Clicking closes the dialog with Yes, unless btnCreate_Click sets DialogResult back to None.
    ''' </summary>
    Private WithEvents btnCreate As New Button With {.Text = "Create", .DialogResult = DialogResult.Yes, .Width = 110}
    ''' <summary>
    ''' No DialogResult is set here; btnRestore_Click sets Retry.
    ''' </summary>
    Private WithEvents btnRestore As New Button With {.Text = "Restore", .Width = 110}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 110}

    ''' <summary>
    ''' Nothing until the ShowDialog overload assigns it, and Load reads it without a check.
    ''' </summary>
    Private _e As UnavailableDataSourceEventArgs

    Public Sub New()
        Text = My.Resources.Common_ProductName
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(400, 140)
        Padding = New Padding(10)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 35}
        ' Right-to-left flow puts Cancel at the far right, then Restore, then Create.
        buttons.Controls.AddRange({btnCancel, btnRestore, btnCreate})
        ' lblLocation is added later, so it docks first and appears above the backup line.
        Controls.Add(lblBackup)
        Controls.Add(lblLocation)
        Controls.Add(buttons)
        AcceptButton = btnCreate
        CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Load reads e, so callers must use this overload.
    ''' </summary>
    Public Overloads Function ShowDialog(ownerWindow As IWin32Window, e As UnavailableDataSourceEventArgs) As DialogResult
        _e = e
        Return MyBase.ShowDialog(ownerWindow)
    End Function

    Private Sub frmDataSourceUnavailable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblLocation.Text = _e.DataSourceLocation
        If _e.IsBackupAvailable Then
            ' The creation date is formatted by its default ToString, which uses the current
            ' culture.
            lblBackup.Text = String.Format(My.Resources.frmDataSourceUnavailable_BackupAvailable, _e.LatestBackup.CreationDate.ToString)
            btnRestore.Enabled = True
        Else
            lblBackup.Text = My.Resources.frmDataSourceUnavailable_NoBackupAvailable
            btnRestore.Enabled = False
        End If
        ' When no data source can be created and no backup exists, Cancel is the only button left
        ' enabled.
        btnCreate.Enabled = _e.CanCreateDataSource
    End Sub

    ''' <summary>
    ''' A new data source replaces what the backups hold, so the user confirms it first.
    ''' </summary>
    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        ' The button's Yes result is applied before Click is raised. The question is asked only
        ' when a backup exists, and any answer other than Yes resets the result to None, which
        ' keeps the dialog open.
        If _e.IsBackupAvailable AndAlso
           MessageBox.Show(Me, My.Resources.frmDataSourceUnavailable_OverwriteBackupMessageBox, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub btnRestore_Click(sender As Object, e As EventArgs) Handles btnRestore.Click
        ' Setting DialogResult closes the modal dialog with Retry, which callers read as a request
        ' to restore.
        DialogResult = DialogResult.Retry
    End Sub
End Class
