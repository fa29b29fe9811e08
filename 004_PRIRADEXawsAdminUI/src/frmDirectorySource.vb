Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' Creates or edits one LDAP source of the directory-service settings (frmSettings), an ActiveDirectorySource
''' (frmActiveDirectorySource) or an EDirectorySource (frmEDirectorySource). Values are written to the source
''' only on save; on OK, the form's DirectoryService holds the new or changed source.
''' </summary>
Public MustInherit Class frmDirectorySource

    ''' <summary>
    ''' Shows the input-error callout that IsValidUserInput raises and hides again once the input is
    ''' valid.
    ''' </summary>
    Private ReadOnly _cp As New CalloutProvider(True)
    Private ReadOnly _editMode As EditMode
    ''' <summary>
    ''' Builds a fresh source of the concrete type. It is used once for a new source and again for
    ''' each connection test.
    ''' </summary>
    Private ReadOnly _createSource As Func(Of Object)
    ' Both source types have these members but share no type that holds them, so they are used late-bound.
    Protected ReadOnly _source As Object

    ''' <summary>
    ''' Edits source, or a new one from createSource when source is Nothing.
    ''' </summary>
    Protected Sub New(source As Object, createSource As Func(Of Object))
        InitializeComponent()
        _createSource = createSource
        ' A given source is edited in place, but its values are only written by btnSave_Click.
        _source = If(source, createSource())
        _editMode = If(source Is Nothing, EditMode.Create, EditMode.Modify)
        SetupUI()
    End Sub

    Private Sub SetupUI()
        ' Must come before Value is set, because NumericUpDown's default Maximum is 100 and a port
        ' such as 389 would otherwise throw ArgumentOutOfRangeException.
        numPort.Maximum = 65535
        txtServer.Text = _source.Server
        ' A port of Nothing shows as 0, and UpdateSourceValues turns 0 back into Nothing.
        numPort.Value = If(_source.Port, 0)
        cbxUseSSL.Checked = _source.UseSSL
        cbxIgnoreCertificateErrors.Checked = _source.IgnoreCertificateErrors
        cbxSubmitDirectoryServiceInformationToClients.Checked = _source.SubmitDirectoryServiceInformationToClients
        txtNotice.Text = _source.Notice
        ' Credentials without a user name count as default authentication.
        If _source.Credentials IsNot Nothing AndAlso Not String.IsNullOrEmpty(_source.Credentials.Username) Then
            rdbCredentials.Checked = True
            txtUsername.Text = _source.Credentials.Username
            txtPassword.Text = _source.Credentials.Password
        Else
            rdbDefaultAuthentication.Checked = True
        End If
        ' Sets the enabled states even when no CheckedChanged event fired because a value matched
        ' its designer default.
        UpdateControls()
    End Sub

    Private Sub UpdateControls()
        txtUsername.Enabled = rdbCredentials.Checked
        txtPassword.Enabled = rdbCredentials.Checked
        cbxIgnoreCertificateErrors.Enabled = cbxUseSSL.Checked
    End Sub

    Private Sub Option_CheckedChanged(sender As Object, e As EventArgs) Handles rdbCredentials.CheckedChanged, rdbDefaultAuthentication.CheckedChanged, cbxUseSSL.CheckedChanged
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Always returns False, so validation can end with Return ShowInputError(...).
    ''' </summary>
    Private Function ShowInputError(control As Control, message As String) As Boolean
        control.Select()
        _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
        Return False
    End Function

    Private Function IsValidUserInput() As Boolean
        ' The field name comes from the label without its trailing colon, for example "Server:"
        ' becomes "Server".
        If txtServer.Text.Trim.Length = 0 Then Return ShowInputError(txtServer, String.Format(My.Resources.Common_RequiredField, lblServer.Text.TrimEnd(":"c)))
        If rdbCredentials.Checked AndAlso txtUsername.Text.Trim.Length = 0 Then Return ShowInputError(txtUsername, String.Format(My.Resources.Common_RequiredField, lblUsername.Text.TrimEnd(":"c)))
        _cp.Hide()
        Return True
    End Function

    Private Function CreateCredentials() As DirectoryServiceCredentials
        If Not rdbCredentials.Checked Then Return Nothing
        ' The user name is trimmed but the password is kept exactly as typed.
        Return New DirectoryServiceCredentials(txtUsername.Text.Trim, String.Empty) With {.Password = txtPassword.Text}
    End Function

    Private Sub UpdateSourceValues(source As Object)
        source.Server = txtServer.Text.Trim
        ' The numeric box shows 0 for "no port": 0 is stored as Nothing, and 636 is stored as 636.
        source.Port = If(numPort.Value = 0, CType(Nothing, Integer?), CInt(numPort.Value))
        source.UseSSL = cbxUseSSL.Checked
        ' Stored as True only while SSL is on, even if the disabled check box still shows a check.
        source.IgnoreCertificateErrors = cbxUseSSL.Checked AndAlso cbxIgnoreCertificateErrors.Checked
        source.Credentials = CreateCredentials()
        source.SubmitDirectoryServiceInformationToClients = cbxSubmitDirectoryServiceInformationToClients.Checked
        source.Notice = txtNotice.Text.Trim
    End Sub

    ''' <summary>
    ''' Compares the controls with the unsaved source to decide whether closing needs confirmation.
    ''' Nothing in the source counts as an empty string or port 0.
    ''' </summary>
    Private Function CheckModifications() As Boolean
        If txtServer.Text.Trim <> If(_source.Server, "") Then Return True
        If CInt(numPort.Value) <> If(_source.Port, 0) Then Return True
        If cbxUseSSL.Checked <> _source.UseSSL Then Return True
        If cbxSubmitDirectoryServiceInformationToClients.Checked <> _source.SubmitDirectoryServiceInformationToClients Then Return True
        If txtNotice.Text.Trim <> If(_source.Notice, "") Then Return True
        If rdbCredentials.Checked <> (_source.Credentials IsNot Nothing) Then Return True
        ' Reached with rdbCredentials checked only when the source has credentials, because
        ' otherwise the line above already returned True, so _source.Credentials is not Nothing
        ' here.
        If rdbCredentials.Checked AndAlso (txtUsername.Text.Trim <> _source.Credentials.Username OrElse txtPassword.Text <> _source.Credentials.Password) Then Return True
        Return False
    End Function

    Private Sub btnConnectionTest_Click(sender As Object, e As EventArgs) Handles btnConnectionTest.Click
        If Not IsValidUserInput() Then Return
        ' The test runs on a new source with the entered values, so nothing is changed yet.
        Dim testSource = _createSource()
        UpdateSourceValues(testSource)
        Cursor = Cursors.WaitCursor
        Try
            ' Late-bound call on whichever source type _createSource built. Any exception it
            ' throws is shown as a failed connection.
            testSource.TestConnection()
            MessageBox.Show(Me, My.Resources.Common_ConnectionSuccessful, My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ErrorDialog.ShowError(Me, ex, My.Resources.Common_ConnectionFailed)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        ' The only place the edited source is changed, so cancelling leaves it as it was.
        UpdateSourceValues(_source)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' No prompt when the application is exiting or after a save has set OK.
        If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.DialogResult = DialogResult.OK Then Return
        Dim result = DialogResult.OK
        ' frmUnsavedChanges returning OK means discard. The form then closes with Cancel; any
        ' other answer keeps it open.
        If CheckModifications() Then result = New frmUnsavedChanges().ShowDialog()
        If result = DialogResult.OK Then
            Me.DialogResult = DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
