Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security

''' <summary>
''' Creates or edits an Azure Blob Storage endpoint of a message group, in the style of
''' frmWebDavEndpoint: on OK, AzureBlobStorageEndpoint holds the new or changed endpoint; Ignore
''' means nothing changed. A new endpoint gets a fresh shared key, as in frmMongoDbAtlasEndpoint.
''' </summary>
Public Class frmAzureBlobStorageEndpoint
    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    ''' <summary>
    ''' Not ReadOnly because btnSave_Click creates the endpoint on the first save of a new one.
    ''' </summary>
    Private _azureBlobStorageEndpoint As AzureBlobStorageEndpoint
    ''' <summary>
    ''' Together with _hasRemarkGroupActiveCertificate, this decides which encryption options
    ''' SetupUI offers.
    ''' </summary>
    Private ReadOnly _targetRemarkGroupType As RemarkGroupType
    Private ReadOnly _hasRemarkGroupActiveCertificate As Boolean
    ''' <summary>
    ''' One key per dialog, taken by both the test endpoint and the endpoint created on save, so a
    ''' test and a later save use the same key.
    ''' </summary>
    Private ReadOnly _sharedKey As SecureString

    ''' <summary>
    ''' For a new endpoint this stays Nothing until a save succeeds.
    ''' </summary>
    Public ReadOnly Property AzureBlobStorageEndpoint As AzureBlobStorageEndpoint
        Get
            Return _azureBlobStorageEndpoint
        End Get
    End Property

    Public Sub New(targetRemarkGroupType As RemarkGroupType,
                   azureBlobStorageEndpoint As AzureBlobStorageEndpoint,
                   Optional hasRemarkGroupActiveCertificate As Boolean = False)
        _targetRemarkGroupType = targetRemarkGroupType
        _azureBlobStorageEndpoint = azureBlobStorageEndpoint
        _hasRemarkGroupActiveCertificate = hasRemarkGroupActiveCertificate
        ' The existing key is used when the endpoint and its SharedKey are both present.
        ' Otherwise, including for a new endpoint, a freshly generated key is used.
        _sharedKey = If(azureBlobStorageEndpoint?.SharedKey, New SecureString(Encryption.GenerateAesKeyBase64Encoded()))
        InitializeComponent()
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Icon = NativeMethods.IconFromBitmap(My.Resources.EndpointAzureBlobStorage)
        Text = My.Resources.EndpointCaptionAzureBlobStorage

        ' Only the Default and web output formats are offered.
        cbxOutputFormat.Items.AddRange({OutputFormatType.Default, OutputFormatType.web})
        cbxEncryption.Items.Add(EncryptionOption.None)
        If _targetRemarkGroupType = RemarkGroupType.Default Then cbxEncryption.Items.Add(EncryptionOption.Obfuscate)
        If _targetRemarkGroupType = RemarkGroupType.Mobile OrElse _hasRemarkGroupActiveCertificate Then cbxEncryption.Items.Add(EncryptionOption.Encrypt)
        cbxEncryption.Items.Add(EncryptionOption.EncryptWithSharedKey)

        If _azureBlobStorageEndpoint IsNot Nothing Then
            txtContainerUrl.Text = If(_azureBlobStorageEndpoint.AzureStorageContainerUrl?.ToString, "")
            txtRemarksFileName.Text = _azureBlobStorageEndpoint.RemarksFileName
            txtAdminSasToken.Text = _azureBlobStorageEndpoint.AdminSasToken?.Value
            txtClientSasToken.Text = _azureBlobStorageEndpoint.ClientSasToken?.Value
            numExpiredRemarkPublicationOffset.Value = _azureBlobStorageEndpoint.ExpiredRemarkPublicationOffset
            txtPrePublishScript.Text = _azureBlobStorageEndpoint.PrePublishScript
            txtPostPublishScript.Text = _azureBlobStorageEndpoint.PostPublishScript
            cbxOutputFormat.SelectedItem = _azureBlobStorageEndpoint.OutputFormat.Type
            Select Case _azureBlobStorageEndpoint.OutputFormat.Type
                Case OutputFormatType.Default
                    Dim encryption = _azureBlobStorageEndpoint.OutputFormat.OfType(Of OutputFormatDefault)().EncryptionOption
                    ' A stored option that the current rules would not offer is added anyway, so
                    ' it is still shown and is kept if the user does not change it.
                    If Not cbxEncryption.Items.Contains(encryption) Then cbxEncryption.Items.Add(encryption)
                    cbxEncryption.SelectedItem = encryption
                Case OutputFormatType.web
                    cbxWithWebClient.Checked = _azureBlobStorageEndpoint.OutputFormat.OfType(Of OutputFormatWeb)().WithWebClient
            End Select
        Else
            ' A new endpoint starts with the Default format and shared-key encryption.
            cbxOutputFormat.SelectedItem = OutputFormatType.Default
            cbxEncryption.SelectedItem = EncryptionOption.EncryptWithSharedKey
        End If
        ' The web branch never sets an encryption, so this falls back to None; the combo is
        ' disabled for web anyway.
        If cbxEncryption.SelectedItem Is Nothing Then cbxEncryption.SelectedItem = EncryptionOption.None
        UpdateOutputFormatControls()
    End Sub

    Private ReadOnly Property SelectedOutputFormat As OutputFormatType
        Get
            Return DirectCast(cbxOutputFormat.SelectedItem, OutputFormatType)
        End Get
    End Property

    ''' <summary>
    ''' Only the control for the chosen format is read. Encryption is ignored for web, and the
    ''' web-client flag is ignored for Default.
    ''' </summary>
    Private Function CreateOutputFormat() As OutputFormat
        If SelectedOutputFormat = OutputFormatType.web Then Return New OutputFormatWeb(cbxWithWebClient.Checked)
        Return New OutputFormatDefault(DirectCast(cbxEncryption.SelectedItem, EncryptionOption))
    End Function

    Private Sub UpdateOutputFormatControls()
        Dim isWeb = SelectedOutputFormat = OutputFormatType.web
        cbxEncryption.Enabled = Not isWeb
        cbxWithWebClient.Enabled = isWeb
    End Sub

    Private Sub cbxOutputFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxOutputFormat.SelectedIndexChanged
        UpdateOutputFormatControls()
    End Sub

    ''' <summary>
    ''' Trailing slashes are removed before parsing. Only absolute http or https addresses pass;
    ''' ftp, for example, is rejected.
    ''' </summary>
    Private Function TryGetContainerUrl(ByRef url As Uri) As Boolean
        Return Uri.TryCreate(txtContainerUrl.Text.Trim.TrimEnd("/"c), UriKind.Absolute, url) AndAlso
               (url.Scheme = Uri.UriSchemeHttps OrElse url.Scheme = Uri.UriSchemeHttp)
    End Function

    Private Function ShowInputError(control As Control, message As String) As Boolean
        control.Select()
        _cp.Show(Me, My.Resources.Common_InvalidInput, message, False)
        Return False
    End Function

    ''' <summary>
    ''' The order of checks is URL, file name present, file name free of invalid characters, then
    ''' both SAS tokens. The first failure is the one shown.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        Dim url As Uri = Nothing
        If Not TryGetContainerUrl(url) Then Return ShowInputError(txtContainerUrl, My.Resources.Common_InvalidUrl_Http)
        Dim fileName = txtRemarksFileName.Text.Trim
        If fileName.Length = 0 Then Return ShowInputError(txtRemarksFileName, String.Format(My.Resources.Common_RequiredField, lblRemarksFileName.Text.TrimEnd(":"c)))
        ' Any character that is invalid in a file name on this system, such as a backslash,
        ' rejects the name.
        If fileName.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Then Return ShowInputError(txtRemarksFileName, My.Resources.frmAzureBlobStorageEndpoint_FileNameInvalidCharacters)
        If txtAdminSasToken.Text.Trim.Length = 0 Then Return ShowInputError(txtAdminSasToken, String.Format(My.Resources.Common_RequiredField, lblAdminSasToken.Text.TrimEnd(":"c)))
        If txtClientSasToken.Text.Trim.Length = 0 Then Return ShowInputError(txtClientSasToken, String.Format(My.Resources.Common_RequiredField, lblClientSasToken.Text.TrimEnd(":"c)))
        _cp.Hide()
        Return True
    End Function

    ''' <summary>
    ''' For a new endpoint, text in any of the four main fields counts as a change. Once
    ''' IsValidUserInput has passed the URL is non-empty, so saving a new endpoint always counts as
    ''' changed.
    ''' </summary>
    Private Function CheckForModifications() As Boolean
        If _azureBlobStorageEndpoint Is Nothing Then
            Return txtContainerUrl.Text.Trim.Length > 0 OrElse txtRemarksFileName.Text.Trim.Length > 0 OrElse
                   txtAdminSasToken.Text.Length > 0 OrElse txtClientSasToken.Text.Length > 0
        End If
        ' Both sides drop trailing slashes, so a stored address and the typed one differ only when
        ' more than a final slash differs.
        If txtContainerUrl.Text.Trim.TrimEnd("/"c) <> If(_azureBlobStorageEndpoint.AzureStorageContainerUrl?.ToString.TrimEnd("/"c), "") Then Return True
        If txtRemarksFileName.Text.Trim <> If(_azureBlobStorageEndpoint.RemarksFileName, "") Then Return True
        If txtAdminSasToken.Text.Trim <> If(_azureBlobStorageEndpoint.AdminSasToken?.Value, "") Then Return True
        If txtClientSasToken.Text.Trim <> If(_azureBlobStorageEndpoint.ClientSasToken?.Value, "") Then Return True
        If CInt(numExpiredRemarkPublicationOffset.Value) <> _azureBlobStorageEndpoint.ExpiredRemarkPublicationOffset Then Return True
        If txtPrePublishScript.Text.Trim <> If(_azureBlobStorageEndpoint.PrePublishScript, "") Then Return True
        If txtPostPublishScript.Text.Trim <> If(_azureBlobStorageEndpoint.PostPublishScript, "") Then Return True
        ' A new output format is built from the controls and compared by Equals, so changing the
        ' format, the encryption or the web-client flag counts as a change.
        Return Not CreateOutputFormat().Equals(_azureBlobStorageEndpoint.OutputFormat)
    End Function

    ''' <summary>
    ''' The return value of TryGetContainerUrl is not checked here because both callers validate
    ''' first. The same endpoint is returned so a call can be chained, as in the connection test.
    ''' </summary>
    Private Function UpdateEndpointByUIData(endpoint As AzureBlobStorageEndpoint) As AzureBlobStorageEndpoint
        Dim url As Uri = Nothing
        TryGetContainerUrl(url)
        endpoint.AzureStorageContainerUrl = url
        endpoint.RemarksFileName = txtRemarksFileName.Text.Trim
        endpoint.AdminSasToken = New SecureString(txtAdminSasToken.Text.Trim)
        endpoint.ClientSasToken = New SecureString(txtClientSasToken.Text.Trim)
        endpoint.ExpiredRemarkPublicationOffset = CInt(numExpiredRemarkPublicationOffset.Value)
        endpoint.PrePublishScript = txtPrePublishScript.Text.Trim
        endpoint.PostPublishScript = txtPostPublishScript.Text.Trim
        endpoint.OutputFormat = CreateOutputFormat()
        Return endpoint
    End Function

    Private Sub btnTestConnection_Click(sender As Object, e As EventArgs) Handles btnTestConnection.Click
        If Not IsValidUserInput() Then Return
        Cursor = Cursors.WaitCursor
        Try
            ' The test runs on a throwaway endpoint with a new Guid and the dialog's shared key,
            ' so the stored endpoint stays untouched until save.
            Dim result = UpdateEndpointByUIData(AzureBlobStorageEndpoint.CreateAzureBlobStorageEndpoint(Guid.NewGuid, _sharedKey)).ExecuteEndpointConfigurationTest()
            If result.Success Then
                MessageBox.Show(Me, My.Resources.Common_ConnectionSuccessful, My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Dim message As String
                ' Each reason gets its own message. Any reason other than the first two,
                ' FileNotDeleted included, gets the not-deleted message.
                Select Case result.Data
                    Case AzureStorageConfigurationTestFailedReason.FileNotAdded : message = My.Resources.frmAzureBlobStorageEndpoint_ConnectionTest_FileNotAdded
                    Case AzureStorageConfigurationTestFailedReason.FileNotRetrieved : message = My.Resources.frmAzureBlobStorageEndpoint_ConnectionTest_FileNotRetrieved
                    Case Else : message = My.Resources.frmAzureBlobStorageEndpoint_ConnectionTest_FileNotDeleted
                End Select
                ' When the test captured an exception, its details are shown with the message;
                ' otherwise a plain warning is shown.
                If result.Exception IsNot Nothing Then
                    PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, result.Exception, message)
                Else
                    MessageBox.Show(Me, message, My.Resources.Common_ConnectionFailed, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        If CheckForModifications() Then
            ' A new endpoint is created only here, on a save that has changes, with the same
            ' shared key the test used.
            If _azureBlobStorageEndpoint Is Nothing Then _azureBlobStorageEndpoint = AzureBlobStorageEndpoint.CreateAzureBlobStorageEndpoint(Guid.NewGuid, _sharedKey)
            UpdateEndpointByUIData(_azureBlobStorageEndpoint)
            ' Every saved change marks the endpoint for publication again.
            _azureBlobStorageEndpoint.PendingPublication = True
            _azureBlobStorageEndpoint.PublishingDate = Nothing
            DialogResult = DialogResult.OK
        Else
            ' Setting any result other than None closes the modal dialog, so Ignore closes it just
            ' as OK does.
            DialogResult = DialogResult.Ignore
        End If
    End Sub

    Private Sub frmAzureBlobStorageEndpoint_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only Cancel is handled here, which covers the Cancel button and closing the window. OK
        ' and Ignore have already set their own result and close without asking.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso DialogResult = DialogResult.Cancel Then
            Dim userChoice = DialogResult.OK
            ' Changes are judged against the original endpoint. For a new one, any typed text in
            ' the main fields triggers the prompt.
            If CheckForModifications() Then userChoice = New frmUnsavedChanges().ShowDialog()
            If userChoice = DialogResult.OK Then
                DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If
    End Sub
End Class
