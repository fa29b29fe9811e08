Imports PRIRADEX.aws.Admin.Core.Data

''' <summary>
''' Dialog showing the running admin program's version next to the data source's version. The custom
''' ShowDialog stores the event args in a field, and the Load handler then fills both labels from
''' the executing assembly's version and that stored value.
''' </summary>
Public Class frmObsoleteAdminVersion

    Private _e As ObsoleteDataSourceEventArgs

    Public Overloads Function ShowDialog(ownerWindow As System.Windows.Forms.IWin32Window, _
                                         e As ObsoleteDataSourceEventArgs) As System.Windows.Forms.DialogResult
        ' Set this before the base call because Load reads it. The inherited ShowDialog overloads
        ' leave it Nothing.
        _e = e
        Return MyBase.ShowDialog(ownerWindow)
    End Function

    Private Sub frmObsoleteAdminVersion_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim adminVersion As Version = Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Dim adminVersionText As String = String.Format("{0}.{1}.{2}", adminVersion.Major, adminVersion.Minor, adminVersion.Build)
        Me.lblAdminVersion.Text = adminVersionText
        Me.lblDataSourceVersion.Text = _e.Version
    End Sub
End Class
