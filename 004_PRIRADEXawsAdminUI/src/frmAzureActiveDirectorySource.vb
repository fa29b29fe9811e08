Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' Creates or edits one Azure Active Directory source of the directory-service settings
''' (frmSettings). A new source gets a generated certificate as its active certificate, since
''' sign-in needs one. Values are written only on save.
''' </summary>
Public Class frmAzureActiveDirectorySource

    Private ReadOnly _cp As New CalloutProvider(True)
    Private ReadOnly _editMode As EditMode
    ''' <summary>
    ''' In modify mode this is the caller's own source, changed in place by UpdateSourceValues.
    ''' </summary>
    Private ReadOnly _source As AzureActiveDirectorySource

    Public ReadOnly Property DirectoryService As AzureActiveDirectorySource
        Get
            Return _source
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        _source = AzureActiveDirectorySource.CreateNew()
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(source As AzureActiveDirectorySource)
        InitializeComponent()
        _source = source
        _editMode = EditMode.Modify
        SetupUI()
    End Sub

    Private Sub SetupUI()
        txtName.Text = _source.Name
        txtTenantId.Text = _source.TenantId
        txtApplicationId.Text = _source.ApplicationId
        txtNotice.Text = _source.Notice
        ' Shows "-" when no certificate is active, otherwise the subject followed by the
        ' thumbprint in parentheses.
        lblActiveCertificate.Text = If(_source.ActiveCertificate Is Nothing, "-", _source.ActiveCertificate.Value.Subject & " (" & _source.ActiveCertificate.Value.Thumbprint & ")")
    End Sub

    Private Function ShowInputError(control As Control, message As String) As Boolean
        control.Select()
        _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
        Return False
    End Function

    Private Function IsValidUserInput() As Boolean
        ' Checks run in order, name first, and only the first missing field is reported.
        If txtName.Text.Trim.Length = 0 Then Return ShowInputError(txtName, String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c)))
        If txtTenantId.Text.Trim.Length = 0 Then Return ShowInputError(txtTenantId, String.Format(My.Resources.Common_RequiredField, lblTenantId.Text.TrimEnd(":"c)))
        If txtApplicationId.Text.Trim.Length = 0 Then Return ShowInputError(txtApplicationId, String.Format(My.Resources.Common_RequiredField, lblApplicationId.Text.TrimEnd(":"c)))
        _cp.Hide()
        Return True
    End Function

    ''' <summary>
    ''' The name is written before the certificate is generated, so the subject uses the new name;
    ''' "Main" gives "CN=Main". A certificate is created only when none is active. An existing
    ''' active certificate is kept as it is.
    ''' </summary>
    Private Sub UpdateSourceValues()
        _source.Name = txtName.Text.Trim
        _source.TenantId = txtTenantId.Text.Trim
        _source.ApplicationId = txtApplicationId.Text.Trim
        _source.Notice = txtNotice.Text.Trim
        If _source.ActiveCertificate Is Nothing Then
            Dim newCertificate = Certificate.Generate("CN=" & _source.Name)
            ' AddOrUpdate receives the full set, so the existing certificates are passed along
            ' with the new one and none of them is dropped.
            _source.Certificates.AddOrUpdate(_source.Certificates.Values.Concat({newCertificate}).ToList())
            _source.ActiveCertificate = newCertificate
        End If
    End Sub

    ''' <summary>
    ''' Certificates are not compared, since the dialog never changes them before save.
    ''' </summary>
    Private Function CheckModifications() As Boolean
        If txtName.Text.Trim <> If(_source.Name, "") Then Return True
        If txtTenantId.Text.Trim <> If(_source.TenantId, "") Then Return True
        If txtApplicationId.Text.Trim <> If(_source.ApplicationId, "") Then Return True
        Return txtNotice.Text.Trim <> If(_source.Notice, "")
    End Function

    Private Sub btnConnectionTest_Click(sender As Object, e As EventArgs) Handles btnConnectionTest.Click
        If Not IsValidUserInput() Then Return
        ' A new source has no active certificate until its first save, so the connection test only
        ' works after the source has been saved once.
        If _source.ActiveCertificate Is Nothing Then
            MessageBox.Show(Me, My.Resources.frmAzureActiveDirectorySource_ActivateCertificate_Body, My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' The test runs on a copy with the entered values, so nothing is changed yet.
        Dim testSource = DirectCast(_source.Clone(), AzureActiveDirectorySource)
        testSource.TenantId = txtTenantId.Text.Trim
        testSource.ApplicationId = txtApplicationId.Text.Trim
        ' The Finally block restores the cursor whether the test succeeds or throws.
        Cursor = Cursors.WaitCursor
        Try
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
        UpdateSourceValues()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' OK and application exit close without asking. For any other close, detected changes go
        ' to frmUnsavedChanges, whose OK discards them and closes with Cancel, while any other
        ' answer cancels the close.
        If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.DialogResult = DialogResult.OK Then Return
        Dim result = DialogResult.OK
        If CheckModifications() Then result = New frmUnsavedChanges().ShowDialog()
        If result = DialogResult.OK Then
            Me.DialogResult = DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
