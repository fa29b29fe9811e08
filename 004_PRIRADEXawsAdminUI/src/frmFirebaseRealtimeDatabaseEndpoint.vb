Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Help
Imports PRIRADEX.aws.Admin.Core.Liturgy
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.UI
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Windows Forms dialog that creates a new Firebase Realtime Database endpoint for a remark group,
''' or edits an existing one. The constructor stores the group type, the group ID, the optional
''' existing endpoint and the certificate flag, then SetupUI adapts the encryption controls to the
''' group type and fills the fields. Save runs IsValidUserInput and then CheckForModifications. It
''' writes the form into the endpoint through UpdateFirebaseRealtimeDatabaseEndpointChanges and
''' closes with OK, or with Ignore when nothing changed, so the caller reads the
''' FirebaseRealtimeDatabaseEndpoint property. Export applies the same form values to a fresh or
''' cloned endpoint and writes its client token to a file. Closing with Cancel asks before
''' discarding changes.
''' </summary>
Public Class frmFirebaseRealtimeDatabaseEndpoint

    ''' <summary>
    ''' Shows the validation callouts raised by IsValidUserInput; it is hidden again once every
    ''' check passes.
    ''' </summary>
    Private ReadOnly _cp As New Forms.CalloutProvider(True)
    Private ReadOnly _targetRemarkGroupType As RemarkGroupType
    ''' <summary>
    ''' Not ReadOnly because btnSave_Click assigns a newly created endpoint here when the dialog
    ''' started without one; most methods branch on whether it is Nothing.
    ''' </summary>
    Private _firebaseRealtimeDatabaseEndpoint As FirebaseRealtimeDatabaseEndpoint
    Private ReadOnly _remarkGroupId As Guid
    ''' <summary>
    ''' Fixed for the dialog's lifetime, so a new endpoint created by Export and the one created by
    ''' Save get the same key.
    ''' </summary>
    Private ReadOnly _sharedKey As SecureString
    ''' <summary>
    ''' Only read for Default groups, where it decides whether certificate encryption can be chosen.
    ''' </summary>
    Private ReadOnly _hasRemarkGroupActiveCertificate As Boolean

    ''' <summary>
    ''' For an existing endpoint this is the instance passed to the constructor, changed in place on
    ''' Save; for a new one it stays Nothing unless Save succeeds.
    ''' </summary>
    Public ReadOnly Property FirebaseRealtimeDatabaseEndpoint As FirebaseRealtimeDatabaseEndpoint
        Get
            Return _firebaseRealtimeDatabaseEndpoint
        End Get
    End Property

    Private ReadOnly Property EndpointIsNew As Boolean
        Get
            Return _firebaseRealtimeDatabaseEndpoint Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' All fields are assigned before InitializeComponent and SetupUI, because SetupUI reads them
    ''' to choose controls and fill values.
    ''' </summary>
    Sub New(targetRemarkGroupType As RemarkGroupType, remarkGroupId As Guid, Optional firebaseRealtimeDatabaseEndpoint As FirebaseRealtimeDatabaseEndpoint = Nothing, Optional hasRemarkGroupActiveCertificate As Boolean = False)
        _targetRemarkGroupType = targetRemarkGroupType
        _firebaseRealtimeDatabaseEndpoint = firebaseRealtimeDatabaseEndpoint
        _hasRemarkGroupActiveCertificate = hasRemarkGroupActiveCertificate
        _remarkGroupId = remarkGroupId

        ' The second operand of If is evaluated only when the endpoint or its SharedKey is
        ' Nothing, so a new AES key is generated only in that case.
        _sharedKey = If(firebaseRealtimeDatabaseEndpoint?.SharedKey, CreateEncryptionKeyBase64Encoded())

        ' Creates the form controls (Designer code).
        InitializeComponent()

        ' Must follow InitializeComponent, since it writes to the designer-created controls.
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Icon = NativeMethods.IconFromBitmap(My.Resources.EndpointDatabase)

        ' Default groups choose among radio buttons, and Mobile groups get a single checkbox; any
        ' other group type throws, so the dialog cannot be built for it.
        Select Case _targetRemarkGroupType
            Case RemarkGroupType.Default
                rdbEncryptionEncryptWithCertificate.Enabled = _hasRemarkGroupActiveCertificate
                cbxEncryptData.Visible = False
                tlpEncryptMessageFile.Visible = True

                ' Without an active certificate the certificate option is disabled, and the info
                ' icon's tooltip gives the reason.
                If Not _hasRemarkGroupActiveCertificate Then
                    pbxEncryptionEncryptInfo.Visible = True
                    toolTipEncryptionNoActiveCertificate.SetToolTip(pbxEncryptionEncryptInfo, My.Resources.Endpoint_EncryptionOption_Encrypt_NoActiveCertificate)
                Else
                    pbxEncryptionEncryptInfo.Visible = False
                End If
            Case RemarkGroupType.Mobile
                cbxEncryptData.Text = My.Resources.Endpoint_EncryptData
                cbxEncryptData.Visible = True
                tlpEncryptMessageFile.Visible = False
            Case Else
                Throw New NotImplementedException(_targetRemarkGroupType.ToString)
        End Select

        If _firebaseRealtimeDatabaseEndpoint IsNot Nothing Then
            txtDatabaseUrl.Text = _firebaseRealtimeDatabaseEndpoint.Target.ToString
            txtProjectId.Text = _firebaseRealtimeDatabaseEndpoint.ProjectId
            txtApiKey.Text = _firebaseRealtimeDatabaseEndpoint.ApiKey
            txtAppId.Text = _firebaseRealtimeDatabaseEndpoint.AppId
            txtServiceAccountMail.Text = _firebaseRealtimeDatabaseEndpoint.ServiceAccount.Email
            txtServiceAccountPrivateKey.Text = _firebaseRealtimeDatabaseEndpoint.ServiceAccount.PrivateKey
            numExpiredRemarkPublicationOffset.Value = _firebaseRealtimeDatabaseEndpoint.ExpiredRemarkPublicationOffset
            txtPrePublishScript.Text = _firebaseRealtimeDatabaseEndpoint.PrePublishScript
            txtPostPublishScript.Text = _firebaseRealtimeDatabaseEndpoint.PostPublishScript

            ' Only the default output format can be shown; any other type throws with its code.
            Select Case _firebaseRealtimeDatabaseEndpoint.OutputFormat.Type
                Case OutputFormatType.[Default]
                    Dim defaultOutputFormat As OutputFormatDefault = _firebaseRealtimeDatabaseEndpoint.OutputFormat.OfType(Of OutputFormatDefault)()
                    InitializeEncryptionOption(defaultOutputFormat.EncryptionOption)
                Case Else
                    Throw New NotImplementedException("F1B3")
            End Select
        Else
            ' These defaults match the ones CheckForModifications tests for a new endpoint, so an
            ' untouched new dialog counts as unmodified.
            numExpiredRemarkPublicationOffset.Value = Core.Constants.DEFAULT_EXPIRED_REMARK_PUBLICATION_OFFSET
            InitializeEncryptionOption(EncryptionOption.EncryptWithSharedKey)
        End If

        txtDatabaseUrl.Select()
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure: six required fields, then the
    ''' URL's form and scheme, then uniqueness among all remark groups. Each failure switches to the
    ''' General tab, marks the label with the error provider and shows a callout; True is returned
    ''' only if all pass.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        errProvider.Clear()

        Dim targetUrl As String = txtDatabaseUrl.Text.Trim()

        If String.IsNullOrEmpty(targetUrl) Then
            tbcContentTabs.SelectedTab = tabGeneral

            ' The label text without its trailing colon names the field, e.g. "API Key:" becomes
            ' "API Key".
            Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblDatabaseUrl.Text.TrimEnd(":"c))
            errProvider.SetError(lblDatabaseUrl, errorMessage)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMessage, False)
            Return False
        ElseIf String.IsNullOrEmpty(txtProjectId.Text.Trim) Then
            tbcContentTabs.SelectedTab = tabGeneral

            Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblProjectId.Text.TrimEnd(":"c))
            errProvider.SetError(lblProjectId, errorMessage)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMessage, False)
            Return False
        ElseIf String.IsNullOrEmpty(txtApiKey.Text.Trim) Then
            tbcContentTabs.SelectedTab = tabGeneral

            Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblApiKey.Text.TrimEnd(":"c))
            errProvider.SetError(lblApiKey, errorMessage)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMessage, False)
            Return False
        ElseIf String.IsNullOrEmpty(txtAppId.Text.Trim) Then
            tbcContentTabs.SelectedTab = tabGeneral

            Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblAppId.Text.TrimEnd(":"c))
            errProvider.SetError(lblAppId, errorMessage)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMessage, False)
            Return False
        ElseIf String.IsNullOrEmpty(txtServiceAccountMail.Text.Trim) Then
            tbcContentTabs.SelectedTab = tabGeneral

            Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblServiceAccountMail.Text.TrimEnd(":"c))
            errProvider.SetError(lblServiceAccountMail, errorMessage)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMessage, False)
            Return False
        ElseIf String.IsNullOrEmpty(txtServiceAccountPrivateKey.Text.Trim) Then
            tbcContentTabs.SelectedTab = tabGeneral

            Dim errorMessage As String = String.Format(My.Resources.Common_RequiredField, lblServiceAccountPrivateKey.Text.TrimEnd(":"c))
            errProvider.SetError(lblServiceAccountPrivateKey, errorMessage)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMessage, False)
            Return False
        Else
            Try
                ' The Uri constructor throws on a relative or malformed string such as "abc",
                ' which the Catch reports as invalid input.
                Dim targetUri As Uri = New Uri(targetUrl.TrimEnd("/"c))

                If targetUri.Scheme <> Uri.UriSchemeHttp AndAlso targetUri.Scheme <> Uri.UriSchemeHttps Then
                    tbcContentTabs.SelectedTab = tabGeneral

                    Dim errorMessage As String = My.Resources.Common_InvalidUrl_Http
                    errProvider.SetError(lblDatabaseUrl, errorMessage)
                    _cp.Show(Me, My.Resources.Common_InvalidInput, errorMessage, False)
                    Return False
                End If
            Catch ex As Exception
                tbcContentTabs.SelectedTab = tabGeneral

                Dim errorMessage As String = String.Format(My.Resources.Common_InvalidInputInField, lblDatabaseUrl.Text.TrimEnd(":"c))
                errProvider.SetError(lblDatabaseUrl, errorMessage)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errorMessage, False)
                Return False
            End Try

            ' Check, if there are other instances of the endpoint being used by any other remark group:
            Dim existingEndpoints As List(Of FirebaseRealtimeDatabaseEndpoint) = New List(Of FirebaseRealtimeDatabaseEndpoint)

            ' The endpoint being edited is excluded by ID, so saving it with its own unchanged URL
            ' does not count as a clash; for a new endpoint every Firebase endpoint of every group
            ' is compared.
            For Each rg As RemarkGroup In RemarkGroups.List.Values
                existingEndpoints.AddRange(rg.Endpoints.Values.OfType(Of FirebaseRealtimeDatabaseEndpoint).Where(Function(e) _firebaseRealtimeDatabaseEndpoint Is Nothing OrElse _firebaseRealtimeDatabaseEndpoint.ID <> e.ID))
            Next

            ' Normalized the same way as in UpdateFirebaseRealtimeDatabaseEndpointChanges, so it
            ' matches the form in which Target values are stored.
            Dim normalizedTargetUri As New Uri(targetUrl.TrimEnd("/"c))

            ' The comparison is made between Uri objects, not raw strings.
            If existingEndpoints.Any(Function(e) normalizedTargetUri.Equals(e.Target)) Then
                tbcContentTabs.SelectedTab = tabGeneral

                Dim errorMessage As String = My.Resources.Common_InvalidInput_EndpointInUse
                errProvider.SetError(lblDatabaseUrl, errorMessage)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errorMessage, False)
                Return False
            End If

            ' Clears a callout left from an earlier failed attempt.
            _cp.Hide()
        End If

        Return True
    End Function

    ''' <summary>
    ''' For a new endpoint, any field differing from the SetupUI defaults counts as a change. For an
    ''' existing one, each field is compared against the stored value, and the first difference
    ''' returns True.
    ''' </summary>
    Private Function CheckForModifications() As Boolean
        If _firebaseRealtimeDatabaseEndpoint Is Nothing Then
            Return Not String.IsNullOrEmpty(txtDatabaseUrl.Text.Trim) _
                OrElse Not String.IsNullOrEmpty(txtProjectId.Text.Trim) _
                OrElse Not String.IsNullOrEmpty(txtApiKey.Text.Trim) _
                OrElse Not String.IsNullOrEmpty(txtAppId.Text.Trim) _
                OrElse Not String.IsNullOrEmpty(txtServiceAccountMail.Text.Trim) _
                OrElse Not String.IsNullOrEmpty(txtServiceAccountPrivateKey.Text.Trim) _
                OrElse Not CInt(numExpiredRemarkPublicationOffset.Value) = Core.Constants.DEFAULT_EXPIRED_REMARK_PUBLICATION_OFFSET _
                OrElse GetSelectedEncryptionOption() <> EncryptionOption.EncryptWithSharedKey _
                OrElse Not String.IsNullOrEmpty(txtPrePublishScript.Text.Trim) OrElse Not String.IsNullOrEmpty(txtPostPublishScript.Text.Trim)
        Else
            If txtDatabaseUrl.Text.Trim <> _firebaseRealtimeDatabaseEndpoint.Target.ToString Then Return True
            If txtProjectId.Text.Trim <> _firebaseRealtimeDatabaseEndpoint.ProjectId Then Return True
            If txtApiKey.Text.Trim <> _firebaseRealtimeDatabaseEndpoint.ApiKey Then Return True
            If txtAppId.Text.Trim <> _firebaseRealtimeDatabaseEndpoint.AppId Then Return True
            If txtServiceAccountMail.Text.Trim <> _firebaseRealtimeDatabaseEndpoint.ServiceAccount.Email Then Return True
            If txtServiceAccountPrivateKey.Text.Trim <> _firebaseRealtimeDatabaseEndpoint.ServiceAccount.PrivateKey Then Return True
            If CInt(numExpiredRemarkPublicationOffset.Value) <> _firebaseRealtimeDatabaseEndpoint.ExpiredRemarkPublicationOffset Then Return True

            ' OfType yields Nothing when the stored output format is not the default one.
            Dim defaultOutputFormat As OutputFormatDefault = _firebaseRealtimeDatabaseEndpoint.OutputFormat.OfType(Of OutputFormatDefault)()

            ' A non-default stored format always counts as modified, because saving replaces it
            ' with a default format.
            If defaultOutputFormat Is Nothing Then Return True
            If GetSelectedEncryptionOption() <> defaultOutputFormat.EncryptionOption Then Return True

            ' The script fields are compared as typed, without trimming, against the stored
            ' values.
            If txtPrePublishScript.Text <> _firebaseRealtimeDatabaseEndpoint.PrePublishScript Then Return True
            If txtPostPublishScript.Text <> _firebaseRealtimeDatabaseEndpoint.PostPublishScript Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Writes every form value into the given endpoint. Save passes the live endpoint, and Export
    ''' passes a clone or a new instance.
    ''' </summary>
    Private Sub UpdateFirebaseRealtimeDatabaseEndpointChanges(endpoint As FirebaseRealtimeDatabaseEndpoint)
        ' The trailing slash is removed, the same form IsValidUserInput uses for its duplicate
        ' check.
        endpoint.Target = New Uri(txtDatabaseUrl.Text.Trim.TrimEnd("/"c))
        endpoint.ProjectId = txtProjectId.Text.Trim()
        endpoint.ApiKey = txtApiKey.Text.Trim()
        endpoint.AppId = txtAppId.Text.Trim

        ' Extract Key.
        Dim serviceAccountPrivateKey As String = txtServiceAccountPrivateKey.Text.Trim

        ' Removes real line breaks from the pasted key.
        serviceAccountPrivateKey = serviceAccountPrivateKey.Replace(vbCrLf, String.Empty).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
        ' This regex matches a literal backslash followed by r or n, as in key text copied from
        ' JSON, e.g. "AB\nCD" becomes "ABCD".
        serviceAccountPrivateKey = Regex.Replace(serviceAccountPrivateKey, "\\r\\n|\\r|\\n", String.Empty)
        ' Keeps only the text between the first two marker lines made of three or more dashes
        ' each, e.g. "-----BEGIN X-----MIIE-----END X-----" gives "MIIE". Without such markers the
        ' group is empty and an empty string is stored.
        serviceAccountPrivateKey = Regex.Match(serviceAccountPrivateKey, "(?:-{3,}.+?-{3,})(.+?)(?:-{3,}.+?-{3,})").Groups(1).Value

        endpoint.ServiceAccount = FirebaseServiceAccount.Create(txtServiceAccountMail.Text.Trim, serviceAccountPrivateKey)
        ' Any applied change marks the endpoint for publishing again and clears its last
        ' publishing date.
        endpoint.PendingPublication = True
        endpoint.PublishingDate = Nothing
        endpoint.ExpiredRemarkPublicationOffset = CInt(numExpiredRemarkPublicationOffset.Value)
        endpoint.PrePublishScript = txtPrePublishScript.Text.Trim
        endpoint.PostPublishScript = txtPostPublishScript.Text.Trim

        Dim targetEncryptionOption As EncryptionOption = GetSelectedEncryptionOption()
        ' The output format is always replaced by a new default format carrying the chosen
        ' encryption.
        endpoint.OutputFormat = New OutputFormatDefault(targetEncryptionOption)
    End Sub

    ''' <summary>
    ''' Mobile groups can only yield EncryptWithSharedKey or None. Default groups map the checked
    ''' radio button, falling back to None.
    ''' </summary>
    Private Function GetSelectedEncryptionOption() As EncryptionOption
        If _targetRemarkGroupType = Core.RemarkGroupType.Mobile Then
            Return If(cbxEncryptData.Checked, EncryptionOption.EncryptWithSharedKey, EncryptionOption.None)
        Else
            If rdbEncryptionEncryptWithCertificate.Checked Then
                Return EncryptionOption.Encrypt
            ElseIf rdbEncryptionEncryptWithSharedKey.Checked Then
                Return EncryptionOption.EncryptWithSharedKey
            Else
                Return EncryptionOption.None
            End If
        End If
    End Function

    Private Sub InitializeEncryptionOption(selectedEncryptionOption As EncryptionOption)
        If _targetRemarkGroupType = Core.RemarkGroupType.Mobile Then
            ' Any option other than None checks the box. A stored Encrypt value on a Mobile group
            ' therefore displays as checked and is saved back as EncryptWithSharedKey.
            cbxEncryptData.Checked = selectedEncryptionOption <> EncryptionOption.None
        Else
            ' Each radio button is set from its own comparison, so exactly one is checked for
            ' these three values.
            rdbEncryptionNone.Checked = selectedEncryptionOption = EncryptionOption.None
            rdbEncryptionEncryptWithSharedKey.Checked = selectedEncryptionOption = EncryptionOption.EncryptWithSharedKey
            rdbEncryptionEncryptWithCertificate.Checked = selectedEncryptionOption = EncryptionOption.Encrypt
        End If
    End Sub

    ''' <summary>
    ''' Only fills the two text boxes from the chosen JSON file; nothing reaches the endpoint until
    ''' Save.
    ''' </summary>
    Private Sub ImportServiceAccountData()
        If oftServiceAccountJsonFileSelector.ShowDialog(Me) = DialogResult.OK Then
            Dim serviceAccount As FirebaseServiceAccount = FirebaseServiceAccount.Import(oftServiceAccountJsonFileSelector.FileName)
            txtServiceAccountMail.Text = serviceAccount.Email
            txtServiceAccountPrivateKey.Text = serviceAccount.PrivateKey
        End If
    End Sub

    ''' <summary>
    ''' Works on a clone or on a new endpoint, so exporting never applies form values to the
    ''' endpoint held by the dialog. The token is created for this dialog's remark group ID.
    ''' </summary>
    Private Sub ExportClientConnectionSettings()
        If IsValidUserInput() Then
            Dim endpoint As FirebaseRealtimeDatabaseEndpoint

            If _firebaseRealtimeDatabaseEndpoint Is Nothing Then
                endpoint = FirebaseRealtimeDatabaseEndpoint.CreateFirebaseRealtimeDatabaseEndpoint(Guid.NewGuid(), _sharedKey)
            Else
                endpoint = DirectCast(_firebaseRealtimeDatabaseEndpoint.Clone, FirebaseRealtimeDatabaseEndpoint)
            End If

            UpdateFirebaseRealtimeDatabaseEndpointChanges(endpoint)

            Dim connectionToken As String = endpoint.CreateClientToken(_remarkGroupId)
            Dim sfd As New SaveFileDialog
            sfd.AddExtension = True
            sfd.CheckPathExists = True
            sfd.DefaultExt = Core.Constants.ClientFirebaseRealtimeDatabaseSettingsFileExtension
            sfd.Filter = String.Format(My.Resources.Common_ClientFirebaseRealtimeDatabaseSettingsFileFilter, Core.Constants.ClientFirebaseRealtimeDatabaseSettingsFileExtension)
            sfd.FileName = "settings" & Core.Constants.ClientFirebaseRealtimeDatabaseSettingsFileExtension

            ' Return, if no valid path was selected by the user.
            If sfd.ShowDialog(Me) = DialogResult.OK Then
                Try
                    ' UTF8Encoding(True) writes a byte order mark at the start of the file.
                    IO.File.WriteAllText(sfd.FileName, connectionToken, New UTF8Encoding(True))
                Catch ex As Exception
                    ' A write failure is logged and shown, and the dialog stays open.
                    Logger.Instance.Log(ex, "F1B4")

                    Forms.ErrorDialog.ShowError(ex)
                End Try
            End If
        End If
    End Sub

    Private Function CreateEncryptionKeyBase64Encoded() As SecureString
        Return New SecureString(Encryption.GenerateAesKeyBase64Encoded)
    End Function

    ''' <summary>
    ''' SetupUI already selects the URL box; for a new endpoint it is selected again once the form
    ''' loads.
    ''' </summary>
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        If _firebaseRealtimeDatabaseEndpoint Is Nothing Then
            txtDatabaseUrl.Select()
        End If
    End Sub

    ''' <summary>
    ''' Invalid input leaves the dialog open. Valid input with no changes closes it with Ignore and
    ''' touches nothing. A changed URL on an existing endpoint asks Yes/No, defaulting to No, and No
    ''' returns before any change is applied. Otherwise the endpoint is created if needed, updated
    ''' and the dialog closes with OK.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If IsValidUserInput() Then
            Dim showUrlChangedWarning As Boolean = CheckForModifications()

            If showUrlChangedWarning Then
                If _firebaseRealtimeDatabaseEndpoint IsNot Nothing Then
                    Dim messageBoxText As String = String.Empty
                    Dim isWarningRequired As Boolean = False

                    If txtDatabaseUrl.Text.Trim <> _firebaseRealtimeDatabaseEndpoint.Target.ToString Then
                        ' The warning text depends on whether the group serves desktop or mobile
                        ' clients.
                        messageBoxText = If(_targetRemarkGroupType = RemarkGroupType.Default, My.Resources.Common_Endpoint_TargetPath_Changed_DesktopClient, My.Resources.Common_Endpoint_TargetPath_Changed_MobileClient)
                        isWarningRequired = True
                    End If

                    If isWarningRequired Then
                        Dim msgBoxResult As DialogResult = MessageBox.Show(Owner, messageBoxText, My.Resources.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)

                        If msgBoxResult = DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                End If

                ' The new endpoint gets a fresh ID and the dialog's shared key.
                If _firebaseRealtimeDatabaseEndpoint Is Nothing Then
                    _firebaseRealtimeDatabaseEndpoint = FirebaseRealtimeDatabaseEndpoint.CreateFirebaseRealtimeDatabaseEndpoint(Guid.NewGuid(), _sharedKey)
                End If

                UpdateFirebaseRealtimeDatabaseEndpointChanges(_firebaseRealtimeDatabaseEndpoint)

                ' Setting DialogResult closes the modal form; FormClosing then skips its prompt
                ' because the result is not Cancel.
                DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.Ignore
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only for closes whose result is Cancel, such as the window's close button, and never on
    ''' an application exit call. With unsaved changes, only OK from the prompt lets the form close;
    ''' any other answer cancels the close.
    ''' </summary>
    Private Sub frmWebDavEndpoint_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not e.CloseReason = CloseReason.ApplicationExitCall AndAlso DialogResult = DialogResult.Cancel Then
            Dim dlgResult As DialogResult = DialogResult.OK

            If CheckForModifications() Then
                Using displayUnsavedChangesDialog As New frmUnsavedChanges()
                    dlgResult = displayUnsavedChangesDialog.ShowDialog()
                End Using
            End If

            If dlgResult = DialogResult.OK Then
                DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Import fills the service account fields only; see ImportServiceAccountData.
    ''' </summary>
    Private Sub btnImportServiceAccountData_Click(sender As Object, e As EventArgs) Handles btnImportServiceAccountData.Click
        ImportServiceAccountData()
    End Sub

    ''' <summary>
    ''' Export validates first and writes nothing when the input is invalid.
    ''' </summary>
    Private Sub btnExportClientConnectionSettings_Click(sender As Object, e As EventArgs) Handles btnExportClientConnectionSettings.Click
        ExportClientConnectionSettings()
    End Sub

End Class
