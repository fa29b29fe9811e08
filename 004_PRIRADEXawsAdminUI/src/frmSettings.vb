' Edits the application's shared settings in a dialog. The sections are the e-mail server,
' external-recipient notification and default language, a Microsoft Teams preview channel, default
' and additional directory services, and the web proxy. On load, each Load method copies one
' section of Core.Settings into the controls. From then on the controls hold the pending values,
' together with a field for the chosen Teams channel and the directory-service objects kept in a
' grid column. Save runs IsValidUserInput, which stops at the first bad field, and then
' StoreSettings writes every section back and persists it. Closing without saving compares the
' controls with the settings through CheckForModifications and asks before discarding changes.
Imports System.Globalization
Imports System.Net
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI.ExtensionMethods
Imports PRIRADEX.aws.Admin.UI.Forms
Imports PRIRADEX.Utils.UI
Imports PRIRADEX.Utils.UI.Forms

Public Class frmSettings
    ''' <summary>
    ''' Tells the constructor which tab to show first; None and any unlisted value fall back to the
    ''' external recipients tab in SetupUI.
    ''' </summary>
    Public Enum SettingsTab
        None
        ExternalRecipients
        Email
        MicrosoftTeams
        DirectoryServices
        WebProxy
    End Enum


#Region "Private members"

    ''' <summary>
    ''' Placeholder item for the language combo box that stands for "no specific language", stored
    ''' as Nothing in the settings. It has a DisplayName property like CultureInfo, so one
    ''' DisplayMember serves both kinds of item. With no fields, any two boxed values compare equal,
    ''' so selecting DEFAULT_LANGUAGE finds the item added to the list.
    ''' </summary>
    Private Structure DefaultLanguage
        Public ReadOnly Property DisplayName As String
            Get
                ' Shown in parentheses so the placeholder reads differently from the real culture
                ' names in the sorted list.
                Return $"({My.Resources.Common_Culture_Default})"
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Callout used by IsValidUserInput to show the first validation error; it is hidden again once
    ''' all input passes.
    ''' </summary>
    Private ReadOnly _cp As New CalloutProvider(True)
    ''' <summary>
    ''' Settings object that is read when the form loads, compared against when the form closes, and
    ''' written by StoreSettings.
    ''' </summary>
    Private ReadOnly _settings As Core.Settings

    ''' <summary>
    ''' Pending Teams preview channel, or Nothing when none is chosen. The panel shows it,
    ''' CheckForModifications compares its ID with the stored one, and StoreSettings writes it back.
    ''' </summary>
    Private _currentMicrosoftTeamsPreviewChannel As MicrosoftTeamsChannel = Nothing
    Private Shared ReadOnly DEFAULT_LANGUAGE As DefaultLanguage
    ''' <summary>
    ''' NameOf yields "DisplayName", which both DefaultLanguage and CultureInfo expose, so the combo
    ''' box shows the right text for either item type.
    ''' </summary>
    Private Shared ReadOnly CULTURE_DISPLAY_MEMBER As String = NameOf(DEFAULT_LANGUAGE.DisplayName)
    ''' <summary>
    ''' Read once by SetupUI during Load to pick the starting tab.
    ''' </summary>
    Private _preselectedTab As SettingsTab = SettingsTab.None

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The optional argument lets a caller open the dialog directly on one section. Everything else
    ''' is loaded in the Load event, so the controls are filled only when the form is about to be
    ''' shown.
    ''' </summary>
    Public Sub New(Optional preselectedTab As SettingsTab = SettingsTab.None)
        'This Call is required by the designer
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _settings = Core.Settings.Instance
        _preselectedTab = preselectedTab

        ' The star column is widened in high-DPI mode so its glyph stays readable.
        If Helper.IsHighDPIMode Then
            clmIsDefault.Width = 30
        End If
    End Sub

#End Region

#Region "Public methods"

#End Region

#Region "Private properties"

#End Region

