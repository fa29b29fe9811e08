<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.ofdClient = New System.Windows.Forms.OpenFileDialog()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.tbcSettings = New PRIRADEX.aws.Admin.UI.EnhancedTabControl()
        Me.tabExternalRecipients = New System.Windows.Forms.TabPage()
        Me.tlpExternalRecipientsContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions = New System.Windows.Forms.TableLayoutPanel()
        Me.lblShowNotifyExternalRecipientsDialogAfterPublicationOptions = New System.Windows.Forms.Label()
        Me.rdbShowNotifyExternalRecipientsOptionAlways = New System.Windows.Forms.RadioButton()
        Me.rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist = New System.Windows.Forms.RadioButton()
        Me.rdbShowNotifyExternalRecipientsOptionNever = New System.Windows.Forms.RadioButton()
        Me.lblExternalRecipientDefaultLanguage = New System.Windows.Forms.Label()
        Me.cbxExternalRecipientDefaultLanguage = New System.Windows.Forms.ComboBox()
        Me.tabEmail = New System.Windows.Forms.TabPage()
        Me.tlpEmailContent = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtEmailSmtpServerPort = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.cbxSSL = New System.Windows.Forms.CheckBox()
        Me.lblEmailSmtpServer = New System.Windows.Forms.Label()
        Me.txtEmailSenderDisplayName = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblEmailSmtpServerPort = New System.Windows.Forms.Label()
        Me.lblEmailSenderDisplayName = New System.Windows.Forms.Label()
        Me.txtEmailSmtpServer = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.txtEmailSenderAddress = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblEmailSenderAddress = New System.Windows.Forms.Label()
        Me.txtEmailPassword = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblEmailUsername = New System.Windows.Forms.Label()
        Me.txtEmailUsername = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblEmailPassword = New System.Windows.Forms.Label()
        Me.tabMicrosoftTeams = New System.Windows.Forms.TabPage()
        Me.tlpMicrosoftTeamsContent = New System.Windows.Forms.TableLayoutPanel()
        Me.frpMicrosoftTeamsPreviewChannel = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpMicrosoftTeamsPreviewChannel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMicrosoftTeamsPreviewChannelNotice = New System.Windows.Forms.Label()
        Me.lblMicrosoftTeamsPreviewChannelName = New System.Windows.Forms.Label()
        Me.lblMicrosoftTeamsPreviewChannelNameCaption = New System.Windows.Forms.Label()
        Me.lblMicrosoftTeamsPreviewChannelNoticeCaption = New System.Windows.Forms.Label()
        Me.flpMicrosoftTeamsPreviewChannelActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.lnkSelectMicrosoftTeamsPreviewChannel = New System.Windows.Forms.LinkLabel()
        Me.lnkResetMicrosoftTeamsPreviewChannel = New System.Windows.Forms.LinkLabel()
        Me.btnSelectMicrosoftTeamsPreviewChannel = New System.Windows.Forms.Button()
        Me.lblMicrosoftTeamsPreviewChannelCaption = New System.Windows.Forms.Label()
        Me.tabDirectoryServices = New System.Windows.Forms.TabPage()
        Me.tlpDirectoryServicesContent = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbxDefaultDomainConsiderClientCertificates = New System.Windows.Forms.CheckBox()
        Me.lblAdditionalSources = New System.Windows.Forms.Label()
        Me.FramePanel1 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblDefaultDirectoryService = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.tspWarning = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiDirectoryServiceAddItem = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tmiAddActiveDirectorySource = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmiAddAzureActiveDirectorySource = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmiAddNovellEDirectorySource = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiDirectoryServiceEditItem = New System.Windows.Forms.ToolStripButton()
        Me.tmiDirectoryServiceRemoveItem = New System.Windows.Forms.ToolStripButton()
        Me.tmiDirectoryServiceDefault = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlDirectoryServiceInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgvDirectoryServices = New PRIRADEX.aws.Admin.UI.StringKeyDataGridView()
        Me.clmTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmNotice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmIsDefault = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeImageValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryService = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cbxConsiderTrustedDomains = New System.Windows.Forms.CheckBox()
        Me.cbxDefaultDomainUseSsl = New System.Windows.Forms.CheckBox()
        Me.tabWebProxy = New System.Windows.Forms.TabPage()
        Me.tlpWebProxyContent = New System.Windows.Forms.TableLayoutPanel()
        Me.rdbProxySourceNone = New System.Windows.Forms.RadioButton()
        Me.lblProxyCaption = New System.Windows.Forms.Label()
        Me.rdbProxySourceConfig = New System.Windows.Forms.RadioButton()
        Me.rdbProxySourceSpecific = New System.Windows.Forms.RadioButton()
        Me.tlpProxySpecificSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.rdbProxySpecificCredentialsDefaultNetwork = New System.Windows.Forms.RadioButton()
        Me.lblProxyAddress = New System.Windows.Forms.Label()
        Me.txtProxySpecificAddress = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.rdbProxySpecificCredentialsDefaultWindows = New System.Windows.Forms.RadioButton()
        Me.cbxProxySpecificAutomaticAddress = New System.Windows.Forms.CheckBox()
        Me.lblProxySpecificCredentials = New System.Windows.Forms.Label()
        Me.rdbProxySpecificCredentialsNone = New System.Windows.Forms.RadioButton()
        Me.rdbProxySpecificCredentialsSpecific = New System.Windows.Forms.RadioButton()
        Me.tlpProxySpecificCredentialsSpecificSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.lblProxyUsername = New System.Windows.Forms.Label()
        Me.txtProxySpecificPassword = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblProxyPassword = New System.Windows.Forms.Label()
        Me.txtProxySpecificUsername = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.ucReadOnlyBanner = New PRIRADEX.aws.Admin.UI.DefaultModeReadOnlyBanner()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.tbcSettings.SuspendLayout()
        Me.tabExternalRecipients.SuspendLayout()
        Me.tlpExternalRecipientsContent.SuspendLayout()
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions.SuspendLayout()
        Me.tabEmail.SuspendLayout()
        Me.tlpEmailContent.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tabMicrosoftTeams.SuspendLayout()
        Me.tlpMicrosoftTeamsContent.SuspendLayout()
        Me.frpMicrosoftTeamsPreviewChannel.SuspendLayout()
        Me.tlpMicrosoftTeamsPreviewChannel.SuspendLayout()
        Me.flpMicrosoftTeamsPreviewChannelActions.SuspendLayout()
        Me.tabDirectoryServices.SuspendLayout()
        Me.tlpDirectoryServicesContent.SuspendLayout()
        Me.FramePanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tspWarning.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlDirectoryServiceInfo.SuspendLayout()
        CType(Me.dgvDirectoryServices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWebProxy.SuspendLayout()
        Me.tlpWebProxyContent.SuspendLayout()
        Me.tlpProxySpecificSettings.SuspendLayout()
        Me.tlpProxySpecificCredentialsSpecificSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'ofdClient
        '
        Me.ofdClient.DefaultExt = "exe"
        Me.ofdClient.FileName = "PRIRADEX.aws.Client.exe"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.tbcSettings, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpMain.Controls.Add(Me.ucReadOnlyBanner, 0, 0)
        Me.tlpMain.Name = "tlpMain"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSave, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'tbcSettings
        '
        Me.tbcSettings.Controls.Add(Me.tabExternalRecipients)
        Me.tbcSettings.Controls.Add(Me.tabEmail)
        Me.tbcSettings.Controls.Add(Me.tabMicrosoftTeams)
        Me.tbcSettings.Controls.Add(Me.tabDirectoryServices)
        Me.tbcSettings.Controls.Add(Me.tabWebProxy)
        resources.ApplyResources(Me.tbcSettings, "tbcSettings")
        Me.tbcSettings.Name = "tbcSettings"
        Me.tbcSettings.SelectedIndex = 0
        Me.tbcSettings.TabHeadersVisible = True
        '
        'tabExternalRecipients
        '
        Me.tabExternalRecipients.BackColor = System.Drawing.SystemColors.Window
        Me.tabExternalRecipients.Controls.Add(Me.tlpExternalRecipientsContent)
        resources.ApplyResources(Me.tabExternalRecipients, "tabExternalRecipients")
        Me.tabExternalRecipients.Name = "tabExternalRecipients"
        '
        'tlpExternalRecipientsContent
        '
        resources.ApplyResources(Me.tlpExternalRecipientsContent, "tlpExternalRecipientsContent")
        Me.tlpExternalRecipientsContent.Controls.Add(Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions, 0, 0)
        Me.tlpExternalRecipientsContent.Controls.Add(Me.lblExternalRecipientDefaultLanguage, 0, 1)
        Me.tlpExternalRecipientsContent.Controls.Add(Me.cbxExternalRecipientDefaultLanguage, 0, 2)
        Me.tlpExternalRecipientsContent.Name = "tlpExternalRecipientsContent"
        '
        'tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions
        '
        resources.ApplyResources(Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions, "tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions")
        Me.tlpExternalRecipientsContent.SetColumnSpan(Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions, 2)
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions.Controls.Add(Me.lblShowNotifyExternalRecipientsDialogAfterPublicationOptions, 0, 0)
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions.Controls.Add(Me.rdbShowNotifyExternalRecipientsOptionAlways, 0, 1)
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions.Controls.Add(Me.rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist, 0, 2)
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions.Controls.Add(Me.rdbShowNotifyExternalRecipientsOptionNever, 0, 3)
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions.Name = "tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions"
        '
        'lblShowNotifyExternalRecipientsDialogAfterPublicationOptions
        '
        resources.ApplyResources(Me.lblShowNotifyExternalRecipientsDialogAfterPublicationOptions, "lblShowNotifyExternalRecipientsDialogAfterPublicationOptions")
        Me.lblShowNotifyExternalRecipientsDialogAfterPublicationOptions.Name = "lblShowNotifyExternalRecipientsDialogAfterPublicationOptions"
        '
        'rdbShowNotifyExternalRecipientsOptionAlways
        '
        resources.ApplyResources(Me.rdbShowNotifyExternalRecipientsOptionAlways, "rdbShowNotifyExternalRecipientsOptionAlways")
        Me.rdbShowNotifyExternalRecipientsOptionAlways.Name = "rdbShowNotifyExternalRecipientsOptionAlways"
        Me.rdbShowNotifyExternalRecipientsOptionAlways.TabStop = True
        Me.rdbShowNotifyExternalRecipientsOptionAlways.UseVisualStyleBackColor = True
        '
        'rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist
        '
        resources.ApplyResources(Me.rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist, "rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist")
        Me.rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist.Name = "rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist"
        Me.rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist.TabStop = True
        Me.rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist.UseVisualStyleBackColor = True
        '
        'rdbShowNotifyExternalRecipientsOptionNever
        '
        resources.ApplyResources(Me.rdbShowNotifyExternalRecipientsOptionNever, "rdbShowNotifyExternalRecipientsOptionNever")
        Me.rdbShowNotifyExternalRecipientsOptionNever.Name = "rdbShowNotifyExternalRecipientsOptionNever"
        Me.rdbShowNotifyExternalRecipientsOptionNever.TabStop = True
        Me.rdbShowNotifyExternalRecipientsOptionNever.UseVisualStyleBackColor = True
        '
        'lblExternalRecipientDefaultLanguage
        '
        resources.ApplyResources(Me.lblExternalRecipientDefaultLanguage, "lblExternalRecipientDefaultLanguage")
        Me.tlpExternalRecipientsContent.SetColumnSpan(Me.lblExternalRecipientDefaultLanguage, 2)
        Me.lblExternalRecipientDefaultLanguage.Name = "lblExternalRecipientDefaultLanguage"
        '
        'cbxExternalRecipientDefaultLanguage
        '
        Me.cbxExternalRecipientDefaultLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxExternalRecipientDefaultLanguage.FormattingEnabled = True
        resources.ApplyResources(Me.cbxExternalRecipientDefaultLanguage, "cbxExternalRecipientDefaultLanguage")
        Me.cbxExternalRecipientDefaultLanguage.Name = "cbxExternalRecipientDefaultLanguage"
        '
        'tabEmail
        '
        Me.tabEmail.BackColor = System.Drawing.SystemColors.Window
        Me.tabEmail.Controls.Add(Me.tlpEmailContent)
        resources.ApplyResources(Me.tabEmail, "tabEmail")
        Me.tabEmail.Name = "tabEmail"
        '
        'tlpEmailContent
        '
        resources.ApplyResources(Me.tlpEmailContent, "tlpEmailContent")
        Me.tlpEmailContent.Controls.Add(Me.TableLayoutPanel3, 1, 1)
        Me.tlpEmailContent.Controls.Add(Me.lblEmailSmtpServer, 0, 0)
        Me.tlpEmailContent.Controls.Add(Me.txtEmailSenderDisplayName, 1, 5)
        Me.tlpEmailContent.Controls.Add(Me.lblEmailSmtpServerPort, 1, 0)
        Me.tlpEmailContent.Controls.Add(Me.lblEmailSenderDisplayName, 1, 4)
        Me.tlpEmailContent.Controls.Add(Me.txtEmailSmtpServer, 0, 1)
        Me.tlpEmailContent.Controls.Add(Me.txtEmailSenderAddress, 0, 5)
        Me.tlpEmailContent.Controls.Add(Me.lblEmailSenderAddress, 0, 4)
        Me.tlpEmailContent.Controls.Add(Me.txtEmailPassword, 1, 3)
        Me.tlpEmailContent.Controls.Add(Me.lblEmailUsername, 0, 2)
        Me.tlpEmailContent.Controls.Add(Me.txtEmailUsername, 0, 3)
        Me.tlpEmailContent.Controls.Add(Me.lblEmailPassword, 1, 2)
        Me.tlpEmailContent.Name = "tlpEmailContent"
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.txtEmailSmtpServerPort, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cbxSSL, 1, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'txtEmailSmtpServerPort
        '
        resources.ApplyResources(Me.txtEmailSmtpServerPort, "txtEmailSmtpServerPort")
        Me.txtEmailSmtpServerPort.Name = "txtEmailSmtpServerPort"
        '
        'cbxSSL
        '
        resources.ApplyResources(Me.cbxSSL, "cbxSSL")
        Me.cbxSSL.Name = "cbxSSL"
        Me.cbxSSL.UseVisualStyleBackColor = True
        '
        'lblEmailSmtpServer
        '
        resources.ApplyResources(Me.lblEmailSmtpServer, "lblEmailSmtpServer")
        Me.lblEmailSmtpServer.Name = "lblEmailSmtpServer"
        '
        'txtEmailSenderDisplayName
        '
        resources.ApplyResources(Me.txtEmailSenderDisplayName, "txtEmailSenderDisplayName")
        Me.txtEmailSenderDisplayName.Name = "txtEmailSenderDisplayName"
        '
        'lblEmailSmtpServerPort
        '
        resources.ApplyResources(Me.lblEmailSmtpServerPort, "lblEmailSmtpServerPort")
        Me.lblEmailSmtpServerPort.Name = "lblEmailSmtpServerPort"
        '
        'lblEmailSenderDisplayName
        '
        resources.ApplyResources(Me.lblEmailSenderDisplayName, "lblEmailSenderDisplayName")
        Me.lblEmailSenderDisplayName.Name = "lblEmailSenderDisplayName"
        '
        'txtEmailSmtpServer
        '
        resources.ApplyResources(Me.txtEmailSmtpServer, "txtEmailSmtpServer")
        Me.txtEmailSmtpServer.Name = "txtEmailSmtpServer"
        '
        'txtEmailSenderAddress
        '
        resources.ApplyResources(Me.txtEmailSenderAddress, "txtEmailSenderAddress")
        Me.txtEmailSenderAddress.Name = "txtEmailSenderAddress"
        '
        'lblEmailSenderAddress
        '
        resources.ApplyResources(Me.lblEmailSenderAddress, "lblEmailSenderAddress")
        Me.lblEmailSenderAddress.Name = "lblEmailSenderAddress"
        '
        'txtEmailPassword
        '
        Me.txtEmailPassword.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.txtEmailPassword, "txtEmailPassword")
        Me.txtEmailPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmailPassword.Name = "txtEmailPassword"
        Me.txtEmailPassword.ShowClearButton = True
        Me.txtEmailPassword.UseSystemPasswordChar = True
        '
        'lblEmailUsername
        '
        resources.ApplyResources(Me.lblEmailUsername, "lblEmailUsername")
        Me.lblEmailUsername.Name = "lblEmailUsername"
        '
        'txtEmailUsername
        '
        resources.ApplyResources(Me.txtEmailUsername, "txtEmailUsername")
        Me.txtEmailUsername.Name = "txtEmailUsername"
        '
        'lblEmailPassword
        '
        resources.ApplyResources(Me.lblEmailPassword, "lblEmailPassword")
        Me.lblEmailPassword.Name = "lblEmailPassword"
        '
        'tabMicrosoftTeams
        '
        Me.tabMicrosoftTeams.BackColor = System.Drawing.SystemColors.Window
        Me.tabMicrosoftTeams.Controls.Add(Me.tlpMicrosoftTeamsContent)
        resources.ApplyResources(Me.tabMicrosoftTeams, "tabMicrosoftTeams")
        Me.tabMicrosoftTeams.Name = "tabMicrosoftTeams"
        '
        'tlpMicrosoftTeamsContent
        '
        resources.ApplyResources(Me.tlpMicrosoftTeamsContent, "tlpMicrosoftTeamsContent")
        Me.tlpMicrosoftTeamsContent.Controls.Add(Me.frpMicrosoftTeamsPreviewChannel, 0, 2)
        Me.tlpMicrosoftTeamsContent.Controls.Add(Me.btnSelectMicrosoftTeamsPreviewChannel, 0, 1)
        Me.tlpMicrosoftTeamsContent.Controls.Add(Me.lblMicrosoftTeamsPreviewChannelCaption, 0, 0)
        Me.tlpMicrosoftTeamsContent.Name = "tlpMicrosoftTeamsContent"
        '
        'frpMicrosoftTeamsPreviewChannel
        '
        resources.ApplyResources(Me.frpMicrosoftTeamsPreviewChannel, "frpMicrosoftTeamsPreviewChannel")
        Me.frpMicrosoftTeamsPreviewChannel.BackColor = System.Drawing.SystemColors.Control
        Me.frpMicrosoftTeamsPreviewChannel.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.frpMicrosoftTeamsPreviewChannel.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpMicrosoftTeamsPreviewChannel.BorderWidth = 1
        Me.frpMicrosoftTeamsPreviewChannel.Controls.Add(Me.tlpMicrosoftTeamsPreviewChannel)
        Me.frpMicrosoftTeamsPreviewChannel.Name = "frpMicrosoftTeamsPreviewChannel"
        '
        'tlpMicrosoftTeamsPreviewChannel
        '
        resources.ApplyResources(Me.tlpMicrosoftTeamsPreviewChannel, "tlpMicrosoftTeamsPreviewChannel")
        Me.tlpMicrosoftTeamsPreviewChannel.BackColor = System.Drawing.Color.Transparent
        Me.tlpMicrosoftTeamsPreviewChannel.Controls.Add(Me.lblMicrosoftTeamsPreviewChannelNotice, 2, 1)
        Me.tlpMicrosoftTeamsPreviewChannel.Controls.Add(Me.lblMicrosoftTeamsPreviewChannelName, 0, 1)
        Me.tlpMicrosoftTeamsPreviewChannel.Controls.Add(Me.lblMicrosoftTeamsPreviewChannelNameCaption, 0, 0)
        Me.tlpMicrosoftTeamsPreviewChannel.Controls.Add(Me.lblMicrosoftTeamsPreviewChannelNoticeCaption, 2, 0)
        Me.tlpMicrosoftTeamsPreviewChannel.Controls.Add(Me.flpMicrosoftTeamsPreviewChannelActions, 0, 2)
        Me.tlpMicrosoftTeamsPreviewChannel.Name = "tlpMicrosoftTeamsPreviewChannel"
        '
        'lblMicrosoftTeamsPreviewChannelNotice
        '
        Me.lblMicrosoftTeamsPreviewChannelNotice.AutoEllipsis = True
        resources.ApplyResources(Me.lblMicrosoftTeamsPreviewChannelNotice, "lblMicrosoftTeamsPreviewChannelNotice")
        Me.lblMicrosoftTeamsPreviewChannelNotice.Name = "lblMicrosoftTeamsPreviewChannelNotice"
        '
        'lblMicrosoftTeamsPreviewChannelName
        '
        resources.ApplyResources(Me.lblMicrosoftTeamsPreviewChannelName, "lblMicrosoftTeamsPreviewChannelName")
        Me.lblMicrosoftTeamsPreviewChannelName.Name = "lblMicrosoftTeamsPreviewChannelName"
        '
        'lblMicrosoftTeamsPreviewChannelNameCaption
        '
        resources.ApplyResources(Me.lblMicrosoftTeamsPreviewChannelNameCaption, "lblMicrosoftTeamsPreviewChannelNameCaption")
        Me.lblMicrosoftTeamsPreviewChannelNameCaption.Name = "lblMicrosoftTeamsPreviewChannelNameCaption"
        '
        'lblMicrosoftTeamsPreviewChannelNoticeCaption
        '
        resources.ApplyResources(Me.lblMicrosoftTeamsPreviewChannelNoticeCaption, "lblMicrosoftTeamsPreviewChannelNoticeCaption")
        Me.lblMicrosoftTeamsPreviewChannelNoticeCaption.Name = "lblMicrosoftTeamsPreviewChannelNoticeCaption"
        '
        'flpMicrosoftTeamsPreviewChannelActions
        '
        resources.ApplyResources(Me.flpMicrosoftTeamsPreviewChannelActions, "flpMicrosoftTeamsPreviewChannelActions")
        Me.tlpMicrosoftTeamsPreviewChannel.SetColumnSpan(Me.flpMicrosoftTeamsPreviewChannelActions, 3)
        Me.flpMicrosoftTeamsPreviewChannelActions.Controls.Add(Me.lnkSelectMicrosoftTeamsPreviewChannel)
        Me.flpMicrosoftTeamsPreviewChannelActions.Controls.Add(Me.lnkResetMicrosoftTeamsPreviewChannel)
        Me.flpMicrosoftTeamsPreviewChannelActions.Name = "flpMicrosoftTeamsPreviewChannelActions"
        '
        'lnkSelectMicrosoftTeamsPreviewChannel
        '
        Me.lnkSelectMicrosoftTeamsPreviewChannel.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkSelectMicrosoftTeamsPreviewChannel, "lnkSelectMicrosoftTeamsPreviewChannel")
        Me.lnkSelectMicrosoftTeamsPreviewChannel.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkSelectMicrosoftTeamsPreviewChannel.Name = "lnkSelectMicrosoftTeamsPreviewChannel"
        Me.lnkSelectMicrosoftTeamsPreviewChannel.TabStop = True
        Me.lnkSelectMicrosoftTeamsPreviewChannel.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lnkResetMicrosoftTeamsPreviewChannel
        '
        Me.lnkResetMicrosoftTeamsPreviewChannel.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkResetMicrosoftTeamsPreviewChannel, "lnkResetMicrosoftTeamsPreviewChannel")
        Me.lnkResetMicrosoftTeamsPreviewChannel.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkResetMicrosoftTeamsPreviewChannel.Name = "lnkResetMicrosoftTeamsPreviewChannel"
        Me.lnkResetMicrosoftTeamsPreviewChannel.TabStop = True
        Me.lnkResetMicrosoftTeamsPreviewChannel.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'btnSelectMicrosoftTeamsPreviewChannel
        '
        resources.ApplyResources(Me.btnSelectMicrosoftTeamsPreviewChannel, "btnSelectMicrosoftTeamsPreviewChannel")
        Me.btnSelectMicrosoftTeamsPreviewChannel.Name = "btnSelectMicrosoftTeamsPreviewChannel"
        Me.btnSelectMicrosoftTeamsPreviewChannel.UseVisualStyleBackColor = True
        '
        'lblMicrosoftTeamsPreviewChannelCaption
        '
        resources.ApplyResources(Me.lblMicrosoftTeamsPreviewChannelCaption, "lblMicrosoftTeamsPreviewChannelCaption")
        Me.lblMicrosoftTeamsPreviewChannelCaption.Name = "lblMicrosoftTeamsPreviewChannelCaption"
        '
        'tabDirectoryServices
        '
        Me.tabDirectoryServices.BackColor = System.Drawing.SystemColors.Window
        Me.tabDirectoryServices.Controls.Add(Me.tlpDirectoryServicesContent)
        resources.ApplyResources(Me.tabDirectoryServices, "tabDirectoryServices")
        Me.tabDirectoryServices.Name = "tabDirectoryServices"
        '
        'tlpDirectoryServicesContent
        '
        resources.ApplyResources(Me.tlpDirectoryServicesContent, "tlpDirectoryServicesContent")
        Me.tlpDirectoryServicesContent.Controls.Add(Me.Label6, 0, 2)
        Me.tlpDirectoryServicesContent.Controls.Add(Me.cbxDefaultDomainConsiderClientCertificates, 0, 5)
        Me.tlpDirectoryServicesContent.Controls.Add(Me.lblAdditionalSources, 0, 0)
        Me.tlpDirectoryServicesContent.Controls.Add(Me.FramePanel1, 0, 1)
        Me.tlpDirectoryServicesContent.Controls.Add(Me.cbxConsiderTrustedDomains, 0, 3)
        Me.tlpDirectoryServicesContent.Controls.Add(Me.cbxDefaultDomainUseSsl, 0, 4)
        Me.tlpDirectoryServicesContent.Name = "tlpDirectoryServicesContent"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cbxDefaultDomainConsiderClientCertificates
        '
        resources.ApplyResources(Me.cbxDefaultDomainConsiderClientCertificates, "cbxDefaultDomainConsiderClientCertificates")
        Me.cbxDefaultDomainConsiderClientCertificates.Checked = True
        Me.cbxDefaultDomainConsiderClientCertificates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxDefaultDomainConsiderClientCertificates.Name = "cbxDefaultDomainConsiderClientCertificates"
        Me.cbxDefaultDomainConsiderClientCertificates.UseVisualStyleBackColor = True
        '
        'lblAdditionalSources
        '
        resources.ApplyResources(Me.lblAdditionalSources, "lblAdditionalSources")
        Me.lblAdditionalSources.Name = "lblAdditionalSources"
        '
        'FramePanel1
        '
        resources.ApplyResources(Me.FramePanel1, "FramePanel1")
        Me.FramePanel1.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.FramePanel1.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel1.BorderWidth = 1
        Me.FramePanel1.Controls.Add(Me.lblDefaultDirectoryService)
        Me.FramePanel1.Controls.Add(Me.TableLayoutPanel2)
        Me.FramePanel1.Name = "FramePanel1"
        '
        'lblDefaultDirectoryService
        '
        resources.ApplyResources(Me.lblDefaultDirectoryService, "lblDefaultDirectoryService")
        Me.lblDefaultDirectoryService.Name = "lblDefaultDirectoryService"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.tspWarning, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'tspWarning
        '
        resources.ApplyResources(Me.tspWarning, "tspWarning")
        Me.tspWarning.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspWarning.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceAddItem, Me.ToolStripSeparator6, Me.tmiDirectoryServiceEditItem, Me.tmiDirectoryServiceRemoveItem, Me.tmiDirectoryServiceDefault})
        Me.tspWarning.Name = "tspWarning"
        Me.tspWarning.Stretch = True
        Me.tspWarning.TabStop = True
        '
        'tmiDirectoryServiceAddItem
        '
        Me.tmiDirectoryServiceAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiDirectoryServiceAddItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiAddActiveDirectorySource, Me.tmiAddAzureActiveDirectorySource, Me.tmiAddNovellEDirectorySource})
        resources.ApplyResources(Me.tmiDirectoryServiceAddItem, "tmiDirectoryServiceAddItem")
        Me.tmiDirectoryServiceAddItem.Name = "tmiDirectoryServiceAddItem"
        '
        'tmiAddActiveDirectorySource
        '
        Me.tmiAddActiveDirectorySource.Image = My.Resources.Resources.DirectoryServiceMicrosoft
        Me.tmiAddActiveDirectorySource.Name = "tmiAddActiveDirectorySource"
        resources.ApplyResources(Me.tmiAddActiveDirectorySource, "tmiAddActiveDirectorySource")
        '
        'tmiAddAzureActiveDirectorySource
        '
        Me.tmiAddAzureActiveDirectorySource.Image = My.Resources.Resources.DirectoryServiceMicrosoftAzure
        Me.tmiAddAzureActiveDirectorySource.Name = "tmiAddAzureActiveDirectorySource"
        resources.ApplyResources(Me.tmiAddAzureActiveDirectorySource, "tmiAddAzureActiveDirectorySource")
        '
        'tmiAddNovellEDirectorySource
        '
        Me.tmiAddNovellEDirectorySource.Image = My.Resources.Resources.DirectoryServiceNovell
        Me.tmiAddNovellEDirectorySource.Name = "tmiAddNovellEDirectorySource"
        resources.ApplyResources(Me.tmiAddNovellEDirectorySource, "tmiAddNovellEDirectorySource")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'tmiDirectoryServiceEditItem
        '
        Me.tmiDirectoryServiceEditItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiDirectoryServiceEditItem, "tmiDirectoryServiceEditItem")
        Me.tmiDirectoryServiceEditItem.Name = "tmiDirectoryServiceEditItem"
        '
        'tmiDirectoryServiceRemoveItem
        '
        Me.tmiDirectoryServiceRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiDirectoryServiceRemoveItem, "tmiDirectoryServiceRemoveItem")
        Me.tmiDirectoryServiceRemoveItem.Name = "tmiDirectoryServiceRemoveItem"
        '
        'tmiDirectoryServiceDefault
        '
        Me.tmiDirectoryServiceDefault.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiDirectoryServiceDefault, "tmiDirectoryServiceDefault")
        Me.tmiDirectoryServiceDefault.Name = "tmiDirectoryServiceDefault"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.pnlDirectoryServiceInfo, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvDirectoryServices, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'pnlDirectoryServiceInfo
        '
        resources.ApplyResources(Me.pnlDirectoryServiceInfo, "pnlDirectoryServiceInfo")
        Me.pnlDirectoryServiceInfo.BackColor = System.Drawing.SystemColors.Control
        Me.pnlDirectoryServiceInfo.Controls.Add(Me.Label4, 1, 0)
        Me.pnlDirectoryServiceInfo.Controls.Add(Me.Label5, 0, 0)
        Me.pnlDirectoryServiceInfo.Name = "pnlDirectoryServiceInfo"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        Me.Label5.Image = My.Resources.Resources.Information
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'dgvDirectoryServices
        '
        Me.dgvDirectoryServices.AllowUserToAddRows = False
        Me.dgvDirectoryServices.AllowUserToDeleteRows = False
        Me.dgvDirectoryServices.AllowUserToResizeRows = False
        Me.dgvDirectoryServices.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDirectoryServices.BackgroundColor = System.Drawing.Color.White
        Me.dgvDirectoryServices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDirectoryServices.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDirectoryServices.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDirectoryServices.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDirectoryServices.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTypeImage, Me.clmID, Me.clmServer, Me.clmNotice, Me.clmIsDefault, Me.clmTypeImageValue, Me.clmDirectoryService})
        resources.ApplyResources(Me.dgvDirectoryServices, "dgvDirectoryServices")
        Me.dgvDirectoryServices.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDirectoryServices.GroupByColumn = Nothing
        Me.dgvDirectoryServices.Name = "dgvDirectoryServices"
        Me.dgvDirectoryServices.ReadOnly = True
        Me.dgvDirectoryServices.RowHeadersVisible = False
        Me.dgvDirectoryServices.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDirectoryServices.StandardTab = True
        '
        'clmTypeImage
        '
        Me.clmTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImage, "clmTypeImage")
        Me.clmTypeImage.Name = "clmTypeImage"
        Me.clmTypeImage.ReadOnly = True
        Me.clmTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmID
        '
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmServer
        '
        Me.clmServer.FillWeight = 73.37563!
        resources.ApplyResources(Me.clmServer, "clmServer")
        Me.clmServer.Name = "clmServer"
        Me.clmServer.ReadOnly = True
        '
        'clmNotice
        '
        Me.clmNotice.FillWeight = 52.41117!
        resources.ApplyResources(Me.clmNotice, "clmNotice")
        Me.clmNotice.Name = "clmNotice"
        Me.clmNotice.ReadOnly = True
        '
        'clmIsDefault
        '
        Me.clmIsDefault.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.clmIsDefault.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.clmIsDefault, "clmIsDefault")
        Me.clmIsDefault.Name = "clmIsDefault"
        Me.clmIsDefault.ReadOnly = True
        Me.clmIsDefault.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmTypeImageValue
        '
        Me.clmTypeImageValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImageValue, "clmTypeImageValue")
        Me.clmTypeImageValue.Name = "clmTypeImageValue"
        Me.clmTypeImageValue.ReadOnly = True
        Me.clmTypeImageValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmDirectoryService
        '
        resources.ApplyResources(Me.clmDirectoryService, "clmDirectoryService")
        Me.clmDirectoryService.Name = "clmDirectoryService"
        Me.clmDirectoryService.ReadOnly = True
        '
        'cbxConsiderTrustedDomains
        '
        resources.ApplyResources(Me.cbxConsiderTrustedDomains, "cbxConsiderTrustedDomains")
        Me.cbxConsiderTrustedDomains.Name = "cbxConsiderTrustedDomains"
        Me.cbxConsiderTrustedDomains.UseVisualStyleBackColor = True
        '
        'cbxDefaultDomainUseSsl
        '
        resources.ApplyResources(Me.cbxDefaultDomainUseSsl, "cbxDefaultDomainUseSsl")
        Me.cbxDefaultDomainUseSsl.Checked = True
        Me.cbxDefaultDomainUseSsl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxDefaultDomainUseSsl.Name = "cbxDefaultDomainUseSsl"
        Me.cbxDefaultDomainUseSsl.UseVisualStyleBackColor = True
        '
        'tabWebProxy
        '
        Me.tabWebProxy.BackColor = System.Drawing.SystemColors.Window
        Me.tabWebProxy.Controls.Add(Me.tlpWebProxyContent)
        resources.ApplyResources(Me.tabWebProxy, "tabWebProxy")
        Me.tabWebProxy.Name = "tabWebProxy"
        '
        'tlpWebProxyContent
        '
        resources.ApplyResources(Me.tlpWebProxyContent, "tlpWebProxyContent")
        Me.tlpWebProxyContent.Controls.Add(Me.rdbProxySourceNone, 0, 1)
        Me.tlpWebProxyContent.Controls.Add(Me.lblProxyCaption, 0, 0)
        Me.tlpWebProxyContent.Controls.Add(Me.rdbProxySourceConfig, 0, 2)
        Me.tlpWebProxyContent.Controls.Add(Me.rdbProxySourceSpecific, 0, 3)
        Me.tlpWebProxyContent.Controls.Add(Me.tlpProxySpecificSettings, 0, 4)
        Me.tlpWebProxyContent.Name = "tlpWebProxyContent"
        '
        'rdbProxySourceNone
        '
        resources.ApplyResources(Me.rdbProxySourceNone, "rdbProxySourceNone")
        Me.rdbProxySourceNone.Name = "rdbProxySourceNone"
        Me.rdbProxySourceNone.TabStop = True
        Me.rdbProxySourceNone.UseVisualStyleBackColor = True
        '
        'lblProxyCaption
        '
        resources.ApplyResources(Me.lblProxyCaption, "lblProxyCaption")
        Me.lblProxyCaption.Name = "lblProxyCaption"
        '
        'rdbProxySourceConfig
        '
        resources.ApplyResources(Me.rdbProxySourceConfig, "rdbProxySourceConfig")
        Me.rdbProxySourceConfig.Checked = True
        Me.rdbProxySourceConfig.Name = "rdbProxySourceConfig"
        Me.rdbProxySourceConfig.TabStop = True
        Me.rdbProxySourceConfig.UseVisualStyleBackColor = True
        '
        'rdbProxySourceSpecific
        '
        resources.ApplyResources(Me.rdbProxySourceSpecific, "rdbProxySourceSpecific")
        Me.rdbProxySourceSpecific.Name = "rdbProxySourceSpecific"
        Me.rdbProxySourceSpecific.TabStop = True
        Me.rdbProxySourceSpecific.UseVisualStyleBackColor = True
        '
        'tlpProxySpecificSettings
        '
        resources.ApplyResources(Me.tlpProxySpecificSettings, "tlpProxySpecificSettings")
        Me.tlpProxySpecificSettings.Controls.Add(Me.rdbProxySpecificCredentialsDefaultNetwork, 0, 6)
        Me.tlpProxySpecificSettings.Controls.Add(Me.lblProxyAddress, 0, 0)
        Me.tlpProxySpecificSettings.Controls.Add(Me.txtProxySpecificAddress, 0, 1)
        Me.tlpProxySpecificSettings.Controls.Add(Me.rdbProxySpecificCredentialsDefaultWindows, 0, 5)
        Me.tlpProxySpecificSettings.Controls.Add(Me.cbxProxySpecificAutomaticAddress, 0, 2)
        Me.tlpProxySpecificSettings.Controls.Add(Me.lblProxySpecificCredentials, 0, 3)
        Me.tlpProxySpecificSettings.Controls.Add(Me.rdbProxySpecificCredentialsNone, 0, 4)
        Me.tlpProxySpecificSettings.Controls.Add(Me.rdbProxySpecificCredentialsSpecific, 0, 7)
        Me.tlpProxySpecificSettings.Controls.Add(Me.tlpProxySpecificCredentialsSpecificSettings, 0, 8)
        Me.tlpProxySpecificSettings.Name = "tlpProxySpecificSettings"
        '
        'rdbProxySpecificCredentialsDefaultNetwork
        '
        resources.ApplyResources(Me.rdbProxySpecificCredentialsDefaultNetwork, "rdbProxySpecificCredentialsDefaultNetwork")
        Me.rdbProxySpecificCredentialsDefaultNetwork.Name = "rdbProxySpecificCredentialsDefaultNetwork"
        Me.rdbProxySpecificCredentialsDefaultNetwork.TabStop = True
        Me.rdbProxySpecificCredentialsDefaultNetwork.UseVisualStyleBackColor = True
        '
        'lblProxyAddress
        '
        resources.ApplyResources(Me.lblProxyAddress, "lblProxyAddress")
        Me.lblProxyAddress.Name = "lblProxyAddress"
        '
        'txtProxySpecificAddress
        '
        resources.ApplyResources(Me.txtProxySpecificAddress, "txtProxySpecificAddress")
        Me.txtProxySpecificAddress.Name = "txtProxySpecificAddress"
        '
        'rdbProxySpecificCredentialsDefaultWindows
        '
        resources.ApplyResources(Me.rdbProxySpecificCredentialsDefaultWindows, "rdbProxySpecificCredentialsDefaultWindows")
        Me.rdbProxySpecificCredentialsDefaultWindows.Name = "rdbProxySpecificCredentialsDefaultWindows"
        Me.rdbProxySpecificCredentialsDefaultWindows.TabStop = True
        Me.rdbProxySpecificCredentialsDefaultWindows.UseVisualStyleBackColor = True
        '
        'cbxProxySpecificAutomaticAddress
        '
        resources.ApplyResources(Me.cbxProxySpecificAutomaticAddress, "cbxProxySpecificAutomaticAddress")
        Me.cbxProxySpecificAutomaticAddress.Name = "cbxProxySpecificAutomaticAddress"
        Me.cbxProxySpecificAutomaticAddress.UseVisualStyleBackColor = True
        '
        'lblProxySpecificCredentials
        '
        resources.ApplyResources(Me.lblProxySpecificCredentials, "lblProxySpecificCredentials")
        Me.lblProxySpecificCredentials.Name = "lblProxySpecificCredentials"
        '
        'rdbProxySpecificCredentialsNone
        '
        resources.ApplyResources(Me.rdbProxySpecificCredentialsNone, "rdbProxySpecificCredentialsNone")
        Me.rdbProxySpecificCredentialsNone.Checked = True
        Me.rdbProxySpecificCredentialsNone.Name = "rdbProxySpecificCredentialsNone"
        Me.rdbProxySpecificCredentialsNone.TabStop = True
        Me.rdbProxySpecificCredentialsNone.UseVisualStyleBackColor = True
        '
        'rdbProxySpecificCredentialsSpecific
        '
        resources.ApplyResources(Me.rdbProxySpecificCredentialsSpecific, "rdbProxySpecificCredentialsSpecific")
        Me.rdbProxySpecificCredentialsSpecific.Name = "rdbProxySpecificCredentialsSpecific"
        Me.rdbProxySpecificCredentialsSpecific.TabStop = True
        Me.rdbProxySpecificCredentialsSpecific.UseVisualStyleBackColor = True
        '
        'tlpProxySpecificCredentialsSpecificSettings
        '
        resources.ApplyResources(Me.tlpProxySpecificCredentialsSpecificSettings, "tlpProxySpecificCredentialsSpecificSettings")
        Me.tlpProxySpecificCredentialsSpecificSettings.Controls.Add(Me.lblProxyUsername, 0, 0)
        Me.tlpProxySpecificCredentialsSpecificSettings.Controls.Add(Me.txtProxySpecificPassword, 1, 1)
        Me.tlpProxySpecificCredentialsSpecificSettings.Controls.Add(Me.lblProxyPassword, 1, 0)
        Me.tlpProxySpecificCredentialsSpecificSettings.Controls.Add(Me.txtProxySpecificUsername, 0, 1)
        Me.tlpProxySpecificCredentialsSpecificSettings.Name = "tlpProxySpecificCredentialsSpecificSettings"
        '
        'lblProxyUsername
        '
        resources.ApplyResources(Me.lblProxyUsername, "lblProxyUsername")
        Me.lblProxyUsername.Name = "lblProxyUsername"
        '
        'txtProxySpecificPassword
        '
        Me.txtProxySpecificPassword.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.txtProxySpecificPassword, "txtProxySpecificPassword")
        Me.txtProxySpecificPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtProxySpecificPassword.Name = "txtProxySpecificPassword"
        Me.txtProxySpecificPassword.ShowClearButton = True
        Me.txtProxySpecificPassword.UseSystemPasswordChar = True
        '
        'lblProxyPassword
        '
        resources.ApplyResources(Me.lblProxyPassword, "lblProxyPassword")
        Me.lblProxyPassword.Name = "lblProxyPassword"
        '
        'txtProxySpecificUsername
        '
        resources.ApplyResources(Me.txtProxySpecificUsername, "txtProxySpecificUsername")
        Me.txtProxySpecificUsername.Name = "txtProxySpecificUsername"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.Settings
        '
        'ucReadOnlyBanner
        '
        resources.ApplyResources(Me.ucReadOnlyBanner, "ucReadOnlyBanner")
        Me.ucReadOnlyBanner.Name = "ucReadOnlyBanner"
        '
        'frmSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.tbcSettings.ResumeLayout(False)
        Me.tabExternalRecipients.ResumeLayout(False)
        Me.tlpExternalRecipientsContent.ResumeLayout(False)
        Me.tlpExternalRecipientsContent.PerformLayout()
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions.ResumeLayout(False)
        Me.tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions.PerformLayout()
        Me.tabEmail.ResumeLayout(False)
        Me.tlpEmailContent.ResumeLayout(False)
        Me.tlpEmailContent.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.tabMicrosoftTeams.ResumeLayout(False)
        Me.tlpMicrosoftTeamsContent.ResumeLayout(False)
        Me.tlpMicrosoftTeamsContent.PerformLayout()
        Me.frpMicrosoftTeamsPreviewChannel.ResumeLayout(False)
        Me.frpMicrosoftTeamsPreviewChannel.PerformLayout()
        Me.tlpMicrosoftTeamsPreviewChannel.ResumeLayout(False)
        Me.tlpMicrosoftTeamsPreviewChannel.PerformLayout()
        Me.flpMicrosoftTeamsPreviewChannelActions.ResumeLayout(False)
        Me.flpMicrosoftTeamsPreviewChannelActions.PerformLayout()
        Me.tabDirectoryServices.ResumeLayout(False)
        Me.tlpDirectoryServicesContent.ResumeLayout(False)
        Me.tlpDirectoryServicesContent.PerformLayout()
        Me.FramePanel1.ResumeLayout(False)
        Me.FramePanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.tspWarning.ResumeLayout(False)
        Me.tspWarning.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.pnlDirectoryServiceInfo.ResumeLayout(False)
        Me.pnlDirectoryServiceInfo.PerformLayout()
        CType(Me.dgvDirectoryServices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWebProxy.ResumeLayout(False)
        Me.tlpWebProxyContent.ResumeLayout(False)
        Me.tlpWebProxyContent.PerformLayout()
        Me.tlpProxySpecificSettings.ResumeLayout(False)
        Me.tlpProxySpecificSettings.PerformLayout()
        Me.tlpProxySpecificCredentialsSpecificSettings.ResumeLayout(False)
        Me.tlpProxySpecificCredentialsSpecificSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbcSettings As EnhancedTabControl
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents ofdClient As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents tabEmail As TabPage
    Friend WithEvents txtEmailPassword As WatermarkTextBox
    Friend WithEvents lblEmailPassword As Label
    Friend WithEvents txtEmailUsername As EnhancedTextBox
    Friend WithEvents lblEmailUsername As Label
    Friend WithEvents txtEmailSmtpServer As EnhancedTextBox
    Friend WithEvents lblEmailSmtpServer As Label
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblEmailSmtpServerPort As System.Windows.Forms.Label
    Friend WithEvents txtEmailSmtpServerPort As EnhancedTextBox
    Friend WithEvents cbxSSL As CheckBox
    Friend WithEvents txtEmailSenderAddress As EnhancedTextBox
    Friend WithEvents lblEmailSenderAddress As Label
    Friend WithEvents txtEmailSenderDisplayName As EnhancedTextBox
    Friend WithEvents lblEmailSenderDisplayName As Label
    Friend WithEvents TextBox1 As EnhancedTextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents tabDirectoryServices As TabPage
    Friend WithEvents lblAdditionalSources As Label
    Friend WithEvents FramePanel1 As Utils.UI.Forms.FramePanel
    Friend WithEvents dgvDirectoryServices As StringKeyDataGridView
    Friend WithEvents tspWarning As EnhancedToolStrip
    Friend WithEvents tmiDirectoryServiceAddItem As ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents tmiDirectoryServiceEditItem As ToolStripButton
    Friend WithEvents tmiDirectoryServiceDefault As ToolStripButton
    Friend WithEvents lblDefaultDirectoryService As System.Windows.Forms.Label
    Friend WithEvents tmiDirectoryServiceRemoveItem As ToolStripButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlDirectoryServiceInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents clmTypeImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmNotice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmIsDefault As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTypeImageValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryService As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpEmailContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpDirectoryServicesContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbxConsiderTrustedDomains As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbxDefaultDomainConsiderClientCertificates As System.Windows.Forms.CheckBox
    Friend WithEvents cbxDefaultDomainUseSsl As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tabWebProxy As System.Windows.Forms.TabPage
    Friend WithEvents tlpWebProxyContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblProxyCaption As System.Windows.Forms.Label
    Friend WithEvents lblProxyAddress As System.Windows.Forms.Label
    Friend WithEvents txtProxySpecificAddress As EnhancedTextBox
    Friend WithEvents rdbProxySourceNone As System.Windows.Forms.RadioButton
    Friend WithEvents rdbProxySpecificCredentialsDefaultWindows As System.Windows.Forms.RadioButton
    Friend WithEvents rdbProxySpecificCredentialsDefaultNetwork As System.Windows.Forms.RadioButton
    Friend WithEvents rdbProxySourceSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents tlpProxySpecificSettings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblProxyUsername As System.Windows.Forms.Label
    Friend WithEvents txtProxySpecificUsername As EnhancedTextBox
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    Friend WithEvents txtProxySpecificPassword As WatermarkTextBox
    Friend WithEvents rdbProxySourceConfig As System.Windows.Forms.RadioButton
    Friend WithEvents cbxProxySpecificAutomaticAddress As System.Windows.Forms.CheckBox
    Friend WithEvents lblProxySpecificCredentials As System.Windows.Forms.Label
    Friend WithEvents rdbProxySpecificCredentialsNone As System.Windows.Forms.RadioButton
    Friend WithEvents rdbProxySpecificCredentialsSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents tlpProxySpecificCredentialsSpecificSettings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tmiAddActiveDirectorySource As ToolStripMenuItem
    Friend WithEvents tmiAddAzureActiveDirectorySource As ToolStripMenuItem
    Friend WithEvents tmiAddNovellEDirectorySource As ToolStripMenuItem
    Friend WithEvents tabMicrosoftTeams As TabPage
    Friend WithEvents tabExternalRecipients As TabPage
    Friend WithEvents tlpExternalRecipientsContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpShowNotifyExternalRecipientsDialogAfterPublicationOptions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblShowNotifyExternalRecipientsDialogAfterPublicationOptions As System.Windows.Forms.Label
    Friend WithEvents rdbShowNotifyExternalRecipientsOptionAlways As System.Windows.Forms.RadioButton
    Friend WithEvents rdbShowNotifyExternalRecipientsOptionOnlyIfRecipientsExist As System.Windows.Forms.RadioButton
    Friend WithEvents rdbShowNotifyExternalRecipientsOptionNever As System.Windows.Forms.RadioButton
    Friend WithEvents tlpMicrosoftTeamsContent As TableLayoutPanel
    Friend WithEvents lblExternalRecipientDefaultLanguage As Label
    Friend WithEvents lblMicrosoftTeamsPreviewChannelCaption As Label
    Friend WithEvents btnSelectMicrosoftTeamsPreviewChannel As Button
    Friend WithEvents frpMicrosoftTeamsPreviewChannel As Utils.UI.Forms.FramePanel
    Friend WithEvents tlpMicrosoftTeamsPreviewChannel As TableLayoutPanel
    Friend WithEvents lblMicrosoftTeamsPreviewChannelNotice As Label
    Friend WithEvents lblMicrosoftTeamsPreviewChannelName As Label
    Friend WithEvents lblMicrosoftTeamsPreviewChannelNameCaption As Label
    Friend WithEvents lblMicrosoftTeamsPreviewChannelNoticeCaption As Label
    Friend WithEvents flpMicrosoftTeamsPreviewChannelActions As FlowLayoutPanel
    Friend WithEvents lnkSelectMicrosoftTeamsPreviewChannel As LinkLabel
    Friend WithEvents lnkResetMicrosoftTeamsPreviewChannel As LinkLabel
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents ucReadOnlyBanner As DefaultModeReadOnlyBanner
    Friend WithEvents cbxExternalRecipientDefaultLanguage As ComboBox
End Class
