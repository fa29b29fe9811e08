' Provides the modal dialog for creating or editing an FTP publishing endpoint for a remark group
' of type Default or Mobile. SetupUI fills the controls from the passed endpoint, or from defaults
' when none is passed. Event handlers keep visibility, enabled state and the target's file
' extension in step with the chosen output format. On save, IsValidUserInput runs first, then
' CheckForModifications, and only then UpdateFtpEndpointChanges writes the controls back into
' _ftpEndpoint. The caller reads the result from the FtpEndpoint property and the DialogResult.
' FormClosing uses the same change check to ask before discarding edits.
Imports System.IO
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints

Public Class frmFtpEndpoint

    ''' <summary>
    ''' Shows validation messages as callouts; IsValidUserInput shows one per failed check and hides
    ''' it once all checks pass.
    ''' </summary>
    Private ReadOnly _cp As New Utils.UI.Forms.CalloutProvider(True)
    ''' <summary>
    ''' Chooses the help link, which encryption controls are used and which encryption option is
    ''' read. Only Default and Mobile are handled; any other value makes SetupUI throw.
    ''' </summary>
    Private ReadOnly _targetRemarkGroupType As RemarkGroupType
    ''' <summary>
    ''' Stays Nothing for a new endpoint until UpdateFtpEndpointChanges creates it on save. While it
    ''' is Nothing, CheckForModifications compares the controls against default values instead of
    ''' stored ones.
    ''' </summary>
    Private _ftpEndpoint As FtpEndpoint
    ''' <summary>
    ''' For Default groups, the "Encrypt" option can be selected only when this is True.
    ''' </summary>
    Private ReadOnly _hasRemarkGroupActiveCertificate As Boolean

    Public ReadOnly Property FtpEndpoint As FtpEndpoint
        Get
            Return _ftpEndpoint
        End Get
    End Property

    ''' <summary>
    ''' Used for a new endpoint. The fields are set before SetupUI runs because SetupUI reads them.
    ''' </summary>
    Public Sub New(ByVal targetRemarkGroupType As RemarkGroupType, Optional ByVal hasRemarkGroupActiveCertificate As Boolean = False)
        _targetRemarkGroupType = targetRemarkGroupType
        _hasRemarkGroupActiveCertificate = hasRemarkGroupActiveCertificate

        Me.InitializeComponent()
        Me.SetupUI()
    End Sub

    ''' <summary>
    ''' Used to edit an existing endpoint. The passed instance itself is filled in on save, not a
    ''' copy made here.
    ''' </summary>
    Public Sub New(ByVal targetRemarkGroupType As RemarkGroupType, ByVal ftpEndpoint As FtpEndpoint, Optional ByVal hasRemarkGroupActiveCertificate As Boolean = False)
        _targetRemarkGroupType = targetRemarkGroupType
        _ftpEndpoint = ftpEndpoint
        _hasRemarkGroupActiveCertificate = hasRemarkGroupActiveCertificate

        Me.InitializeComponent()
        Me.SetupUI()
    End Sub

#Region " Helper "

    ''' <summary>
    ''' Sets up the controls that depend on the group type, loads the endpoint or default values,
    ''' and finally runs the format handler so visibility matches the loaded state.
    ''' </summary>
    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.EndpointFtp)

        Select Case _targetRemarkGroupType
            Case RemarkGroupType.Default
                Me.lnkHelp.Target = Help.HelpLinkType.PublishFtpEndpoint

                ' Without an active certificate, the Encrypt option is disabled and an info icon
                ' with a tooltip explains why.
                Me.rdbEncryptionEncrypt.Enabled = _hasRemarkGroupActiveCertificate
                If (_hasRemarkGroupActiveCertificate = False) Then
                    Me.pbxEncryptionEncryptInfo.Visible = True

                    Me.ToolTip1.SetToolTip(Me.pbxEncryptionEncryptInfo, My.Resources.Endpoint_EncryptionOption_Encrypt_NoActiveCertificate)
                Else
                    Me.pbxEncryptionEncryptInfo.Visible = False
                End If

            Case RemarkGroupType.Mobile
                Me.lnkHelp.Target = Help.HelpLinkType.MobilePublishFtpEndpoint

                ' Mobile groups use a single checkbox instead of the three encryption radio
                ' buttons; see GetSelectedEncryptionOption.
                Me.cbxEncryptData.Text = My.Resources.Endpoint_EncryptData

            Case Else
                Throw New NotImplementedException(_targetRemarkGroupType.ToString())
        End Select


        ' Setting Checked here raises the CheckedChanged handlers below when the value changes, so
        ' the enabled state of the credential and SSL controls follows the loaded values.
        If (_ftpEndpoint Is Nothing = False) Then

            Me.txtTargetPath.Text = _ftpEndpoint.Target.ToString()

            If (_ftpEndpoint.Credentials Is Nothing = False) Then
                Me.rdbCredentials.Checked = True

                Me.txtUsername.Text = _ftpEndpoint.Credentials.Username
                Me.txtPassword.Text = _ftpEndpoint.Credentials.Password
            Else
                Me.rdbAnonymousAuthentication.Checked = True
            End If

            Me.cbxUseSSL.Checked = _ftpEndpoint.UseSSL
            ' Both SSL sub-options are shown as set only while SSL is on, which matches what
            ' UpdateFtpEndpointChanges stores when SSL is off.
            Me.cbxIgnoreCertificateErrors.Checked = (Me.cbxUseSSL.Checked AndAlso _ftpEndpoint.IgnoreCertificateErrors)
            Me.rdbEncryptionModeImplicit.Checked = (Me.cbxUseSSL.Checked AndAlso _ftpEndpoint.EncryptionMode = FtpEncryptionMode.Implicit)
            Me.cbxUsePassive.Checked = _ftpEndpoint.UsePassive

            Me.txtPrePublishScript.Text = _ftpEndpoint.PrePublishScript
            Me.txtPostPublishScript.Text = _ftpEndpoint.PostPublishScript

            Me.numExpiredRemarkPublicationOffset.Value = _ftpEndpoint.ExpiredRemarkPublicationOffset
            Me.cbxPublishRemarkTags.Checked = _ftpEndpoint.PublishRemarkTags

            ' The stored output format is cast to its concrete class, so the type-specific
            ' settings can be loaded.
            Select Case _ftpEndpoint.OutputFormat.Type
                Case OutputFormatType.Default
                    Dim outputFormat As OutputFormatDefault = _ftpEndpoint.OutputFormat.OfType(Of OutputFormatDefault)()

                    Me.ofsOutputFormat.SelectedValue = OutputFormatType.Default
                    Me.InitializeEncryptionOption(outputFormat.EncryptionOption)

                Case OutputFormatType.Web
                    Dim outputFormat As OutputFormatWeb = _ftpEndpoint.OutputFormat.OfType(Of OutputFormatWeb)()

                    Me.ofsOutputFormat.SelectedValue = OutputFormatType.Web
                    Me.cbxWithWebClient.Checked = outputFormat.WithWebClient

                Case Else
                    Throw New NotImplementedException("F7C5")
            End Select
        Else
            ' Defaults for a new endpoint. CheckForModifications treats exactly these values as
            ' "unchanged".
            Me.ofsOutputFormat.SelectedValue = OutputFormatType.Default
            Me.numExpiredRemarkPublicationOffset.Value = Core.Constants.DEFAULT_EXPIRED_REMARK_PUBLICATION_OFFSET
            Me.InitializeEncryptionOption(EncryptionOption.None)
        End If


        Me.txtTargetPath.Select()
        ' This runs the handler once so visibility and watermark match the loaded format. It can
        ' also rewrite the extension of a loaded target, for example ".js" to ".priradex" for the
        ' Default format.
        Me.ofsOutputFormat_SelectionChanged(Me.ofsOutputFormat, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure: target present, credentials
    ''' complete, target a valid ftp URI with a file name, and target not used by another FTP
    ''' endpoint. Each failure switches to the General tab, marks the field and shows a callout.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        Dim targetPath As String = Me.txtTargetPath.Text.Trim

        If (String.IsNullOrEmpty(targetPath)) Then
            ' Blockierende Eingabe: Zielpfad fehlt

            Me.tbcContentTabs.SelectedTab = Me.tabGeneral

            ' The label text with its trailing colon removed names the field in the message, e.g.
            ' "Target:" becomes "Target".
            Dim err As String = String.Format(My.Resources.Common_InvalidInputInField, Me.lblTarget.Text.TrimEnd(":"c))
            Me.errProvider.SetError(Me.lblTarget, err)
            Me._cp.Show(Me, My.Resources.Common_InvalidInput, err, False)
            Return False
        Else
            If (Me.rdbCredentials.Checked) Then
                ' The username must contain non-whitespace characters, but the password only has
                ' to be non-empty. A password of spaces passes and is stored as entered.
                If (String.IsNullOrWhiteSpace(Me.txtUsername.Text)) Then
                    ' Blockierende Eingabe: Benutzername fehlt

                    Me.tbcContentTabs.SelectedTab = Me.tabGeneral

                    Dim err As String = String.Format(My.Resources.Common_RequiredField, Me.lblUsername.Text.TrimEnd(":"c))
                    Me.errProvider.SetError(Me.lblUsername, err)
                    Me._cp.Show(Me, My.Resources.Common_IncompleteInput, err, False)
                    Return False

                ElseIf (String.IsNullOrEmpty(Me.txtPassword.Text)) Then
                    ' Blockierende Eingabe: Kennwort fehlt

                    Me.tbcContentTabs.SelectedTab = Me.tabGeneral

                    Dim err As String = String.Format(My.Resources.Common_RequiredField, Me.lblPassword.Text.TrimEnd(":"c))
                    Me.errProvider.SetError(Me.lblPassword, err)
                    Me._cp.Show(Me, My.Resources.Common_IncompleteInput, err, False)
                    Return False
                End If
            End If


            Try
                ' The trailing slash is removed before parsing, just as on save. A string that is
                ' not an absolute URI makes the constructor throw, which the Catch below reports.
                Dim targetAsUri As New Uri(targetPath.TrimEnd("/"c))

                If (targetAsUri.Scheme <> Uri.UriSchemeFtp) Then
                    ' Blockierende Eingabe: Ungültiges Zielpfadformat

                    Me.tbcContentTabs.SelectedTab = Me.tabGeneral

                    Dim err As String = My.Resources.Common_InvalidUrl_ftp
                    Me.errProvider.SetError(Me.lblTarget, err)
                    Me._cp.Show(Me, My.Resources.Common_InvalidInput, err, False)
                    Return False
                Else
                    If (targetAsUri.Segments.Count < 2) Then
                        ' Blockierende Eingabe: Ungültiges Zielpfadformat; Dateinamen fehlt

                        Me.tbcContentTabs.SelectedTab = Me.tabGeneral

                        Dim err As String = My.Resources.Common_InvalidIUrl_MissingFileName
                        Me.errProvider.SetError(Me.lblTarget, err)
                        Me._cp.Show(Me, My.Resources.Common_InvalidInput, err, False)
                        Return False
                    End If
                End If

            Catch ex As Exception
                ' Blockierende Eingabe: Ungültiges Zielpfadformat

                Me.tbcContentTabs.SelectedTab = Me.tabGeneral

                Dim err As String = String.Format(My.Resources.Common_InvalidInputInField, Me.lblTarget.Text.TrimEnd(":"c))
                Me.errProvider.SetError(Me.lblTarget, err)
                Me._cp.Show(Me, My.Resources.Common_InvalidInput, err, False)
                Return False
            End Try


            ' Collects the FTP endpoints of all remark groups, leaving out the endpoint being
            ' edited by its ID. Keeping its own target therefore does not count as a conflict.
            Dim activeFtpEndpointsInApp As New List(Of FtpEndpoint)
            For Each r As RemarkGroup In RemarkGroups.List.Values
                activeFtpEndpointsInApp.AddRange(r.Endpoints.Values.OfType(Of FtpEndpoint).Where(Function(e) ((Me._ftpEndpoint Is Nothing) OrElse (Me._ftpEndpoint.ID <> e.ID))))
            Next
            ' The trimmed input is normalized the same way as on save and compared as a Uri
            ' against each stored target.
            Dim normalizedTarget As New Uri(targetPath.TrimEnd("/"c))
            If (activeFtpEndpointsInApp.Any(Function(e) (normalizedTarget.Equals(e.Target)))) Then
                ' Blockierende Eingabe: Ungültiger URL; Konflikt mit anderem Endpoint

                Me.tbcContentTabs.SelectedTab = Me.tabGeneral

                Dim err As String = My.Resources.Common_InvalidInput_EndpointInUse
                Me.errProvider.SetError(Me.lblTarget, err)
                Me._cp.Show(Me, My.Resources.Common_InvalidInput, err, False)
                Return False
            End If
        End If


        ' Reached only when every check passed.
        Me._cp.Hide()
        Return True
    End Function

    ''' <summary>
    ''' Returns True at the first difference found. A new endpoint is compared against the defaults
    ''' that SetupUI sets; an existing one is compared field by field against its stored values.
    ''' </summary>
    Private Function CheckForModifications() As Boolean
        If (Me._ftpEndpoint Is Nothing) Then
            ' Each check below is the opposite of a default set in SetupUI or by the form
            ' designer: Default format, empty target, anonymous login, no SSL, passive mode, no
            ' encryption, no scripts, default offset, tags off.
            If (Me.ofsOutputFormat.SelectedValue <> OutputFormatType.Default) Then
                Return True
            End If

            If (String.IsNullOrEmpty(Me.txtTargetPath.Text.Trim()) = False) Then
                Return True
            End If

            If (Me.rdbAnonymousAuthentication.Checked = False) Then
                Return True
            End If

            If (Me.cbxUseSSL.Checked) Then
                Return True
            End If

            If (Me.cbxUsePassive.Checked = False) Then
                Return True
            End If

            If (Me.cbxEncryptData.Checked) Then
                Return True
            End If

            If (Me.rdbEncryptionObfuscate.Checked) Then
                Return True
            End If
            If (Me.rdbEncryptionEncrypt.Checked) Then
                Return True
            End If

            If (String.IsNullOrEmpty(Me.txtPrePublishScript.Text.Trim()) = False) Then
                Return True
            End If

            If (String.IsNullOrEmpty(Me.txtPostPublishScript.Text.Trim()) = False) Then
                Return True
            End If

            If (Convert.ToInt32(Me.numExpiredRemarkPublicationOffset.Value) <> Core.Constants.DEFAULT_EXPIRED_REMARK_PUBLICATION_OFFSET) Then
                Return True
            End If

            If (Me.cbxPublishRemarkTags.Checked = True) Then
                Return True
            End If
        Else
            '
            ' Output Format
            '

            Select Case Me.ofsOutputFormat.SelectedValue
                Case OutputFormatType.Default
                    Dim outputFormat As OutputFormatDefault = Me._ftpEndpoint.OutputFormat.OfType(Of OutputFormatDefault)()
                    ' A Nothing result means the stored format is of another type, so switching
                    ' the format counts as a change.
                    If (outputFormat Is Nothing) Then
                        Return True

                    ElseIf (Me.GetSelectedEncryptionOption() <> outputFormat.EncryptionOption) Then
                        Return True
                    End If

                Case OutputFormatType.Web
                    Dim outputFormat As OutputFormatWeb = Me._ftpEndpoint.OutputFormat.OfType(Of OutputFormatWeb)()
                    If (outputFormat Is Nothing) Then
                        Return True

                    ElseIf (Me.cbxWithWebClient.Checked <> outputFormat.WithWebClient) Then
                        Return True
                    End If

                Case Else
                    Throw New NotImplementedException("65BF")
            End Select

            '
            ' Target
            '

            If (Me.txtTargetPath.Text.Trim <> Me._ftpEndpoint.Target.ToString) Then
                Return True
            End If

            '
            ' User Credentials
            '

            If (Me.rdbAnonymousAuthentication.Checked = True) Then
                If (Me._ftpEndpoint.Credentials Is Nothing = False) Then
                    Return True
                End If

            Else
                If (Me._ftpEndpoint.Credentials Is Nothing) Then
                    Return True

                ElseIf (Me.txtUsername.Text.Trim <> Me._ftpEndpoint.Credentials.Username) Then
                    Return True

                ElseIf (Me.txtPassword.Text <> Me._ftpEndpoint.Credentials.Password) Then
                    Return True
                End If
            End If

            '
            ' SSL
            '

            If (Me.cbxUseSSL.Checked <> Me._ftpEndpoint.UseSSL) Then
                Return True

            ElseIf (Me.cbxUseSSL.Checked AndAlso
                    Me.cbxIgnoreCertificateErrors.Checked <> Me._ftpEndpoint.IgnoreCertificateErrors) Then
                Return True

            ElseIf (Me.cbxUseSSL.Checked AndAlso
                    Me.GetSelectedEncryptionMode() <> Me._ftpEndpoint.EncryptionMode) Then
                Return True
            End If

            '
            ' Connection Mode
            '

            If (Me.cbxUsePassive.Checked <> Me._ftpEndpoint.UsePassive) Then
                Return True
            End If

            '
            ' Pre- and Post-Publish Scripts
            '

            If (Me.txtPrePublishScript.Text <> Me._ftpEndpoint.PrePublishScript) Then
                Return True
            End If
            If (Me.txtPostPublishScript.Text <> Me._ftpEndpoint.PostPublishScript) Then
                Return True
            End If

            '
            ' Expired Remark Publication Offset
            '

            If (Convert.ToInt32(Me.numExpiredRemarkPublicationOffset.Value) <> Me._ftpEndpoint.ExpiredRemarkPublicationOffset) Then
                Return True
            End If


            '
            ' Publish Remark Tags
            '

            If (Me.cbxPublishRemarkTags.Checked <> Me._ftpEndpoint.PublishRemarkTags) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Writes the control values into _ftpEndpoint. For a new endpoint it first creates one with a
    ''' fresh Guid. Call it only after IsValidUserInput, because the Uri constructor throws on
    ''' invalid text.
    ''' </summary>
    Private Sub UpdateFtpEndpointChanges()
        If (Me._ftpEndpoint Is Nothing) Then
            Me._ftpEndpoint = FtpEndpoint.CreateFtpEndpoint(Guid.NewGuid())
        End If

        '
        ' Endpoint Setup
        '

        Me._ftpEndpoint.Target = New Uri(Me.txtTargetPath.Text.Trim().TrimEnd("/"c))
        ' Every save marks the endpoint for publishing again and clears the last publishing date,
        ' even if only a minor setting changed.
        Me._ftpEndpoint.PendingPublication = True
        Me._ftpEndpoint.PublishingDate = Nothing

        Me._ftpEndpoint.ExpiredRemarkPublicationOffset = Me.numExpiredRemarkPublicationOffset.Value
        Me._ftpEndpoint.PublishRemarkTags = Me.cbxPublishRemarkTags.Checked


        '
        ' Authentication
        '

        If (Me.rdbCredentials.Checked) Then
            Me._ftpEndpoint.Credentials = EndpointCredentials.Create(Me.txtUsername.Text.Trim, Me.txtPassword.Text)
        Else
            Me._ftpEndpoint.Credentials = Nothing
        End If

        '
        ' SSL
        '

        Me._ftpEndpoint.UseSSL = Me.cbxUseSSL.Checked
        ' With SSL off, the stored options are reset to False and None, whatever the hidden
        ' controls still show.
        If (Me._ftpEndpoint.UseSSL) Then
            Me._ftpEndpoint.IgnoreCertificateErrors = Me.cbxIgnoreCertificateErrors.Checked
            Me._ftpEndpoint.EncryptionMode = Me.GetSelectedEncryptionMode()
        Else
            Me._ftpEndpoint.IgnoreCertificateErrors = False
            Me._ftpEndpoint.EncryptionMode = FtpEncryptionMode.None
        End If


        '
        ' Connection Mode
        '

        Me._ftpEndpoint.UsePassive = Me.cbxUsePassive.Checked


        '
        ' Pre and Post Publishing Script
        '

        Me._ftpEndpoint.PrePublishScript = Me.txtPrePublishScript.Text.Trim
        Me._ftpEndpoint.PostPublishScript = Me.txtPostPublishScript.Text.Trim

        '
        ' Output Format
        '

        Select Case Me.ofsOutputFormat.SelectedValue
            Case OutputFormatType.Default
                ' A new format object replaces the old one, so settings of the previously stored
                ' format type are not kept.
                Me._ftpEndpoint.OutputFormat = New OutputFormatDefault(Me.GetSelectedEncryptionOption())

            Case OutputFormatType.Web
                Me._ftpEndpoint.OutputFormat = New OutputFormatWeb(Me.cbxWithWebClient.Checked)

            Case Else
                Throw New NotImplementedException(Me.ofsOutputFormat.SelectedValue.ToString())
        End Select
    End Sub

