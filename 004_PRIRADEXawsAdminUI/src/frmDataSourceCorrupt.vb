' Shows which data source is corrupt and, if a backup exists, lets the user restore its latest
' backup. The ShowDialog overload stores the event args before the base dialog opens, so the Load
' and Restore handlers can read them.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Data.Xml

Public Class frmDataSourceCorrupt

#Region " Fields "

    ''' <summary>
    ''' Must be set through the ShowDialog overload before the form loads, because both handlers
    ''' read it.
    ''' </summary>
    Private _e As CorruptDataSourceEventArgs

#End Region

#Region " Methods "

    Public Overloads Function ShowDialog(ByVal ownerWindow As IWin32Window, ByVal e As CorruptDataSourceEventArgs) As DialogResult

        _e                  = e
        Return MyBase.ShowDialog(ownerWindow)

    End Function

    Private Sub btnRestore_Click(sender As Object, e As EventArgs) Handles btnRestore.Click

        ' Restore is enabled only when a backup exists, so LatestBackup needs no check here;
        ' setting DialogResult closes the dialog with OK.
        _e.DataSource.Restore(_e.LatestBackup)
        Me.DialogResult     = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub frmDataSourceCorrupt_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        lblCorruptFileName.Text = _e.DataSource.GetLocation()

        If _e.IsBackupAvailable Then

            lblBackupAvailable.Text = String.Format(My.Resources.Resources.frmDataSourceCorrupt_BackupAvailable, _e.LatestBackup.CreationDate.ToString)
            ' DirectCast throws if the backup is not an XmlDataSourceBackup.
            lblBackupFileName.Text  = DirectCast(_e.LatestBackup, XmlDataSourceBackup).FileName
            btnRestore.Enabled      = True

        Else

            lblBackupAvailable.Text = My.Resources.Resources.frmDataSourceCorrupt_NoBackupAvailable
            lblBackupFileName.Text  = My.Resources.Resources.Common_NotAvailable
            btnRestore.Enabled      = False

        End If

    End Sub

#End Region

End Class
