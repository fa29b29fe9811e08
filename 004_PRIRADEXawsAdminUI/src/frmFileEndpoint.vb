Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints

''' <summary>
''' Creates or edits a file-system endpoint of a message group, in the style of
''' frmWebDavEndpoint: on OK, FileEndpoint holds the new or changed endpoint; Ignore means
''' nothing changed.
''' </summary>
Public Class frmFileEndpoint
    ''' <summary>
    ''' Callout that IsValidUserInput uses to show a validation message on this form; it is hidden
    ''' again once the input passes.
    ''' </summary>
    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    ''' <summary>
    ''' Nothing for a new endpoint; otherwise the caller's own instance. UpdateFileEndpointChanges
    ''' changes that instance in place, so the caller's object is only touched when a save goes
    ''' through.
    ''' </summary>
    Private _fileEndpoint As FileEndpoint
    ''' <summary>
    ''' Decides which encryption options are offered and which warning text a changed target path
    ''' shows.
    ''' </summary>
    Private ReadOnly _targetRemarkGroupType As RemarkGroupType
    Private ReadOnly _hasRemarkGroupActiveCertificate As Boolean

    ''' <summary>
    ''' For a new endpoint this stays Nothing until a save succeeds.
    ''' </summary>
    Public ReadOnly Property FileEndpoint As FileEndpoint
        Get
            Return _fileEndpoint
        End Get
    End Property

    ''' <summary>
    ''' For a new endpoint this chains to the editing constructor with no endpoint, so SetupUI fills
    ''' in the defaults.
    ''' </summary>
    Public Sub New(targetRemarkGroupType As RemarkGroupType,
                   Optional hasRemarkGroupActiveCertificate As Boolean = False)
        Me.New(targetRemarkGroupType, Nothing, hasRemarkGroupActiveCertificate)
    End Sub

    Public Sub New(targetRemarkGroupType As RemarkGroupType,
                   fileEndpoint As FileEndpoint,
                   Optional hasRemarkGroupActiveCertificate As Boolean = False)
        ' The three fields must be set before SetupUI runs, because it reads them to build the
        ' choices and to load the values.
        _targetRemarkGroupType = targetRemarkGroupType
        _fileEndpoint = fileEndpoint
        _hasRemarkGroupActiveCertificate = hasRemarkGroupActiveCertificate
        InitializeComponent()
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Icon = NativeMethods.IconFromBitmap(My.Resources.EndpointFile)
        Text = My.Resources.EndpointCaptionFile
        ' Set before the stored timeout is loaded, because that value is clamped against this
        ' maximum.
        numPublishTimeout.Maximum = 3600

        ' One entry for each value of the publish-method enum, in the order Enum.GetValues returns
        ' them.
        For Each method As FileEndpoint.FilePublishMethod In [Enum].GetValues(GetType(FileEndpoint.FilePublishMethod))
            cbxPublishMethod.Items.Add(method)
        Next
        cbxOutputFormat.Items.AddRange({OutputFormatType.Default, OutputFormatType.web})
        cbxEncryption.Items.Add(EncryptionOption.None)
        If _targetRemarkGroupType = RemarkGroupType.Default Then cbxEncryption.Items.Add(EncryptionOption.Obfuscate)
        ' Encrypting for desktop clients needs an active certificate of the group.
        If _targetRemarkGroupType = RemarkGroupType.Mobile OrElse _hasRemarkGroupActiveCertificate Then cbxEncryption.Items.Add(EncryptionOption.Encrypt)

        If _fileEndpoint IsNot Nothing Then
            txtTargetPath.Text = _fileEndpoint.Path
            cbxPublishMethod.SelectedItem = _fileEndpoint.PublishMethod
            ' Assigning a value outside the control's range would throw, so the stored timeout is
            ' clamped between 0 and the maximum first. A stored 5000 shows as 3600, and
            ' CheckForModifications then reports a change because 3600 differs from 5000.
            numPublishTimeout.Value = Math.Max(0, Math.Min(numPublishTimeout.Maximum, _fileEndpoint.PublishTimeout))
            numExpiredRemarkPublicationOffset.Value = _fileEndpoint.ExpiredRemarkPublicationOffset
            cbxPublishRemarkTags.Checked = _fileEndpoint.PublishRemarkTags
            txtPrePublishScript.Text = _fileEndpoint.PrePublishScript
            txtPostPublishScript.Text = _fileEndpoint.PostPublishScript
            ' Selecting the format raises SelectedIndexChanged, whose handler runs
            ' UpdateOutputFormatControls.
            cbxOutputFormat.SelectedItem = _fileEndpoint.OutputFormat.Type
            Select Case _fileEndpoint.OutputFormat.Type
                Case OutputFormatType.Default
                    Dim encryption = _fileEndpoint.OutputFormat.OfType(Of OutputFormatDefault)().EncryptionOption
                    ' A stored option that this group is no longer offered, such as Encrypt
                    ' without an active certificate, is added so it can be shown and saved
                    ' unchanged.
                    If Not cbxEncryption.Items.Contains(encryption) Then cbxEncryption.Items.Add(encryption)
                    cbxEncryption.SelectedItem = encryption
                Case OutputFormatType.web
                    cbxWithWebClient.Checked = _fileEndpoint.OutputFormat.OfType(Of OutputFormatWeb)().WithWebClient
            End Select
        Else
            cbxPublishMethod.SelectedItem = FileEndpoint.FilePublishMethod.DeleteCreate
            numPublishTimeout.Value = FileEndpoint.DEFAULT_PUBLISH_TIMEOUT_IN_SECONDS
            cbxOutputFormat.SelectedItem = OutputFormatType.Default
        End If
        ' New endpoints and web-format endpoints start with None, so an option is selected when
        ' CreateOutputFormat reads the box.
        If cbxEncryption.SelectedItem Is Nothing Then cbxEncryption.SelectedItem = EncryptionOption.None
        ' Called directly so that the enabled states and the path extension match the loaded
        ' format even when no selection change was raised.
        UpdateOutputFormatControls()
    End Sub

    Private ReadOnly Property SelectedOutputFormat As OutputFormatType
        Get
            Return DirectCast(cbxOutputFormat.SelectedItem, OutputFormatType)
        End Get
    End Property

    Private Function CreateOutputFormat() As OutputFormat
        ' Only the controls of the chosen format count: the web format ignores the encryption box,
        ' and the default format ignores the web-client box.
        If SelectedOutputFormat = OutputFormatType.web Then Return New OutputFormatWeb(cbxWithWebClient.Checked)
        Return New OutputFormatDefault(DirectCast(cbxEncryption.SelectedItem, EncryptionOption))
    End Function

    Private Sub UpdateOutputFormatControls()
        ' Encryption belongs to the default format; web client and remark tags belong to the web
        ' format. Disabled controls keep their values, and UpdateFileEndpointChanges still saves
        ' the tags box even while it is disabled.
        Dim isWeb = SelectedOutputFormat = OutputFormatType.web
        cbxEncryption.Enabled = Not isWeb
        cbxWithWebClient.Enabled = isWeb
        cbxPublishRemarkTags.Enabled = isWeb
        ' The extension follows the format, checked case-sensitively on the trimmed path.
        ' Switching to web turns C:\out\feed.priradex into C:\out\feed.js, and switching back
        ' reverses it; any other extension stays as it is.
        Dim path = txtTargetPath.Text.Trim
        If isWeb AndAlso path.EndsWith(".priradex") Then txtTargetPath.Text = IO.Path.ChangeExtension(path, "js")
        If Not isWeb AndAlso path.EndsWith(".js") Then txtTargetPath.Text = IO.Path.ChangeExtension(path, "priradex")
    End Sub

    Private Sub cbxOutputFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxOutputFormat.SelectedIndexChanged
        UpdateOutputFormatControls()
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        ' The dialog only picks a path. With OverwritePrompt off, an existing file is accepted
        ' without a question, and CheckPathExists requires the folder to exist.
        Using dlg As New SaveFileDialog With {.OverwritePrompt = False, .CheckPathExists = True}
            ' Starts the dialog at the current path when there is one.
            If txtTargetPath.Text.Trim.Length > 0 Then dlg.FileName = txtTargetPath.Text.Trim
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtTargetPath.Text = dlg.FileName
        End Using
    End Sub

    Private Function IsValidUserInput() As Boolean
        Dim targetPath = txtTargetPath.Text.Trim
        Dim errText As String = Nothing
        If targetPath.Length = 0 Then
            ' The label text without its trailing colon names the field in the message.
            errText = String.Format(My.Resources.Common_InvalidInputInField, lblTargetPath.Text.TrimEnd(":"c))
        ElseIf targetPath.IndexOfAny(IO.Path.GetInvalidPathChars()) >= 0 OrElse String.IsNullOrEmpty(IO.Path.GetFileName(targetPath)) Then
            errText = My.Resources.Common_InvalidIUrl_MissingFileName
        Else
            ' The same file must not be the target of another endpoint.
            For Each remarkGroup In RemarkGroups.List.Values
                ' Case-insensitive match against every file endpoint in RemarkGroups.List,
                ' skipping the edited endpoint by its ID. A new endpoint (Nothing) is compared
                ' with all of them.
                If remarkGroup.Endpoints.Values.OfType(Of FileEndpoint).Any(Function(ep) (_fileEndpoint Is Nothing OrElse ep.ID <> _fileEndpoint.ID) AndAlso String.Equals(ep.Path, targetPath, StringComparison.OrdinalIgnoreCase)) Then
                    errText = My.Resources.Common_InvalidInput_EndpointInUse
                    Exit For
                End If
            Next
        End If
        If errText IsNot Nothing Then
            ' Focus returns to the path box, because every error here concerns it.
            txtTargetPath.Select()
            _cp.Show(Me, My.Resources.Common_InvalidInput, errText, False)
            Return False
        End If
        ' Hides a callout left over from an earlier failed attempt.
        _cp.Hide()
        Return True
    End Function

    Private Function CheckForModifications() As Boolean
        ' A new endpoint counts as changed when the path, format, encryption or a script differs
        ' from the blank defaults; its other fields are not compared. Because IsValidUserInput
        ' requires a path, saving a new endpoint always counts as a change.
        If _fileEndpoint Is Nothing Then
            Return txtTargetPath.Text.Trim.Length > 0 OrElse SelectedOutputFormat <> OutputFormatType.Default OrElse
                   Not Equals(cbxEncryption.SelectedItem, EncryptionOption.None) OrElse
                   txtPrePublishScript.Text.Trim.Length > 0 OrElse txtPostPublishScript.Text.Trim.Length > 0
        End If
        If txtTargetPath.Text.Trim <> _fileEndpoint.Path Then Return True
        If Not Equals(cbxPublishMethod.SelectedItem, _fileEndpoint.PublishMethod) Then Return True
        ' CInt rounds the decimal control value the same way UpdateFileEndpointChanges does when
        ' it stores it.
        If CInt(numPublishTimeout.Value) <> _fileEndpoint.PublishTimeout Then Return True
        If CInt(numExpiredRemarkPublicationOffset.Value) <> _fileEndpoint.ExpiredRemarkPublicationOffset Then Return True
        If cbxPublishRemarkTags.Checked <> _fileEndpoint.PublishRemarkTags Then Return True
        ' A stored Nothing script compares equal to an empty box.
        If txtPrePublishScript.Text.Trim <> If(_fileEndpoint.PrePublishScript, "") Then Return True
        If txtPostPublishScript.Text.Trim <> If(_fileEndpoint.PostPublishScript, "") Then Return True
        ' The format is compared by building it from the controls, so the values of disabled
        ' controls do not count.
        Return Not CreateOutputFormat().Equals(_fileEndpoint.OutputFormat)
    End Function

    Private Sub UpdateFileEndpointChanges()
        ' A new endpoint gets a fresh Guid here, and only after validation and any confirmation
        ' have passed.
        If _fileEndpoint Is Nothing Then _fileEndpoint = FileEndpoint.CreateFileEndpoint(Guid.NewGuid)
        _fileEndpoint.Path = txtTargetPath.Text.Trim
        _fileEndpoint.PublishMethod = DirectCast(cbxPublishMethod.SelectedItem, FileEndpoint.FilePublishMethod)
        _fileEndpoint.PublishTimeout = CInt(numPublishTimeout.Value)
        ' Every saved change marks the endpoint for publication again.
        _fileEndpoint.PendingPublication = True
        ' Cleared together with setting the pending flag above.
        _fileEndpoint.PublishingDate = Nothing
        _fileEndpoint.ExpiredRemarkPublicationOffset = CInt(numExpiredRemarkPublicationOffset.Value)
        _fileEndpoint.PublishRemarkTags = cbxPublishRemarkTags.Checked
        _fileEndpoint.PrePublishScript = txtPrePublishScript.Text.Trim
        _fileEndpoint.PostPublishScript = txtPostPublishScript.Text.Trim
        _fileEndpoint.OutputFormat = CreateOutputFormat()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        If CheckForModifications() Then
            ' Only an existing endpoint whose path changes asks for confirmation. The text depends
            ' on the group type, and No is the default button. Answering No returns with the form
            ' still open and the endpoint untouched.
            If _fileEndpoint IsNot Nothing AndAlso txtTargetPath.Text.Trim <> _fileEndpoint.Path Then
                Dim prompt = If(_targetRemarkGroupType = RemarkGroupType.Default,
                                My.Resources.Common_Endpoint_TargetPath_Changed_DesktopClient,
                                My.Resources.Common_Endpoint_TargetPath_Changed_MobileClient)
                If MessageBox.Show(Me, prompt, My.Resources.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.No Then Return
            End If
            UpdateFileEndpointChanges()
            ' Setting DialogResult closes the modal form; FormClosing lets it close because the
            ' result is not Cancel.
            DialogResult = DialogResult.OK
        Else
            ' Nothing changed, so the form closes with Ignore and the endpoint is left as it was.
            DialogResult = DialogResult.Ignore
        End If
    End Sub

    Private Sub frmFileEndpoint_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a cancelled close is checked: OK and Ignore set by btnSave pass through, as does
        ' Application.Exit.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso DialogResult = DialogResult.Cancel Then
            Dim userChoice = DialogResult.OK
            ' frmUnsavedChanges returning OK means the changes may be dropped; any other answer
            ' keeps this form open.
            If CheckForModifications() Then userChoice = New frmUnsavedChanges().ShowDialog()
            If userChoice = DialogResult.OK Then
                DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If
    End Sub
End Class