#Region "Private methods"

    ''' <summary>
    ''' The order matters. SetupUI selects the tab and restores the grid columns before the sections
    ''' are filled, and LoadDirectoryServices fills the grid before the panel visibility and menu
    ''' states are derived from it.
    ''' </summary>
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupUI()
        LoadExternalRecipientsSettings()
        LoadEmailSettings()
        LoadMicrosoftTeamsSettings()
        LoadDefaultDirectoryServiceSettings()
        LoadDirectoryServices()
        LoadProxySettings()
    End Sub

    ''' <summary>
    ''' Persists the directory grid's column layout on every close, whether or not the settings were
    ''' saved.
    ''' </summary>
    Private Sub frmSettings_Closing() Handles MyBase.Closing
        SaveGridColumnSettings()
    End Sub


    Private Sub dgvDirectoryServices_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvDirectoryServices.ItemSelectionRequest
        EditDirectoryService()
    End Sub

    Private Sub dgvDirectoryServices_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvDirectoryServices.ItemDeletionRequest
        RemoveDirectoryServices()
    End Sub

    ''' <summary>
    ''' The info panel is shown only when more than one directory service is listed.
    ''' </summary>
    Private Sub dgvDirectoryServices_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgvDirectoryServices.RowsRemoved
        pnlDirectoryServiceInfo.Visible = dgvDirectoryServices.Rows.Count > 1
    End Sub

    Private Sub dgvDirectoryServices_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgvDirectoryServices.RowsAdded
        pnlDirectoryServiceInfo.Visible = dgvDirectoryServices.Rows.Count > 1
    End Sub

    ''' <summary>
    ''' Edit and "set default" act on exactly one row, while remove accepts any number of selected
    ''' rows.
    ''' </summary>
    Private Sub dgvDirectoryServices_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDirectoryServices.SelectionChanged
        tmiDirectoryServiceEditItem.Enabled = dgvDirectoryServices.SelectedRows.Count = 1
        tmiDirectoryServiceRemoveItem.Enabled = dgvDirectoryServices.SelectedRows.Count > 0
        tmiDirectoryServiceDefault.Enabled = dgvDirectoryServices.SelectedRows.Count = 1
    End Sub


    Private Sub tmiAddActiveDirectorySource_Click(sender As Object, e As EventArgs) Handles tmiAddActiveDirectorySource.Click
        AddActiveDirectorySource()
    End Sub

    Private Sub tmiAddAzureActiveDirectorySource_Click(sender As Object, e As EventArgs) Handles tmiAddAzureActiveDirectorySource.Click
        AddAzureActiveDirectorySource()
    End Sub

    Private Sub tmiAddNovellEDirectorySource_Click(sender As Object, e As EventArgs) Handles tmiAddNovellEDirectorySource.Click
        AddEDirectorySource()
    End Sub

    Private Sub tmiDirectoryServiceEditItem_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceEditItem.Click
        EditDirectoryService()
    End Sub

    Private Sub tmiDirectoryServiceRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceRemoveItem.Click
        RemoveDirectoryServices()
    End Sub

    Private Sub tmiDirectoryServiceDefault_Click(sender As Object, e As EventArgs) Handles tmiDirectoryServiceDefault.Click
        SetDefaultDirectoryService()
    End Sub

    ''' <summary>
    ''' Keeps the help link in step with the visible tab; any tab not matched here, including
    ''' external recipients, points to the external recipients help.
    ''' </summary>
    Private Sub tbcSettings_Selected(sender As Object, e As TabControlEventArgs) Handles tbcSettings.Selected
        If tbcSettings.SelectedTab Is tabEmail Then
            lnkHelp.Target = Help.HelpLinkType.SettingsEmail
        ElseIf tbcSettings.SelectedTab Is tabMicrosoftTeams Then
            lnkHelp.Target = Help.HelpLinkType.SettingsMicrosoftTeams
        ElseIf tbcSettings.SelectedTab Is tabDirectoryServices Then
            lnkHelp.Target = Help.HelpLinkType.SettingsDirectoryServices
        ElseIf tbcSettings.SelectedTab Is tabWebProxy Then
            lnkHelp.Target = Help.HelpLinkType.SettingsWebProxy
        Else
            lnkHelp.Target = Help.HelpLinkType.SettingsExternalRecipients
        End If
    End Sub

    ''' <summary>
    ''' When validation fails, nothing is stored and the dialog stays open. Setting DialogResult to
    ''' OK closes a dialog shown with ShowDialog, and the OK result also stops FormClosing from
    ''' asking about unsaved changes.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If IsValidUserInput() Then
            StoreSettings()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the user leaves without saving, which is when DialogResult is still Cancel.
    ''' Closes caused by Application.Exit are let through without a prompt.
    ''' </summary>
    Private Sub frmSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso DialogResult = DialogResult.Cancel Then
            ' Starts as OK so that the close goes ahead when nothing was modified.
            Dim result As DialogResult = DialogResult.OK

            If CheckForModifications() Then
                Dim frmUnsavedChanges As New frmUnsavedChanges()
                result = frmUnsavedChanges.ShowDialog()
                frmUnsavedChanges.Dispose()
            End If

            ' OK from the unsaved-changes dialog means "discard and close"; any other result keeps
            ' the form open by cancelling the close.
            If result = DialogResult.OK Then
                Me.DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' These handlers enable a dependent panel only while its radio button or check box allows
    ''' input. LoadProxySettings relies on them when it checks the stored options.
    ''' </summary>
    Private Sub rdbProxyCredentialsSpecific_CheckedChanged(sender As Object, e As EventArgs) Handles rdbProxySourceSpecific.CheckedChanged
        tlpProxySpecificSettings.Enabled = rdbProxySourceSpecific.Checked
    End Sub

    Private Sub rdbProxySpecificCredentialsSpecific_CheckedChanged(sender As Object, e As EventArgs) Handles rdbProxySpecificCredentialsSpecific.CheckedChanged
        tlpProxySpecificCredentialsSpecificSettings.Enabled = rdbProxySpecificCredentialsSpecific.Checked
    End Sub

    Private Sub cbxProxySpecificAutomaticAddress_CheckedChanged(sender As Object, e As EventArgs) Handles cbxProxySpecificAutomaticAddress.CheckedChanged
        txtProxySpecificAddress.Enabled = Not cbxProxySpecificAutomaticAddress.Checked
    End Sub


    ''' <summary>
    ''' Clears the pending channel only; the stored setting changes once the dialog is saved.
    ''' </summary>
    Private Sub lnkResetMicrosoftTeamsPreviewChannel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkResetMicrosoftTeamsPreviewChannel.LinkClicked
        UpdateMicrosoftTeamsPreviewChannelInformation(Nothing)
    End Sub

    Private Sub lnkSelectDefaultTemplate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSelectMicrosoftTeamsPreviewChannel.LinkClicked
        SelectMicrosoftTeamsPreviewChannel()
    End Sub

    Private Sub btnSelectDefaultTemplate_Click(sender As Object, e As EventArgs) Handles btnSelectMicrosoftTeamsPreviewChannel.Click
        SelectMicrosoftTeamsPreviewChannel()
    End Sub


    Private Sub SetupUI()
        ' Preselects the requested tab and restores the grid columns in their saved display order.
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Cog)
        Select Case _preselectedTab
            Case SettingsTab.Email
                tbcSettings.SelectedTab = tabEmail
            Case SettingsTab.MicrosoftTeams
                tbcSettings.SelectedTab = tabMicrosoftTeams
            Case SettingsTab.DirectoryServices
                tbcSettings.SelectedTab = tabDirectoryServices
            Case SettingsTab.WebProxy
                tbcSettings.SelectedTab = tabWebProxy
            Case Else
                tbcSettings.SelectedTab = tabExternalRecipients
        End Select

        dgvDirectoryServices.RestoreColumnSettings(My.Settings.SettingsDirectoryServiceColumnSettings.OrderBy(Function(c As ColumnSettings) c.Order))
        ' Without admin mode the dialog is read-only: a banner is shown and Save is disabled, but
        ' the fields remain editable.
        ucReadOnlyBanner.Visible = Not ApplicationSettings.IsAdminModeEnabled
        btnSave.Enabled = ApplicationSettings.IsAdminModeEnabled
    End Sub

    ''' <summary>
    ''' Checks the radio button that matches the stored mode and fills the language list. A mode
    ''' outside the three known ones leaves all three buttons as designed, and
    ''' GetSelectedShowNotifyExternalRecipientsDialogAfterPublicationType would then throw.
    ''' </summary>
    Private Sub LoadExternalRecipientsSettings()
        'Load ShowNotifyExternalRecipientsDialogAfterPublication settings
        If _settings.ExternalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType = ShowNotifyExternalRecipientsDialogAfterPublicationType.Always Then
            rdbShowNotifyExternalRecipientsOptionAlways.Checked = True
        ElseIf _settings.ExternalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType = ShowNotifyExternalRecipientsDialogAfterPublicationType.OnlyIfRecipientsExist Then
            rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist.Checked = True
        ElseIf _settings.ExternalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType = ShowNotifyExternalRecipientsDialogAfterPublicationType.Never Then
            rdbShowNotifyExternalRecipientsOptionNever.Checked = True
        End If

        'Load recipient default language
        LoadExternalRecipientDefaultLanguages()
    End Sub

    ''' <summary>
    ''' Port and credential fields stay blank when the settings have no value, which is the same
    ''' form CheckForModifications treats as empty.
    ''' </summary>
    Private Sub LoadEmailSettings()
        txtEmailSmtpServer.Text = _settings.EmailSettings.Server
        If _settings.EmailSettings.Port.HasValue Then
            txtEmailSmtpServerPort.Text = _settings.EmailSettings.Port.Value.ToString
        End If
        cbxSSL.Checked = _settings.EmailSettings.UseSSL
        If _settings.EmailSettings.Credentials IsNot Nothing Then
            txtEmailUsername.Text = _settings.EmailSettings.Credentials.Username
            txtEmailPassword.Text = _settings.EmailSettings.Credentials.Password
        End If
        txtEmailSenderAddress.Text = _settings.EmailSettings.SenderAddress
        txtEmailSenderDisplayName.Text = _settings.EmailSettings.SenderDisplayName
    End Sub

    Private Sub LoadMicrosoftTeamsSettings()
        UpdateMicrosoftTeamsPreviewChannelInformation(_settings.MicrosoftTeamsSettings.PreviewChannel)
    End Sub

    ''' <summary>
    ''' Rebuilds the list with the placeholder plus every available system culture that has a name,
    ''' skipping the invariant culture whose Name is empty. The list is sorted by display text, and
    ''' the stored language is selected, or the placeholder when none is set. BeginUpdate and
    ''' EndUpdate bracket the additions so the box is redrawn once.
    ''' </summary>
    Private Sub LoadExternalRecipientDefaultLanguages()
        cbxExternalRecipientDefaultLanguage.Items.Clear()
        cbxExternalRecipientDefaultLanguage.DisplayMember = CULTURE_DISPLAY_MEMBER

        cbxExternalRecipientDefaultLanguage.BeginUpdate()
        'Add dummy item 'Default'
        cbxExternalRecipientDefaultLanguage.Items.Add(DEFAULT_LANGUAGE)

        For Each culture As CultureInfo In Helper.GetAvailableSystemLanguages(Nothing)
            If String.IsNullOrEmpty(culture.Name) Then
                Continue For
            End If

            cbxExternalRecipientDefaultLanguage.Items.Add(culture)
        Next

        ' Sorting is turned on after the items are added, so their final order depends only on the
        ' display text and not on the order of insertion.
        cbxExternalRecipientDefaultLanguage.Sorted = True
        If _settings.ExternalRecipientSettings.RecipientDefaultLanguage Is Nothing Then
            cbxExternalRecipientDefaultLanguage.SelectedItem = DEFAULT_LANGUAGE
        Else
            cbxExternalRecipientDefaultLanguage.SelectedItem = _settings.ExternalRecipientSettings.RecipientDefaultLanguage
        End If
        cbxExternalRecipientDefaultLanguage.EndUpdate()
    End Sub

    ''' <summary>
    ''' Single place that changes the pending channel. Nothing shows the select button, and a
    ''' channel shows its panel with the name and a one-line description, or "not available" when
    ''' the description is blank.
    ''' </summary>
    Private Sub UpdateMicrosoftTeamsPreviewChannelInformation(previewChannel As MicrosoftTeamsChannel)
        _currentMicrosoftTeamsPreviewChannel = previewChannel
        If previewChannel Is Nothing Then
            btnSelectMicrosoftTeamsPreviewChannel.Visible = True
            frpMicrosoftTeamsPreviewChannel.Visible = False
        Else
            btnSelectMicrosoftTeamsPreviewChannel.Visible = False
            frpMicrosoftTeamsPreviewChannel.Visible = True

            lblMicrosoftTeamsPreviewChannelName.Text = previewChannel.Name
            lblMicrosoftTeamsPreviewChannelNotice.Text = If(String.IsNullOrWhiteSpace(previewChannel.Description), My.Resources.Common_NotAvailable, previewChannel.Description.ToSingleLine)
        End If
    End Sub

    ''' <summary>
    ''' The browser allows one existing Teams entity only, so item 0 is the single selection. It is
    ''' cast to MicrosoftTeamsChannel, so the chosen entity must be a channel. Cancelling keeps the
    ''' current channel.
    ''' </summary>
    Private Sub SelectMicrosoftTeamsPreviewChannel()
        Dim frm As New frmPoolBrowser(frmPoolBrowser.PoolType.MicrosoftTeams) With {
            .AllowNewItems = False,
            .AllowGroupSelection = False,
            .AllowMultiSelect = False
        }

        frm.ShowDialog(Me)
        If frm.DialogResult = DialogResult.OK Then
            UpdateMicrosoftTeamsPreviewChannelInformation(CType(frm.SelectedMicrosoftTeamsEntities(0), MicrosoftTeamsChannel))
        End If
        frm.Dispose()
    End Sub


    Private Sub LoadDefaultDirectoryServiceSettings()
        cbxConsiderTrustedDomains.Checked = _settings.DefaultDirectoryServiceSettings.ConsiderTrustedDomains
        cbxDefaultDomainUseSsl.Checked = _settings.DefaultDirectoryServiceSettings.UseSsl
        cbxDefaultDomainConsiderClientCertificates.Checked = _settings.DefaultDirectoryServiceSettings.ConsiderClientCertificates
    End Sub

    ''' <summary>
    ''' Each row is built from the object returned by Clone, and CreateDirectoryServiceRow stores it
    ''' in the hidden clmDirectoryService cell, which the other grid methods read back. Calling the
    ''' SelectionChanged handler directly sets the initial state of the context menu items, because
    ''' the grid was filled in code.
    ''' </summary>
    Private Sub LoadDirectoryServices()
        For Each directoryService As IDirectoryServiceSource In _settings.DirectoryServices.Values
            dgvDirectoryServices.Rows.Add(CreateDirectoryServiceRow(directoryService.Clone))
        Next

        dgvDirectoryServices.RestoreGridSort()
        dgvDirectoryServices_SelectionChanged(dgvDirectoryServices, EventArgs.Empty)

        ' The default-service label is visible only when the grid is empty.
        lblDefaultDirectoryService.Visible = dgvDirectoryServices.Rows.Count = 0
        pnlDirectoryServiceInfo.Visible = dgvDirectoryServices.Rows.Count > 1
    End Sub

    ''' <summary>
    ''' Both dependent panels are disabled first. Checking the stored radio raises CheckedChanged
    ''' when its value changes, and that handler enables the matching panel again, so only the
    ''' active section ends up editable. A Specific source is cast to ProxySpecific, and Specific
    ''' credentials to ProxyCredentialsSpecific, to read their extra fields.
    ''' </summary>
    Private Sub LoadProxySettings()
        tlpProxySpecificSettings.Enabled = False
        tlpProxySpecificCredentialsSpecificSettings.Enabled = False
        Select Case _settings.ProxySettings.Proxy.Source
            Case ProxySource.None
                rdbProxySourceNone.Checked = True
            Case ProxySource.Config
                rdbProxySourceConfig.Checked = True
            Case ProxySource.Specific
                rdbProxySourceSpecific.Checked = True
                Dim specificProxySource As ProxySpecific = CType(_settings.ProxySettings.Proxy, ProxySpecific)
                txtProxySpecificAddress.Text = specificProxySource.Address
                cbxProxySpecificAutomaticAddress.Checked = specificProxySource.AutomaticAddress
                Select Case specificProxySource.Credentials.Source
                    Case ProxyCredentialsSource.None
                        rdbProxySpecificCredentialsNone.Checked = True
                    Case ProxyCredentialsSource.DefaultWindows
                        rdbProxySpecificCredentialsDefaultWindows.Checked = True
                    Case ProxyCredentialsSource.DefaultNetwork
                        rdbProxySpecificCredentialsDefaultNetwork.Checked = True
                    Case ProxyCredentialsSource.Specific
                        rdbProxySpecificCredentialsSpecific.Checked = True
                        Dim specificCredentials As ProxyCredentialsSpecific = CType(specificProxySource.Credentials, ProxyCredentialsSpecific)
                        txtProxySpecificUsername.Text = specificCredentials.Username
                        txtProxySpecificPassword.Text = specificCredentials.Password
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Returns True at the first difference between the controls and the stored settings, and False
    ''' only when every section matches. Server, user names and the proxy address are compared
    ''' trimmed and without regard to case. Passwords are compared exactly as typed. The port is
    ''' compared as text, so a stored 25 against "025" counts as a change.
    ''' </summary>
    Private Function CheckForModifications() As Boolean
        If String.Compare(_settings.EmailSettings.Server, txtEmailSmtpServer.Text.Trim(), True) <> 0 Then 'SMTP Server is different
            Return True
        End If
        If If(_settings.EmailSettings.Port.HasValue, _settings.EmailSettings.Port.Value.ToString, String.Empty) <> txtEmailSmtpServerPort.Text.Trim() Then 'SMTP Port is different
            Return True
        End If
        If _settings.EmailSettings.UseSSL <> cbxSSL.Checked Then 'SSL setting is different
            Return True
        End If
        If String.Compare(If(_settings.EmailSettings.Credentials IsNot Nothing, _settings.EmailSettings.Credentials.Username, String.Empty), txtEmailUsername.Text.Trim(), True) <> 0 Then 'SMTP Username is different
            Return True
        End If
        If String.Compare(If(_settings.EmailSettings.Credentials IsNot Nothing, _settings.EmailSettings.Credentials.Password, String.Empty), txtEmailPassword.Text, False) <> 0 Then 'SMTP Password is different
            Return True
        End If
        If _settings.EmailSettings.SenderAddress <> txtEmailSenderAddress.Text.Trim() Then 'Sender address is different
            Return True
        End If
        If _settings.EmailSettings.SenderDisplayName <> txtEmailSenderDisplayName.Text.Trim() Then 'Sender display name is different
            Return True
        End If

        'ShowNotifyExternalRecipientsDialogAfterPublicationType setting modified?
        Dim selectedShowNotifyExternalRecipientsDialogAfterPublicationType = GetSelectedShowNotifyExternalRecipientsDialogAfterPublicationType()
        If selectedShowNotifyExternalRecipientsDialogAfterPublicationType <> _settings.ExternalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType Then
            Return True
        End If

        'Preselected recipient language modified?
        If TypeOf cbxExternalRecipientDefaultLanguage.SelectedItem Is DefaultLanguage Then
            If _settings.ExternalRecipientSettings.RecipientDefaultLanguage IsNot Nothing Then
                Return True
            End If
        Else ' CultureInfo
            If _settings.ExternalRecipientSettings.RecipientDefaultLanguage Is Nothing Then
                Return True
            ElseIf CType(cbxExternalRecipientDefaultLanguage.SelectedItem, CultureInfo).Name <> _settings.ExternalRecipientSettings.RecipientDefaultLanguage.Name Then
                Return True
            End If
        End If

        'Microsoft Teams channel setting
        If Not Nullable.Equals(_currentMicrosoftTeamsPreviewChannel?.ID, _settings.MicrosoftTeamsSettings.PreviewChannel?.ID) Then
            Return True
        End If

        'Default directory service settings
        If _settings.DefaultDirectoryServiceSettings.ConsiderTrustedDomains <> cbxConsiderTrustedDomains.Checked Then
            Return True
        End If
        If _settings.DefaultDirectoryServiceSettings.UseSsl <> cbxDefaultDomainUseSsl.Checked Then
            Return True
        End If
        If _settings.DefaultDirectoryServiceSettings.ConsiderClientCertificates <> cbxDefaultDomainConsiderClientCertificates.Checked Then
            Return True
        End If

        'Directory service modified?
        If _settings.DirectoryServices.Count <> dgvDirectoryServices.Rows.Count Then
            Return True
        End If

        Dim ds As IDirectoryServiceSource
        For Each row As DataGridViewRow In dgvDirectoryServices.Rows
            ds = CType(row.Cells(clmDirectoryService.Index).Value, IDirectoryServiceSource)
            If Not _settings.DirectoryServices.ContainsKey(ds.ID) Then
                Return True
            ElseIf Not _settings.DirectoryServices.Item(ds.ID).IsEqual(ds) Then
                Return True
            End If
        Next

        'Proxy settings modified?
        Dim selectedProxySource = GetCurrentSelectedProxySource()

        If _settings.ProxySettings.Proxy.Source <> selectedProxySource Then
            Return True
        ElseIf _settings.ProxySettings.Proxy.Source = selectedProxySource AndAlso
               selectedProxySource = ProxySource.Specific Then
            Dim specificProxy As ProxySpecific = CType(_settings.ProxySettings.Proxy, ProxySpecific)

            If String.Compare(If(specificProxy.Address IsNot Nothing, specificProxy.Address, String.Empty), txtProxySpecificAddress.Text.Trim(), True) <> 0 Then
                Return True
            End If

            Dim selectedProxyCredentialSource = GetCurrentSelectedProxyCredentialsSource()
            If specificProxy.Credentials.Source <> selectedProxyCredentialSource Then
                Return True
            ElseIf specificProxy.Credentials.Source = selectedProxyCredentialSource AndAlso
                   selectedProxyCredentialSource = ProxyCredentialsSource.Specific Then
                Dim specificProxyCredentials As ProxyCredentialsSpecific = CType(specificProxy.Credentials, ProxyCredentialsSpecific)

                If String.Compare(specificProxyCredentials.Username, txtProxySpecificUsername.Text.Trim(), True) <> 0 Then
                    Return True
                End If
                If String.Compare(specificProxyCredentials.Password, txtProxySpecificPassword.Text, False) <> 0 Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Checks the fields in a fixed order and reports only the first problem. It switches to the
    ''' tab that holds the problem, marks the label with the error provider, shows a callout, and
    ''' returns False. Each error message takes the label text without its trailing colon as the
    ''' field name.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        errProvider.Clear()

        ' E-mail is optional as a whole. Once any e-mail field has text, for example only the port
        ' "25", the server and sender address become required.
        If txtEmailSmtpServer.Text.Trim.Length > 0 OrElse
           txtEmailUsername.Text.Trim.Length > 0 OrElse
           txtEmailPassword.Text.Trim.Length > 0 OrElse
           txtEmailSenderAddress.Text.Trim.Length > 0 OrElse
           txtEmailSenderDisplayName.Text.Trim.Length > 0 OrElse
           txtEmailSmtpServerPort.Text.Trim.Length > 0 Then

            If txtEmailSmtpServer.Text.Trim.Length = 0 Then
                tbcSettings.SelectedTab = tabEmail

                Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblEmailSmtpServer.Text.TrimEnd(":"c))
                errProvider.SetError(lblEmailSmtpServer, msg)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                Return False
            End If

            ' User name and password must be given together. A password with no user name, or a
            ' user name with no password, is rejected. Only the user name is trimmed for this
            ' test.
            If txtEmailUsername.Text.Trim().Length = 0 AndAlso txtEmailPassword.Text.Length > 0 Then
                tbcSettings.SelectedTab = tabEmail

                Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblEmailUsername.Text.TrimEnd(":"c))
                errProvider.SetError(lblEmailUsername, msg)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                Return False
            End If

            If txtEmailPassword.Text.Length = 0 AndAlso txtEmailUsername.Text.Trim().Length > 0 Then
                tbcSettings.SelectedTab = tabEmail

                Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblEmailPassword.Text.TrimEnd(":"c))
                errProvider.SetError(lblEmailPassword, msg)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                Return False
            End If

            If txtEmailSenderAddress.Text.Trim.Length = 0 Then
                tbcSettings.SelectedTab = tabEmail

                Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblEmailSenderAddress.Text.TrimEnd(":"c))
                errProvider.SetError(lblEmailSenderAddress, msg)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                Return False
            End If
        End If


        Dim smtpServerPort As Integer
        ' StoreSettings relies on this check when it calls Integer.Parse. An empty port is allowed
        ' and stored as no value.
        If txtEmailSmtpServerPort.Text.Trim.Length > 0 AndAlso Not Integer.TryParse(txtEmailSmtpServerPort.Text.Trim, smtpServerPort) Then
            tbcSettings.SelectedTab = tabEmail

            Dim msg As String = String.Format(My.Resources.Common_InvalidInputInField, lblEmailSmtpServerPort.Text.TrimEnd(":"c))
            errProvider.SetError(lblEmailSmtpServerPort, msg)
            _cp.Show(Me, My.Resources.Common_InvalidInput, msg, False)
            Return False
        End If

        If txtEmailSenderAddress.Text.Trim().Length > 0 Then
            ' The MailAddress constructor throws on text that is not an address, so any exception
            ' here is reported as an invalid sender address.
            Try
                Dim mailAddress As New System.Net.Mail.MailAddress(txtEmailSenderAddress.Text.Trim())
            Catch ex As Exception
                tbcSettings.SelectedTab = tabEmail

                Dim msg As String = String.Format(My.Resources.Common_InvalidInputInField, lblEmailSenderAddress.Text.TrimEnd(":"c))
                errProvider.SetError(lblEmailSenderAddress, msg)
                _cp.Show(Me, My.Resources.Common_InvalidInput, msg, False)
                Return False
            End Try
        End If

        ' Proxy fields are checked only for the Specific source. An address is required unless
        ' automatic detection is ticked, and specific credentials need both a user name and a
        ' password.
        If rdbProxySourceSpecific.Checked Then
            If Not cbxProxySpecificAutomaticAddress.Checked AndAlso txtProxySpecificAddress.Text.Trim().Length = 0 Then
                tbcSettings.SelectedTab = tabWebProxy

                Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblProxyAddress.Text.TrimEnd(":"c))
                errProvider.SetError(lblProxyAddress, msg)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                Return False
            End If

            Dim proxyServerUrl As Uri = Nothing
            If Not cbxProxySpecificAutomaticAddress.Checked AndAlso txtProxySpecificAddress.Text.Trim().Length > 0 AndAlso Not Uri.TryCreate(txtProxySpecificAddress.Text.Trim(), UriKind.RelativeOrAbsolute, proxyServerUrl) Then
                tbcSettings.SelectedTab = tabWebProxy

                Dim msg As String = String.Format(My.Resources.Common_InvalidUrl, lblProxyAddress.Text.TrimEnd(":"c))
                errProvider.SetError(lblProxyAddress, msg)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                Return False
            End If

            If rdbProxySpecificCredentialsSpecific.Checked Then
                If txtProxySpecificUsername.Text.Trim().Length = 0 Then
                    tbcSettings.SelectedTab = tabWebProxy

                    Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblProxyUsername.Text.TrimEnd(":"c))
                    errProvider.SetError(lblProxyUsername, msg)
                    _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                    Return False
                End If

                If txtProxySpecificPassword.Text.Trim().Length = 0 Then
                    tbcSettings.SelectedTab = tabWebProxy

                    Dim msg As String = String.Format(My.Resources.Common_RequiredField, lblProxyPassword.Text.TrimEnd(":"c))
                    errProvider.SetError(lblProxyPassword, msg)
                    _cp.Show(Me, My.Resources.Common_IncompleteInput, msg, False)
                    Return False
                End If
            End If
        End If


        ' Hides any callout left from an earlier failed attempt before reporting success.
        _cp.Hide()
        Return True
    End Function

    ''' <summary>
    ''' The three Add methods differ only in the editor form they open. The first service added to
    ''' an empty grid becomes the default. The new row is selected alone, and the grid sort is
    ''' applied again so the row moves to its sorted position.
    ''' </summary>
    Private Sub AddActiveDirectorySource()
        Dim frmDirectoryEntry As New frmActiveDirectorySource
        frmDirectoryEntry.ShowDialog()
        If frmDirectoryEntry.DialogResult = DialogResult.OK Then
            dgvDirectoryServices.ClearSelection()
            ' Evaluated before the row is added, so it is True only for the first service.
            Dim isDefaultDirectoryService = dgvDirectoryServices.Rows.Count = 0
            frmDirectoryEntry.DirectoryService.IsDefault = isDefaultDirectoryService
            Dim row As DataGridViewRow = CreateDirectoryServiceRow(frmDirectoryEntry.DirectoryService)
            dgvDirectoryServices.AddRow(frmDirectoryEntry.DirectoryService.ID, row)
            row.Selected = True
            dgvDirectoryServices.RestoreGridSort()

            lblDefaultDirectoryService.Visible = dgvDirectoryServices.Rows.Count = 0
        End If
        frmDirectoryEntry.Dispose()
    End Sub

    Private Sub AddAzureActiveDirectorySource()
        Dim frmDirectoryEntry As New frmAzureActiveDirectorySource
        frmDirectoryEntry.ShowDialog()
        If frmDirectoryEntry.DialogResult = DialogResult.OK Then
            dgvDirectoryServices.ClearSelection()
            Dim isDefaultDirectoryService = dgvDirectoryServices.Rows.Count = 0
            frmDirectoryEntry.DirectoryService.IsDefault = isDefaultDirectoryService
            Dim row As DataGridViewRow = CreateDirectoryServiceRow(frmDirectoryEntry.DirectoryService)
            dgvDirectoryServices.AddRow(frmDirectoryEntry.DirectoryService.ID, row)
            row.Selected = True
            dgvDirectoryServices.RestoreGridSort()

            lblDefaultDirectoryService.Visible = dgvDirectoryServices.Rows.Count = 0
        End If
        frmDirectoryEntry.Dispose()
    End Sub

    Private Sub AddEDirectorySource()
        Dim frmDirectoryEntry As New frmEDirectorySource
        frmDirectoryEntry.ShowDialog()
        If frmDirectoryEntry.DialogResult = DialogResult.OK Then
            dgvDirectoryServices.ClearSelection()
            Dim isDefaultDirectoryService = dgvDirectoryServices.Rows.Count = 0
            frmDirectoryEntry.DirectoryService.IsDefault = isDefaultDirectoryService
            Dim row As DataGridViewRow = CreateDirectoryServiceRow(frmDirectoryEntry.DirectoryService)
            dgvDirectoryServices.AddRow(frmDirectoryEntry.DirectoryService.ID, row)
            row.Selected = True
            dgvDirectoryServices.RestoreGridSort()

            lblDefaultDirectoryService.Visible = dgvDirectoryServices.Rows.Count = 0
        End If
        frmDirectoryEntry.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the editor that matches the service type, passing the object held in the row. On OK
    ''' the row is rewritten from the form's DirectoryService and the sort is applied again. A type
    ''' not listed here does nothing.
    ''' </summary>
    Private Sub EditDirectoryService()
        If dgvDirectoryServices.SelectedRows.Count <> 1 Then
            Exit Sub
        End If

        Dim row As DataGridViewRow = dgvDirectoryServices.SelectedRows(0)
        Dim ds As IDirectoryServiceSource = CType(row.Cells(clmDirectoryService.Index).Value, IDirectoryServiceSource)

        Select Case ds.Type
            Case DirectoryServiceType.ActiveDirectory
                Dim frmDirectoryEntry As New frmActiveDirectorySource(CType(ds, ActiveDirectorySource))
                frmDirectoryEntry.ShowDialog()
                If frmDirectoryEntry.DialogResult = DialogResult.OK Then
                    EditDirectoryServiceRow(row, frmDirectoryEntry.DirectoryService)
                    dgvDirectoryServices.RestoreGridSort()

                    lblDefaultDirectoryService.Visible = dgvDirectoryServices.Rows.Count = 0
                End If
                frmDirectoryEntry.Dispose()

            Case DirectoryServiceType.AzureActiveDirectory
                Dim frmDirectoryEntry As New frmAzureActiveDirectorySource(CType(ds, AzureActiveDirectorySource))
                frmDirectoryEntry.ShowDialog()
                If frmDirectoryEntry.DialogResult = DialogResult.OK Then
                    EditDirectoryServiceRow(row, frmDirectoryEntry.DirectoryService)
                    dgvDirectoryServices.RestoreGridSort()

                    lblDefaultDirectoryService.Visible = dgvDirectoryServices.Rows.Count = 0
                End If
                frmDirectoryEntry.Dispose()

            Case DirectoryServiceType.eDirectory
                Dim frmDirectoryEntry As New frmEDirectorySource(CType(ds, EDirectorySource))
                frmDirectoryEntry.ShowDialog()
                If frmDirectoryEntry.DialogResult = DialogResult.OK Then
                    EditDirectoryServiceRow(row, frmDirectoryEntry.DirectoryService)
                    dgvDirectoryServices.RestoreGridSort()

                    lblDefaultDirectoryService.Visible = dgvDirectoryServices.Rows.Count = 0
                End If
                frmDirectoryEntry.Dispose()

        End Select
    End Sub

    ''' <summary>
    ''' Asks for confirmation once for all selected rows. A service still referenced by a remark
    ''' group, remark template, attribute or directory-object favorite is kept, and the rest are
    ''' removed. One warning is shown afterwards if any service was kept.
    ''' </summary>
    Private Sub RemoveDirectoryServices()
        If dgvDirectoryServices.SelectedRows.Count = 0 Then Exit Sub

        Dim frm As New frmEntryConfirmation(dgvDirectoryServices.SelectedRows.Count)
        If frm.ShowDialog = DialogResult.OK Then
            Dim DirectoryServiceAtLeastInUse As Boolean = False
            For Each row As DataGridViewRow In dgvDirectoryServices.SelectedRows
                Dim ds As IDirectoryServiceSource = CType(row.Cells(clmDirectoryService.Index).Value, IDirectoryServiceSource)

                'Check, if directory service is used by at least one remark group / remark microsoft teams or attribute
                If RemarkGroups.List.GetRemarkGroupsReferencingTo(ds, True, True).Count > 0 OrElse
                   RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(ds).Count > 0 OrElse
                    (Attributes.List.GetAttributesReferencingTo(ds).Count > 0) OrElse
                    (DirectoryServiceObjectFavorites.List.GetFavoritesReferencingTo(ds).Count > 0) Then
                    DirectoryServiceAtLeastInUse = True
                Else 'No -> Remove
                    dgvDirectoryServices.Rows.Remove(row)
                End If
            Next

            If DirectoryServiceAtLeastInUse Then
                MessageBox.Show(My.Resources.frmSettings_RemoveDirectoryService_FailedDueToExistingReferences, My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            lblDefaultDirectoryService.Visible = dgvDirectoryServices.Rows.Count = 0
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps a single default. Every other row marked as default is cleared first, then the
    ''' selected service is marked, and each changed row is rewritten so its star cell updates.
    ''' Selecting the service that is already the default does nothing.
    ''' </summary>
    Private Sub SetDefaultDirectoryService()
        If dgvDirectoryServices.SelectedRows.Count <> 1 Then
            Exit Sub
        End If

        Dim row As DataGridViewRow = dgvDirectoryServices.SelectedRows(0)
        Dim ds As IDirectoryServiceSource = CType(row.Cells(clmDirectoryService.Index).Value, IDirectoryServiceSource)
        If ds.IsDefault Then
            Exit Sub
        End If

        For Each checkRow As DataGridViewRow In dgvDirectoryServices.Rows
            Dim dsToCheck As IDirectoryServiceSource = CType(checkRow.Cells(clmDirectoryService.Index).Value, IDirectoryServiceSource)
            ' Reference comparison, so only the selected row's own object is skipped.
            If ds IsNot dsToCheck AndAlso dsToCheck.IsDefault Then
                dsToCheck.IsDefault = False
                EditDirectoryServiceRow(checkRow, dsToCheck)
            End If
        Next

        ds.IsDefault = True
        EditDirectoryServiceRow(row, ds)
    End Sub

    ''' <summary>
    ''' Creates cells that match the grid's columns, so the row can be filled by index before it is
    ''' added to the grid.
    ''' </summary>
    Private Function CreateDirectoryServiceRow(source As IDirectoryServiceSource) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvDirectoryServices)
        EditDirectoryServiceRow(row, source)

        Return row
    End Function

    ''' <summary>
    ''' Shared by row creation, editing and default changes, so all columns are refreshed from the
    ''' source object together. The numeric sort index lets the type column sort by type rather than
    ''' by icon. The object itself is kept in clmDirectoryService for later lookups.
    ''' </summary>
    Private Function EditDirectoryServiceRow(row As DataGridViewRow, source As IDirectoryServiceSource) As DataGridViewRow
        Dim typeImage As IconContainer = source.Type.GetTypeImage()
        row.Cells(clmTypeImage.Index).Value = typeImage.Icon
        row.Cells(clmTypeImage.Index).ToolTipText = typeImage.ToolTip
        row.Cells(clmTypeImageValue.Index).Value = typeImage.SortIndex

        row.Cells(clmID.Index).Value = source.ID
        row.Cells(clmServer.Index).Value = source.Name
        row.Cells(clmNotice.Index).Value = source.Notice
        row.Cells(clmDirectoryService.Index).Value = source
        ' A star marks the default service; other rows get an empty string.
        row.Cells(clmIsDefault.Index).Value = If(source.IsDefault, "★", String.Empty)

        Return row
    End Function

    ''' <summary>
    ''' Writes every section from the controls back into the settings, then calls Store to persist
    ''' them. It is called only after IsValidUserInput has passed.
    ''' </summary>
    Private Sub StoreSettings()
        _settings.EmailSettings.Server = txtEmailSmtpServer.Text.Trim
        If txtEmailSmtpServerPort.Text.Trim.Length > 0 Then
            _settings.EmailSettings.Port = Integer.Parse(txtEmailSmtpServerPort.Text.Trim)
        Else
            _settings.EmailSettings.Port = Nothing
        End If
        _settings.EmailSettings.UseSSL = cbxSSL.Checked
        ' Credentials are created only when a user name is given; otherwise they are cleared. The
        ' password is kept untrimmed, matching how CheckForModifications compares it.
        If Not String.IsNullOrWhiteSpace(txtEmailUsername.Text) Then
            _settings.EmailSettings.Credentials = EmailCredentials.Create(txtEmailUsername.Text.Trim, txtEmailPassword.Text)
        Else
            _settings.EmailSettings.Credentials = Nothing
        End If
        _settings.EmailSettings.SenderAddress = txtEmailSenderAddress.Text.Trim
        _settings.EmailSettings.SenderDisplayName = txtEmailSenderDisplayName.Text.Trim

        _settings.ExternalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType = GetSelectedShowNotifyExternalRecipientsDialogAfterPublicationType()
        ' The placeholder item is stored as Nothing, meaning no default recipient language.
        If TypeOf cbxExternalRecipientDefaultLanguage.SelectedItem Is CultureInfo Then
            _settings.ExternalRecipientSettings.RecipientDefaultLanguage = CType(cbxExternalRecipientDefaultLanguage.SelectedItem, CultureInfo)
        Else
            _settings.ExternalRecipientSettings.RecipientDefaultLanguage = Nothing
        End If

        _settings.MicrosoftTeamsSettings.PreviewChannel = _currentMicrosoftTeamsPreviewChannel

        _settings.DefaultDirectoryServiceSettings.ConsiderTrustedDomains = cbxConsiderTrustedDomains.Checked
        _settings.DefaultDirectoryServiceSettings.UseSsl = cbxDefaultDomainUseSsl.Checked
        _settings.DefaultDirectoryServiceSettings.ConsiderClientCertificates = cbxDefaultDomainConsiderClientCertificates.Checked

        ' The grid is the only list of services being edited, so the collection is rebuilt from
        ' its rows in grid order.
        Dim directoryServices As New List(Of IDirectoryServiceSource)
        For Each row As DataGridViewRow In dgvDirectoryServices.Rows
            directoryServices.Add(CType(row.Cells(clmDirectoryService.Index).Value, IDirectoryServiceSource))
        Next

        _settings.DirectoryServices.AddOrUpdate(directoryServices)

        'Proxy specific settings
        Dim selectedProxySource As ProxySource = GetCurrentSelectedProxySource()
        If selectedProxySource = Core.ProxySource.Specific Then
            Dim selectedCredentialsSource As ProxyCredentialsSource = GetCurrentSelectedProxyCredentialsSource()
            Dim selectedCredentials As Core.ProxyCredentials
            If selectedCredentialsSource = Core.ProxyCredentialsSource.Specific Then
                selectedCredentials = Core.ProxyCredentialsSpecific.Create(selectedCredentialsSource, txtProxySpecificUsername.Text.Trim, txtProxySpecificPassword.Text)
            Else
                selectedCredentials = Core.ProxyCredentials.Create(selectedCredentialsSource)
            End If

            _settings.ProxySettings.Proxy = Core.ProxySpecific.Create(selectedProxySource, If(cbxProxySpecificAutomaticAddress.Checked, Nothing, txtProxySpecificAddress.Text.Trim), selectedCredentials, Nothing)
        Else
            _settings.ProxySettings.Proxy = Proxy.Create(selectedProxySource)
        End If

        'Save settings
        _settings.Store()
    End Sub


    ''' <summary>
    ''' Maps the checked radio button to the enum. The exception covers the state where none is
    ''' checked, which CheckForModifications and StoreSettings also reach through this call.
    ''' </summary>
    Private Function GetSelectedShowNotifyExternalRecipientsDialogAfterPublicationType() As ShowNotifyExternalRecipientsDialogAfterPublicationType
        If rdbShowNotifyExternalRecipientsOptionAlways.Checked Then
            Return ShowNotifyExternalRecipientsDialogAfterPublicationType.Always
        ElseIf rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist.Checked Then
            Return ShowNotifyExternalRecipientsDialogAfterPublicationType.OnlyIfRecipientsExist
        ElseIf rdbShowNotifyExternalRecipientsOptionNever.Checked Then
            Return ShowNotifyExternalRecipientsDialogAfterPublicationType.Never
        Else
            Throw New Exception("Invalid ShowNotifyExternalRecipientsDialogAfterPublicationType selected! (1094)")
        End If
    End Function

    ''' <summary>
    ''' None is tested first. If no button is checked, the exception stops both the comparison and
    ''' the save.
    ''' </summary>
    Private Function GetCurrentSelectedProxySource() As ProxySource
        If rdbProxySourceNone.Checked Then
            Return ProxySource.None
        ElseIf rdbProxySourceSpecific.Checked Then
            Return ProxySource.Specific
        ElseIf rdbProxySourceConfig.Checked Then
            Return ProxySource.Config
        Else
            Throw New Exception("Invalid proxy source selected! (24FB)")
        End If
    End Function

    ''' <summary>
    ''' Used only when the proxy source is Specific; the same exception rule applies when no
    ''' credentials option is checked.
    ''' </summary>
    Private Function GetCurrentSelectedProxyCredentialsSource() As ProxyCredentialsSource
        If rdbProxySpecificCredentialsNone.Checked Then
            Return ProxyCredentialsSource.None
        ElseIf rdbProxySpecificCredentialsDefaultWindows.Checked Then
            Return ProxyCredentialsSource.DefaultWindows
        ElseIf rdbProxySpecificCredentialsDefaultNetwork.Checked Then
            Return ProxyCredentialsSource.DefaultNetwork
        ElseIf rdbProxySpecificCredentialsSpecific.Checked Then
            Return ProxyCredentialsSource.Specific
        Else
            Throw New Exception("Invalid proxy credentials source selected! (FCE8)")
        End If
    End Function


    ''' <summary>
    ''' Copies the current column layout into the application settings and saves it. A failed save
    ''' is logged rather than thrown, so the form still closes.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        dgvDirectoryServices.TransferColumnSettings(My.Settings.SettingsDirectoryServiceColumnSettings)

        'Try to save
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "4247")
        End Try
    End Sub

#End Region

End Class