#Region " Getter / Setter Helper "

    Private Function GetSelectedEncryptionOption() As EncryptionOption
        If (Me.ofsOutputFormat.SelectedValue = OutputFormatType.Web) Then
            Return EncryptionOption.None

        ElseIf (Me._targetRemarkGroupType = RemarkGroupType.Mobile) Then
            Return If(Me.cbxEncryptData.Checked = True, EncryptionOption.Encrypt, EncryptionOption.None)

        ElseIf (Me.rdbEncryptionEncrypt.Checked = True) Then
            Return EncryptionOption.Encrypt

        ElseIf (Me.rdbEncryptionObfuscate.Checked = True) Then
            Return EncryptionOption.Obfuscate

        Else
            Return EncryptionOption.None
        End If
    End Function

    ''' <summary>
    ''' Returns None whenever SSL is off or neither mode button is checked, matching what is saved
    ''' for the non-SSL case.
    ''' </summary>
    Private Function GetSelectedEncryptionMode() As FtpEncryptionMode
        If (Me.cbxUseSSL.Checked) Then
            If (Me.rdbEncryptionModeExplicit.Checked) Then
                Return FtpEncryptionMode.Explicit

            ElseIf (Me.rdbEncryptionModeImplicit.Checked) Then
                Return FtpEncryptionMode.Implicit

            Else
                Return FtpEncryptionMode.None
            End If
        Else
            Return FtpEncryptionMode.None
        End If
    End Function


    ''' <summary>
    ''' Sets either the Mobile checkbox or the three Default radio buttons, depending on the group
    ''' type; the controls of the other group type are left untouched.
    ''' </summary>
    Private Sub InitializeEncryptionOption(ByVal encryptionOption As EncryptionOption)
        If (Me._targetRemarkGroupType = RemarkGroupType.Mobile) Then
            Me.cbxEncryptData.Checked = encryptionOption
        Else
            Me.rdbEncryptionNone.Checked = (encryptionOption = EncryptionOption.None)
            Me.rdbEncryptionObfuscate.Checked = (encryptionOption = EncryptionOption.Obfuscate)
            Me.rdbEncryptionEncrypt.Checked = (encryptionOption = EncryptionOption.Encrypt)
        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Only for a new endpoint is the focus put back on the target field once the form is shown.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (Me._ftpEndpoint Is Nothing) Then Me.txtTargetPath.Select()
    End Sub

    Private Sub ofsOutputFormat_SelectionChanged(ByVal o As Object, ByVal e As EventArgs) Handles ofsOutputFormat.SelectionChanged
        Me.lblPrivacy.Visible = (Me.ofsOutputFormat.SelectedValue <> OutputFormatType.Web)
        Me.cbxEncryptData.Visible = ((Me.ofsOutputFormat.SelectedValue <> OutputFormatType.Web) AndAlso (Me._targetRemarkGroupType = RemarkGroupType.Mobile))

        Me.cbxWithWebClient.Visible = (Me.ofsOutputFormat.SelectedValue = OutputFormatType.Web)
        Me.tlpRemarkTags.Visible = (Me.ofsOutputFormat.SelectedValue = OutputFormatType.Web)
        Me.tlpEncryptMessageFile.Visible = ((Me.ofsOutputFormat.SelectedValue <> OutputFormatType.Web) AndAlso (Me._targetRemarkGroupType = RemarkGroupType.Default))

        If (Me.ofsOutputFormat.SelectedValue = OutputFormatType.Default) Then
            Me.txtTargetPath.TextWatermark = My.Resources.frmFtpEndpoint_TargetPath_Watermark_Default

            Dim targetPath As String = Me.txtTargetPath.Text.Trim
            If (targetPath.EndsWith(".js")) Then
                Me.txtTargetPath.Text = Path.ChangeExtension(targetPath, "priradex")
            End If
        Else
            Me.txtTargetPath.TextWatermark = My.Resources.frmFtpEndpoint_TargetPath_Watermark_Web

            Dim targetPath As String = Me.txtTargetPath.Text.Trim
            If (targetPath.EndsWith(".priradex")) Then
                Me.txtTargetPath.Text = Path.ChangeExtension(targetPath, "js")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Username and password can be edited only while the credentials option is selected.
    ''' </summary>
    Private Sub rdbCredentials_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCredentials.CheckedChanged
        Me.txtUsername.Enabled = Me.rdbCredentials.Checked
        Me.txtPassword.Enabled = Me.rdbCredentials.Checked
    End Sub

    Private Sub cbxUseSSL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUseSSL.CheckedChanged
        Me.cbxIgnoreCertificateErrors.Enabled = Me.cbxUseSSL.Checked
        Me.tlpEncryptionMode.Enabled = Me.cbxUseSSL.Checked
    End Sub

    ''' <summary>
    ''' Closes the dialog with OK after saving when something changed, and with Ignore when nothing
    ''' changed, so the caller can tell the two apart. On a validation failure the dialog stays
    ''' open.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If (Me.IsValidUserInput()) Then
            If (Me.CheckForModifications()) Then
                ' Only edits of an existing endpoint can prompt. A new endpoint has no previous
                ' target that clients might still use.
                If (Me._ftpEndpoint Is Nothing = False) Then
                    Dim message As String = String.Empty
                    Dim showMessage As Boolean = False

                    If (Me.ofsOutputFormat.SelectedValue = OutputFormatType.Default) Then
                        If (Me.txtTargetPath.Text.Trim <> Me._ftpEndpoint.Target.ToString) Then
                            message = If(Me._targetRemarkGroupType = RemarkGroupType.Default, My.Resources.Common_Endpoint_TargetPath_Changed_DesktopClient, My.Resources.Common_Endpoint_TargetPath_Changed_MobileClient)
                            showMessage = True
                        End If

                    ElseIf (Me.ofsOutputFormat.SelectedValue = OutputFormatType.Web) Then
                        ' For Web with a web client, a changed target gives no warning.
                        If (Me.cbxWithWebClient.Checked = False) Then
                            If (Me.txtTargetPath.Text.Trim <> Me._ftpEndpoint.Target.ToString) Then
                                message = My.Resources.Common_Endpoint_TargetPath_Changed_WebClient
                                showMessage = True
                            End If
                        End If
                    End If

                    ' The prompt defaults to No. Answering No returns without saving and leaves
                    ' the dialog open.
                    If (showMessage AndAlso MessageBox.Show(Me.Owner, message, My.Resources.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No) Then
                        Return
                    End If
                End If

                Me.UpdateFtpEndpointChanges()
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Else
                Me.DialogResult = Windows.Forms.DialogResult.Ignore
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the dialog is closing as Cancel, for example through the close box. Closing
    ''' after OK or Ignore, or through Application.Exit, skips the check.
    ''' </summary>
    Private Sub frmFtpEndpoint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If (e.CloseReason = CloseReason.ApplicationExitCall) Then Return
        If (Me.DialogResult <> Windows.Forms.DialogResult.Cancel) Then Return

        Dim result As Windows.Forms.DialogResult = Windows.Forms.DialogResult.OK

        ' Without changes, result stays OK and the dialog closes at once. With changes,
        ' frmUnsavedChanges decides.
        If (Me.CheckForModifications()) Then
            Using dlgUnsavedChanges As New frmUnsavedChanges
                result = dlgUnsavedChanges.ShowDialog
            End Using
        End If

        ' OK discards the edits and closes with Cancel. Any other answer cancels the close and
        ' keeps the dialog open.
        If (result = Windows.Forms.DialogResult.OK) Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
