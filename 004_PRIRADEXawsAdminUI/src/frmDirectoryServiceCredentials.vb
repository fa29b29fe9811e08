' Lets the user pick Windows authentication or a username and password for a directory service.
' The constructor shows the service name and prefills the username from stored alternative
' credentials in the shared temporary settings. Save validates the input, builds credentials only
' for the username/password option and closes with OK. Callers then read Credentials, which is
' left unset under Windows authentication.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class frmDirectoryServiceCredentials
    Private _cp As New CalloutProvider(True)

    Public ReadOnly Property Credentials() As DirectoryServiceCredentials
        Get
            Return _credentials
        End Get
    End Property
    ''' <summary>
    ''' Assigned only by btnSave_Click after the username/password option passes validation.
    ''' </summary>
    Private _credentials As DirectoryServiceCredentials

    Public Sub New(ByVal directoryService As IDirectoryServiceSource)
        InitializeComponent()
        lblServer.Text = directoryService.Name

        If TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.ContainsKey(directoryService) Then
            Dim cred As DirectoryServiceCredentials = TemporarySettings.Instance.AlternativeDirectoryServiceCredentials(directoryService)
            ' A stored Nothing entry leaves the default radio selection in place.
            If cred IsNot Nothing Then
                rdbCredentials.Checked = True
                txtUsername.Text = cred.Username
                ' We cannot set a secure string's value, so we will not set the password.
            End If
        End If
    End Sub

    Private Function IsValidUserInput() As Boolean
        ' Errors from an earlier attempt are cleared first, so only the current failure is
        ' flagged.
        errProvider.SetError(lblUsername, String.Empty)
        errProvider.SetError(lblPassword, String.Empty)
        If rdbCredentials.Checked Then
            ' making sure username and password were entered
            If String.IsNullOrEmpty(txtUsername.Text.Trim()) Then
                ' The label text minus its trailing colon names the field, e.g. "Username:" gives
                ' "Username".
                Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblUsername.Text.TrimEnd(":"c))
                errProvider.SetError(lblUsername, msg)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                Return False
            ElseIf String.IsNullOrEmpty(txtPassword.Text) Then
                Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblPassword.Text.TrimEnd(":"c))
                errProvider.SetError(lblPassword, msg)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                Return False
            End If
        End If
        ' Removes any callout left by an earlier failed check.
        _cp.Hide()
        Return True
    End Function


    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If rdbWindowsAuthentication.Checked Then
            rdbWindowsAuthentication.Select()
        Else
            txtUsername.Select()
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If IsValidUserInput() Then
            If rdbWindowsAuthentication.Checked = False Then
                _credentials = DirectoryServiceCredentials.Create(txtUsername.Text, txtPassword.Text)
            End If
            ' Setting DialogResult closes a modal dialog; invalid input keeps it open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub credentialsRadioButtons_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbWindowsAuthentication.CheckedChanged, rdbCredentials.CheckedChanged
        ' Both radio buttons share this handler.
        pnlCredentials.Enabled = rdbCredentials.Checked
    End Sub
End Class
