' Provides a dialog that creates a new WebDAV endpoint or edits an existing one, for a remark
' group of either the Default or the Mobile type. The constructors store the group type and the
' certificate flag. SetupUI then fills the controls from the endpoint, or from defaults, and runs
' the output format handler once to set visibility. Save runs IsValidUserInput, then
' CheckForModifications, may ask for confirmation when the target moves, and only then writes the
' controls back through UpdateWebDavEndpointChanges. Closing with Cancel uses
' CheckForModifications again to decide whether to offer the unsaved-changes dialog.
Imports System.Net
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.Utils.UI.Forms
Imports System.Drawing

Public Class frmWebDavEndpoint
    ''' <summary>
    ''' One callout serves every validation failure in IsValidUserInput, and that method hides it
    ''' again once all checks pass.
    ''' </summary>
    Private ReadOnly _cp As CalloutProvider = New CalloutProvider(True)
    ''' <summary>
    ''' Nothing while a new endpoint is being created. Whether it is Nothing is the
    ''' create-versus-edit switch used throughout the form, and UpdateWebDavEndpointChanges fills it
    ''' on the first successful save.
    ''' </summary>
    Private _webDavEndpoint As WebDavEndpoint
    Private ReadOnly _targetRemarkGroupType As RemarkGroupType
    ''' <summary>
    ''' Read only for Default groups, where it decides whether the Encrypt radio can be chosen.
    ''' </summary>
    Private ReadOnly _hasRemarkGroupActiveCertificate As Boolean

    ''' <summary>
    ''' Holds the endpoint that was edited or newly created. It stays Nothing if a new-endpoint
    ''' dialog closes without saving.
    ''' </summary>
    Public ReadOnly Property WebDavEndpoint As WebDavEndpoint
        Get
            Return _webDavEndpoint
        End Get
    End Property

    ''' <summary>
    ''' Use this constructor for a new endpoint: the endpoint stays Nothing, so SetupUI applies
    ''' defaults. The fields are assigned before SetupUI runs because SetupUI reads them.
    ''' </summary>
    Public Sub New(targetRemarkGroupType As RemarkGroupType,
                   Optional hasRemarkGroupActiveCertificate As Boolean = False)
        _targetRemarkGroupType = targetRemarkGroupType
        _hasRemarkGroupActiveCertificate = hasRemarkGroupActiveCertificate

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SetupUI()
    End Sub

    ''' <summary>
    ''' Use this constructor to edit an endpoint. The object passed in is the one whose properties
    ''' UpdateWebDavEndpointChanges overwrites on save, so the caller's reference sees the changes.
    ''' </summary>
    Public Sub New(targetRemarkGroupType As RemarkGroupType,
                   webDavEndpoint As WebDavEndpoint,
                   Optional hasRemarkGroupActiveCertificate As Boolean = False)

        _targetRemarkGroupType = targetRemarkGroupType
        _webDavEndpoint = webDavEndpoint
        _hasRemarkGroupActiveCertificate = hasRemarkGroupActiveCertificate

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SetupUI()
    End Sub

    ''' <summary>
    ''' The group type picks the help link and the encryption controls, and any other group type
    ''' throws. The selection handler is called directly at the end, so visibility and the file
    ''' extension match the output format even if assigning SelectedValue raised no event.
    ''' </summary>
    Private Sub SetupUI()
        Icon = NativeMethods.IconFromBitmap(My.Resources.EndpointWebDav)

        Select Case _targetRemarkGroupType
            Case RemarkGroupType.Default
                lnkHelp.Target = Help.HelpLinkType.PublishWebDavEndpoint

                ' Without an active certificate the Encrypt radio is disabled, and the info icon's
                ' tooltip gives the reason.
                rdbEncryptionEncrypt.Enabled = _hasRemarkGroupActiveCertificate
                If Not _hasRemarkGroupActiveCertificate Then
                    pbxEncryptionEncryptInfo.Visible = True
                    ToolTip1.SetToolTip(pbxEncryptionEncryptInfo, My.Resources.Endpoint_EncryptionOption_Encrypt_NoActiveCertificate)

                Else
                    pbxEncryptionEncryptInfo.Visible = False
                End If

            Case RemarkGroupType.Mobile
                lnkHelp.Target = Help.HelpLinkType.MobilePublishWebDavEndpoint

                ' Mobile groups use this single checkbox instead of the three Default-group
                ' radios. InitializeEncryptionOption and GetSelectedEncryptionOption handle both
                ' forms.
                cbxEncryptData.Text = My.Resources.Endpoint_EncryptData

            Case Else
                Throw New NotImplementedException(_targetRemarkGroupType.ToString)
        End Select

        If _webDavEndpoint IsNot Nothing Then
            txtTargetPath.Text = _webDavEndpoint.Target.ToString

            numExpiredRemarkPublicationOffset.Value = _webDavEndpoint.ExpiredRemarkPublicationOffset
            cbxPublishRemarkTags.Checked = _webDavEndpoint.PublishRemarkTags

            ' Credentials map to three modes: Nothing means anonymous, UseDefaultCredentials means
            ' Windows authentication, and anything else means username and password.
            ' UpdateWebDavEndpointChanges writes back the same mapping.
            If _webDavEndpoint.Credentials IsNot Nothing Then
                If _webDavEndpoint.Credentials.UseDefaultCredentials Then
                    rdbWindowsAuthentication.Checked = True
                Else
                    rdbCredentials.Checked = True
                    txtUsername.Text = _webDavEndpoint.Credentials.Username
                    txtPassword.Text = _webDavEndpoint.Credentials.Password
                End If

            Else
                rdbAnonymousAuthentication.Checked = True
            End If

            txtPrePublishScript.Text = _webDavEndpoint.PrePublishScript
            txtPostPublishScript.Text = _webDavEndpoint.PostPublishScript

            ' Only the Default format carries an encryption option, and only the web format
            ' carries WithWebClient. Any other format type throws.
            Select Case _webDavEndpoint.OutputFormat.Type
                Case OutputFormatType.[Default]
                    Dim outputFormatDefault As OutputFormatDefault = _webDavEndpoint.OutputFormat.OfType(Of OutputFormatDefault)()
                    ofsOutputFormat.SelectedValue = OutputFormatType.[Default]
                    InitializeEncryptionOption(outputFormatDefault.EncryptionOption)

                Case OutputFormatType.web
                    Dim outputFormatWeb As OutputFormatWeb = _webDavEndpoint.OutputFormat.OfType(Of OutputFormatWeb)()
                    ofsOutputFormat.SelectedValue = OutputFormatType.web
                    cbxWithWebClient.Checked = outputFormatWeb.WithWebClient

                Case Else
                    Throw New NotImplementedException("6BAC")
            End Select

        Else
            ' These defaults are the baseline that CheckForModifications checks for a new
            ' endpoint. If the two disagree, opening and closing an untouched dialog would report
            ' unsaved changes.
            ofsOutputFormat.SelectedValue = OutputFormatType.[Default]
            numExpiredRemarkPublicationOffset.Value = Core.Constants.DEFAULT_EXPIRED_REMARK_PUBLICATION_OFFSET

            InitializeEncryptionOption(EncryptionOption.None)
        End If

        txtTargetPath.[Select]()
        ofsOutputFormat_SelectionChanged(ofsOutputFormat, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order: empty target, credential fields, URI parse and scheme,
    ''' path segments, then duplicates. The first failure switches to the General tab, marks the
    ''' matching label with the error provider, shows the callout and returns False.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        Dim targetPath As String = txtTargetPath.Text.Trim

        If String.IsNullOrEmpty(targetPath) Then
            ' Missing required property: Target path
            tbcContentTabs.SelectedTab = tabGeneral

            Dim errText As String = String.Format(My.Resources.Common_InvalidInputInField,
                                                  lblTarget.Text.TrimEnd(":"c))
            errProvider.SetError(lblTarget, errText)
            _cp.Show(Me, My.Resources.Common_InvalidInput, errText, False)

            Return False
        End If

        If rdbCredentials.Checked Then
            ' A username of only whitespace is rejected, but the password is rejected only when
            ' empty. A password of spaces therefore passes, and it is saved untrimmed.
            If String.IsNullOrWhiteSpace(txtUsername.Text) Then
                ' Missing required property: Username
                tbcContentTabs.SelectedTab = tabGeneral

                Dim errText As String = String.Format(My.Resources.Common_RequiredField,
                                                      lblUsername.Text.TrimEnd(":"c))
                errProvider.SetError(lblUsername, errText)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, errText, False)

                Return False
            End If

            If String.IsNullOrEmpty(txtPassword.Text) Then
                ' Missing required property: Password
                tbcContentTabs.SelectedTab = tabGeneral

                Dim errText As String = String.Format(My.Resources.Common_RequiredField,
                                                      lblPassword.Text.TrimEnd(":"c))
                errProvider.SetError(lblPassword, errText)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, errText, False)

                Return False
            End If
        End If

        ' Check if target path is valid
        Try
            ' The trailing slash is stripped exactly as UpdateWebDavEndpointChanges does. Relative
            ' or malformed text such as "folder/file" makes the Uri constructor throw, and the
            ' Catch below reports that as invalid input.
            Dim targetUri As New Uri(txtTargetPath.Text.Trim.TrimEnd("/"c))
            If Not targetUri.Scheme = Uri.UriSchemeHttp AndAlso Not targetUri.Scheme = Uri.UriSchemeHttps Then
                ' HTTP or HTTPs schema not present
                tbcContentTabs.SelectedTab = tabGeneral

                Dim errText As String = My.Resources.Common_InvalidUrl_Http
                errProvider.SetError(lblTarget, errText)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errText, False)

                Return False
            End If

            If targetUri.Segments.Count < 2 Then
                tbcContentTabs.SelectedTab = tabGeneral

                Dim errText As String = My.Resources.Common_InvalidIUrl_MissingFileName
                errProvider.SetError(lblTarget, errText)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errText, False)

                Return False
            End If

        Catch ex As Exception
            tbcContentTabs.SelectedTab = tabGeneral

            Dim errText As String = String.Format(My.Resources.Common_InvalidInputInField,
                                                  lblTarget.Text.TrimEnd(":"c))
            errProvider.SetError(lblTarget, errText)
            _cp.Show(Me, My.Resources.Common_InvalidInput, errText, False)

            Return False
        End Try

        ' Check if endpoint is already in use in any remark group
        Dim endpoints As New List(Of WebDavEndpoint)
        ' Gathers every WebDAV endpoint across all remark groups. The one being edited is excluded
        ' by ID, so keeping its own target does not count as a conflict.
        For Each remarkGroup In RemarkGroups.List.Values
            endpoints.AddRange(remarkGroup.Endpoints.Values.OfType(Of WebDavEndpoint).
                               Where(Function(e) _webDavEndpoint Is Nothing OrElse _webDavEndpoint.ID <> e.ID))
        Next

        ' This is exact string equality between the target as it would be saved and each stored
        ' Target.ToString.
        Dim savedTargetText As String = New Uri(targetPath.TrimEnd("/"c)).ToString
        If endpoints.Any(Function(e) savedTargetText.Equals(e.Target.ToString)) Then
            tbcContentTabs.SelectedTab = tabGeneral

            Dim errText As String = My.Resources.Common_InvalidInput_EndpointInUse
            errProvider.SetError(lblTarget, errText)
            _cp.Show(Me, My.Resources.Common_InvalidInput, errText, False)

            Return False
        End If

        ' Clears a callout left by an earlier failed save attempt.
        _cp.Hide()

        Return True
    End Function

    ''' <summary>
    ''' Returns True when the dialog state differs from its starting point. Save uses the result to
    ''' choose between OK and Ignore, and closing uses it to decide whether to prompt.
    ''' </summary>
    Private Function CheckForModifications() As Boolean
        If _webDavEndpoint Is Nothing Then
            ' Creating a new endpoint:
            ' First check if any value is changed from its initial state
            If Not ofsOutputFormat.SelectedValue = OutputFormatType.[Default] Then Return True
            ' For a new endpoint each control is compared with the defaults SetupUI set, and the
            ' first difference counts as a change.
            If Not String.IsNullOrEmpty(txtTargetPath.Text.Trim) Then Return True
            If Not rdbAnonymousAuthentication.Checked Then Return True
            If cbxEncryptData.Checked Then Return True
            If rdbEncryptionObfuscate.Checked Then Return True
            If rdbEncryptionEncrypt.Checked Then Return True
            If Not String.IsNullOrEmpty(txtPrePublishScript.Text.Trim) Then Return True
            If Not String.IsNullOrEmpty(txtPostPublishScript.Text.Trim) Then Return True
            If Convert.ToInt32(numExpiredRemarkPublicationOffset.Value) <> Core.Constants.DEFAULT_EXPIRED_REMARK_PUBLICATION_OFFSET Then Return True
            If cbxPublishRemarkTags.Checked Then Return True

        Else
            ' Check if output format has been modified
            Select Case ofsOutputFormat.SelectedValue
                Case OutputFormatType.[Default]
                    ' OfType gives Nothing when the stored format is the other type, so switching
                    ' the output format counts as a change.
                    Dim outputFormatDefault As OutputFormatDefault = _webDavEndpoint.OutputFormat.OfType(Of OutputFormatDefault)()
                    If outputFormatDefault Is Nothing Then Return True
                    If Not GetSelectedEncryptionOption() = outputFormatDefault.EncryptionOption Then Return True

                Case OutputFormatType.web
                    Dim outputFormatWeb As OutputFormatWeb = _webDavEndpoint.OutputFormat.OfType(Of OutputFormatWeb)()
                    If outputFormatWeb Is Nothing Then Return True
                    If Not cbxWithWebClient.Checked = outputFormatWeb.WithWebClient Then Return True

                Case Else
                    Throw New NotImplementedException(ofsOutputFormat.SelectedValue.ToString)
            End Select

            ' Check if target path has been modified
            If Not txtTargetPath.Text.Trim = _webDavEndpoint.Target.ToString Then Return True

            ' Check if the credentials have been configured or modified
            If rdbAnonymousAuthentication.Checked Then
                ' The authentication checks first compare the selected mode with the stored mode.
                ' The username and password fields are compared only when both use explicit
                ' credentials.
                If _webDavEndpoint.Credentials IsNot Nothing Then Return True

            ElseIf _webDavEndpoint.Credentials Is Nothing Then
                Return True

            Else
                If rdbWindowsAuthentication.Checked Then
                    If Not _webDavEndpoint.Credentials.UseDefaultCredentials Then Return True

                ElseIf _webDavEndpoint.Credentials.UseDefaultCredentials Then
                    Return True

                Else
                    ' Now we know for sure both the current credentials and webDavEndpoint.Credentials
                    ' are for username & password credentials
                    If Not txtUsername.Text.Trim = _webDavEndpoint.Credentials.Username Then Return True
                    ' The password is compared as typed, matching how it is saved.
                    If Not txtPassword.Text = _webDavEndpoint.Credentials.Password Then Return True
                End If
            End If

            ' Check if any scripts have been configured or modified
            If Not txtPrePublishScript.Text = _webDavEndpoint.PrePublishScript Then Return True
            If Not txtPostPublishScript.Text = _webDavEndpoint.PostPublishScript Then Return True

            ' The numeric control holds a Decimal, so it is converted to Integer to compare it
            ' with the stored offset.
            If Not Convert.ToInt32(numExpiredRemarkPublicationOffset.Value) = _webDavEndpoint.ExpiredRemarkPublicationOffset Then Return True
            If Not cbxPublishRemarkTags.Checked = _webDavEndpoint.PublishRemarkTags Then Return True

        End If

        Return False
    End Function

    ''' <summary>
    ''' Creates the endpoint with a new Guid on first save, then copies every setting from the
    ''' controls. Each save also marks it pending publication and clears its publishing date. This
    ''' runs only after IsValidUserInput passed, so the Uri constructor here gets text that already
    ''' parsed.
    ''' </summary>
    Private Sub UpdateWebDavEndpointChanges()
        If _webDavEndpoint Is Nothing Then
            _webDavEndpoint = WebDavEndpoint.CreateWebDavEndpoint(Guid.NewGuid)
        End If

        ' The same Trim and TrimEnd are used as in validation, so the duplicate check compared
        ' exactly the text stored here.
        _webDavEndpoint.Target = New Uri(txtTargetPath.Text.Trim.TrimEnd("/"c))
        _webDavEndpoint.PendingPublication = True
        _webDavEndpoint.PublishingDate = Nothing

        _webDavEndpoint.ExpiredRemarkPublicationOffset = Convert.ToInt32(numExpiredRemarkPublicationOffset.Value)
        _webDavEndpoint.PublishRemarkTags = cbxPublishRemarkTags.Checked

        If rdbCredentials.Checked Then
            ' The username is trimmed and the password is stored exactly as typed.
            _webDavEndpoint.Credentials = EndpointCredentials.Create(txtUsername.Text.Trim,
                                                                     txtPassword.Text)
        ElseIf rdbWindowsAuthentication.Checked Then
            _webDavEndpoint.Credentials = EndpointCredentials.Create()
        Else
            ' No credentials - anonymous authentication
            _webDavEndpoint.Credentials = Nothing
        End If

        _webDavEndpoint.PrePublishScript = txtPrePublishScript.Text.Trim
        _webDavEndpoint.PostPublishScript = txtPostPublishScript.Text.Trim

        Select Case ofsOutputFormat.SelectedValue
            Case OutputFormatType.[Default]
                ' The encryption value depends on the group type; see GetSelectedEncryptionOption.
                _webDavEndpoint.OutputFormat = New OutputFormatDefault(GetSelectedEncryptionOption)

            Case OutputFormatType.web
                _webDavEndpoint.OutputFormat = New OutputFormatWeb(cbxWithWebClient.Checked)

            Case Else
                Throw New NotImplementedException(ofsOutputFormat.SelectedValue.ToString)
        End Select
    End Sub

    Private Function GetSelectedEncryptionOption() As EncryptionOption
        If ofsOutputFormat.SelectedValue = OutputFormatType.web Then
            Return EncryptionOption.None

        End If
        If _targetRemarkGroupType = RemarkGroupType.Mobile Then
            Return If(cbxEncryptData.Checked,
                      EncryptionOption.Encrypt,
                      EncryptionOption.None)

        ElseIf rdbEncryptionEncrypt.Checked Then
            Return EncryptionOption.Encrypt

        ElseIf rdbEncryptionObfuscate.Checked Then
            Return EncryptionOption.Obfuscate

        Else
            Return EncryptionOption.None
        End If
    End Function

    ''' <summary>
    ''' Reverses GetSelectedEncryptionOption when a stored value is loaded into the controls.
    ''' </summary>
    Private Sub InitializeEncryptionOption(encryptionOption As EncryptionOption)
        If _targetRemarkGroupType = RemarkGroupType.Mobile Then
            cbxEncryptData.Checked = encryptionOption <> EncryptionOption.None
        Else
            ' Each comparison is a Boolean, so exactly one of the three radios ends up checked for
            ' any of the three values.
            rdbEncryptionNone.Checked = encryptionOption = EncryptionOption.None
            rdbEncryptionObfuscate.Checked = encryptionOption = EncryptionOption.Obfuscate
            rdbEncryptionEncrypt.Checked = encryptionOption = EncryptionOption.Encrypt
        End If
    End Sub

    ''' <summary>
    ''' Moves focus to the target box once the form has loaded, but only when creating a new
    ''' endpoint.
    ''' </summary>
    Private Sub Form_Load(sender As Object,
                          e As EventArgs) Handles MyBase.Load
        If _webDavEndpoint Is Nothing Then txtTargetPath.[Select]()
    End Sub

    Private Sub ofsOutputFormat_SelectionChanged(sender As Object, e As EventArgs) _
        Handles ofsOutputFormat.SelectionChanged
        lblPrivacy.Visible = Not ofsOutputFormat.SelectedValue = OutputFormatType.web
        cbxEncryptData.Visible = Not ofsOutputFormat.SelectedValue = OutputFormatType.web _
                                 AndAlso _targetRemarkGroupType = RemarkGroupType.Mobile
        cbxWithWebClient.Visible = ofsOutputFormat.SelectedValue = OutputFormatType.web

        ' Remarks Configuration
        tlpRemarkTags.Visible = ofsOutputFormat.SelectedValue = OutputFormatType.web

        ' Encryption Options:
        tlpEncryptMessageFile.Visible = Not ofsOutputFormat.SelectedValue = OutputFormatType.web _
                                        AndAlso _targetRemarkGroupType = RemarkGroupType.Default

        If ofsOutputFormat.SelectedValue = OutputFormatType.[Default] Then
            txtTargetPath.TextWatermark = My.Resources.frmWebDavEndpoint_Url_Watermark_Default

            Dim path As String = txtTargetPath.Text.Trim

            If path.EndsWith(".js") Then
                txtTargetPath.Text = IO.Path.ChangeExtension(path, "priradex")
            End If
        Else
            txtTargetPath.TextWatermark = My.Resources.frmWebDavEndpoint_Url_Watermark_Web

            Dim path As String = txtTargetPath.Text.Trim

            If path.EndsWith(".priradex") Then
                txtTargetPath.Text = IO.Path.ChangeExtension(path, "js")
            End If

        End If
    End Sub

    Private Sub rdbCredentials_CheckedChanged(sender As Object,
                                              e As EventArgs) _
        Handles rdbCredentials.CheckedChanged
        ' Disabled fields keep their text, but save and comparison read the radios first, so that
        ' text is ignored unless explicit credentials are selected.
        txtUsername.Enabled = rdbCredentials.Checked
        txtPassword.Enabled = rdbCredentials.Checked
    End Sub

    ''' <summary>
    ''' Invalid input keeps the dialog open. If nothing changed, the result is Ignore, so the caller
    ''' can tell the dialog closed without edits. If something changed, the result is OK after the
    ''' endpoint is updated; setting DialogResult closes a dialog shown modally.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object,
                              e As EventArgs) _
        Handles btnSave.Click
        If Not IsValidUserInput() Then Return

        If CheckForModifications() Then
            ' Ask for confirmation when the target path of an existing endpoint has changed
            If _webDavEndpoint IsNot Nothing Then
                Dim savePrompt As String = String.Empty
                Dim askForPublicationRepeat As Boolean = False

                ' A confirmation is needed only for an edited endpoint whose target text changed,
                ' in the Default format or in the web format without the web client. The message
                ' depends on the client that reads the target.
                If ofsOutputFormat.SelectedValue = OutputFormatType.[Default] Then
                    If Not txtTargetPath.Text.Trim = _webDavEndpoint.Target.ToString Then
                        savePrompt = If(_targetRemarkGroupType = RemarkGroupType.[Default],
                                        My.Resources.Common_Endpoint_TargetPath_Changed_DesktopClient,
                                        My.Resources.Common_Endpoint_TargetPath_Changed_MobileClient)
                        askForPublicationRepeat = True
                    End If

                ElseIf ofsOutputFormat.SelectedValue = OutputFormatType.web Then
                    If cbxWithWebClient.Checked = False Then
                        If Not txtTargetPath.Text.Trim = _webDavEndpoint.Target.ToString Then
                            savePrompt = My.Resources.Common_Endpoint_TargetPath_Changed_WebClient
                            askForPublicationRepeat = True
                        End If
                    End If
                End If

                If askForPublicationRepeat Then
                    ' No is the default button. Answering No returns before anything is written,
                    ' so the dialog stays open with the edits intact.
                    If MessageBox.Show(Me.Owner,
                                       savePrompt,
                                       My.Resources.Common_ProductName,
                                       MessageBoxButtons.YesNo,
                                       MessageBoxIcon.Information,
                                       MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        Return
                    End If
                End If
            End If

            UpdateWebDavEndpointChanges()
            DialogResult = DialogResult.OK

        Else
            DialogResult = DialogResult.Ignore

        End If
    End Sub

    Private Sub frmWebDavEndpoint_FormClosing(sender As Object,
                                              e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a Cancel result outside an application exit is checked, so the OK and Ignore
        ' results set by save close without a prompt. If there are no changes, or the
        ' unsaved-changes dialog returns OK, the close goes ahead as Cancel. Any other answer
        ' cancels the close.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso DialogResult = DialogResult.Cancel Then
            ' Prompt the usr in case of unsaved changes when the form closes
            Dim userChoice = DialogResult.OK
            If CheckForModifications() Then
                Using dlgUnsavedChanges As New frmUnsavedChanges
                    userChoice = dlgUnsavedChanges.ShowDialog()
                End Using
            End If

            If userChoice = DialogResult.OK Then
                DialogResult = DialogResult.Cancel

            Else
                e.Cancel = True
            End If
        End If
    End Sub
End Class
