Partial Class frmRemark
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemark))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSaveRemark = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.lnkLanguage = New System.Windows.Forms.LinkLabel
        Me.btnSaveAndPublish = New System.Windows.Forms.Button
        Me.cmsLanguage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddLanguage = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmRemoveLanguage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmDefaultLanguage = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsTimeSpecification = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmTimeSpecificationLocal = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTimeSpecificationUTC = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsTabs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmTitleMessageTypes = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmWarnings = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmStatusUpdates = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmResolveMessage = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTitleRestrictions = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmApplications = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmNetwork = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDirectoryServiceObjects = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDirectoryServiceAttributes = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmRegistry = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTitleOther = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmExternalRecipients = New System.Windows.Forms.ToolStripMenuItem
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel
        Me.tooltipAppIcons = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbcSettingsTabs = New PRIRADEX.aws.Admin.UI.CustomTabControl
        Me.tabCommon = New System.Windows.Forms.TabPage
        Me.tlpTabCommonContent = New System.Windows.Forms.TableLayoutPanel
        Me.lblDescCommon = New System.Windows.Forms.Label
        Me.lnkTimeSpecification = New System.Windows.Forms.LinkLabel
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lnkMessage = New System.Windows.Forms.LinkLabel
        Me.FlowLayoutPanel7 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblReason = New System.Windows.Forms.Label
        Me.lnkReason = New System.Windows.Forms.LinkLabel
        Me.txtReason = New PRIRADEX.aws.Admin.UI.TextBoxWithActions
        Me.lblEndTime = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker
        Me.dtpEndTime = New System.Windows.Forms.DateTimePicker
        Me.tlpRemarkImpact = New System.Windows.Forms.TableLayoutPanel
        Me.bclRemarkImpact = New PRIRADEX.aws.Admin.UI.BarChartWithLegend
        Me.arbRemarkImpactRefresh = New PRIRADEX.aws.Admin.UI.AsyncRefreshButton
        Me.rtbMessage = New PRIRADEX.aws.Admin.UI.WpfRichTextBoxWithActions
        Me.lblContentType = New System.Windows.Forms.Label
        Me.cmbRemarkContentType = New System.Windows.Forms.ComboBox
        Me.tabAppereance = New System.Windows.Forms.TabPage
        Me.tlpTabAppearanceContent = New System.Windows.Forms.TableLayoutPanel
        Me.lnkInsertionSettings = New System.Windows.Forms.LinkLabel
        Me.lblSilentDescription = New System.Windows.Forms.Label
        Me.irbSilent = New PRIRADEX.Utils.UI.Forms.ImageRadioButton
        Me.lblInsertionDescription = New System.Windows.Forms.Label
        Me.irbInsertion = New PRIRADEX.Utils.UI.Forms.ImageRadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.irbFullscreen = New PRIRADEX.Utils.UI.Forms.ImageRadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblFullscreenDescription = New System.Windows.Forms.Label
        Me.cbxHideStartTime = New System.Windows.Forms.CheckBox
        Me.cbxHideEndTime = New System.Windows.Forms.CheckBox
        Me.pnlRadioButtonFullscreen = New System.Windows.Forms.Panel
        Me.rdbFullscreen = New System.Windows.Forms.RadioButton
        Me.pnlRadioButtonInsertion = New System.Windows.Forms.Panel
        Me.rdbInsertion = New System.Windows.Forms.RadioButton
        Me.pnlRadioButtonSilent = New System.Windows.Forms.Panel
        Me.rdbSilent = New System.Windows.Forms.RadioButton
        Me.lnkFullscreenSettings = New System.Windows.Forms.LinkLabel
        Me.tabWarning = New System.Windows.Forms.TabPage
        Me.tlpTabWarningContent = New System.Windows.Forms.TableLayoutPanel
        Me.lblDescWarning = New System.Windows.Forms.Label
        Me.cbxWarnOnceOnly = New System.Windows.Forms.CheckBox
        Me.FramePanel1 = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.dgvWarnings = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
        Me.clmWarningType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmWarningPresentationType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmWarningPresentationTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmWarning = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmWarningTimeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmWarningTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmWarningMessage = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tspWarning = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip
        Me.tmiWarningAddItem = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiWarningEditItem = New System.Windows.Forms.ToolStripButton
        Me.tmiWarningRemoveItem = New System.Windows.Forms.ToolStripButton
        Me.tmiWarningPreview = New System.Windows.Forms.ToolStripButton
        Me.tmiWarningCopy = New System.Windows.Forms.ToolStripButton
        Me.tmiWarningInsert = New System.Windows.Forms.ToolStripButton
        Me.tlpWarningImpact = New System.Windows.Forms.TableLayoutPanel
        Me.bclWarningImpact = New PRIRADEX.aws.Admin.UI.BarChartWithLegend
        Me.arbWarningImpactRefresh = New PRIRADEX.aws.Admin.UI.AsyncRefreshButton
        Me.tabStatusUpdates = New System.Windows.Forms.TabPage
        Me.tlpTabStatusUpdatesContent = New System.Windows.Forms.TableLayoutPanel
        Me.lblDescStatusUpdate = New System.Windows.Forms.Label
        Me.FramePanel3 = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.dgvStatusUpdates = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
        Me.clmStatusUpdateStatusUpdateType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmStatusUpdatePresentationType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmStatusUpdatePresentationTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmStatusUpdate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmStatusUpdateTimeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmStatusUpdateTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmStatusUpdateMessage = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tspStatusUpdates = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip
        Me.tmiStatusUpdateAddItem = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiStatusUpdateEditItem = New System.Windows.Forms.ToolStripButton
        Me.tmiStatusUpdateRemoveItem = New System.Windows.Forms.ToolStripButton
        Me.tmiStatusUpdatePreview = New System.Windows.Forms.ToolStripButton
        Me.tmiStatusUpdateCopy = New System.Windows.Forms.ToolStripButton
        Me.tmiStatusUpdateInsert = New System.Windows.Forms.ToolStripButton
        Me.tlpStatusUpdateImpact = New System.Windows.Forms.TableLayoutPanel
        Me.bclStatusUpdateImpact = New PRIRADEX.aws.Admin.UI.BarChartWithLegend
        Me.arbStatusUpdateImpactRefresh = New PRIRADEX.aws.Admin.UI.AsyncRefreshButton
        Me.tabResolveMessage = New System.Windows.Forms.TabPage
        Me.tlpTabResolveMessageContent = New System.Windows.Forms.TableLayoutPanel
        Me.tlpResolveMessageSettings = New System.Windows.Forms.TableLayoutPanel
        Me.FramePanel7 = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.FramePanel6 = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.tlpResolveMessageContentType = New System.Windows.Forms.TableLayoutPanel
        Me.cmbResolveMessageContentType = New System.Windows.Forms.ComboBox
        Me.lblResolveMessageContentType = New System.Windows.Forms.Label
        Me.tlpResolveMessageDisplayDuration = New System.Windows.Forms.TableLayoutPanel
        Me.numResolveMessageDuration = New PRIRADEX.aws.Admin.UI.DurationPicker
        Me.lblResolveMessageDisplayDuration = New System.Windows.Forms.Label
        Me.tlpResolveMessagePresentationType = New System.Windows.Forms.TableLayoutPanel
        Me.rdbResolveMessageSilent = New System.Windows.Forms.RadioButton
        Me.lblResolveMessagePresentationType = New System.Windows.Forms.Label
        Me.rdbResolveMessageInsertion = New System.Windows.Forms.RadioButton
        Me.rdbResolveMessageFullscreen = New System.Windows.Forms.RadioButton
        Me.tlpResolveMessageStartTime = New System.Windows.Forms.TableLayoutPanel
        Me.lblResolveMessageStartTime = New System.Windows.Forms.Label
        Me.rdbResolveMessageStartTimeRemarkEndTime = New System.Windows.Forms.RadioButton
        Me.rdbResolveMessageStartTimeSpecific = New System.Windows.Forms.RadioButton
        Me.dtpResolveMessageStartTime = New System.Windows.Forms.DateTimePicker
        Me.FramePanel5 = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.lblDescResolveMessage = New System.Windows.Forms.Label
        Me.pnlResolveMessage = New System.Windows.Forms.TableLayoutPanel
        Me.FlowLayoutPanel8 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblResolveMessageMessage = New System.Windows.Forms.Label
        Me.lnkResolveMessage = New System.Windows.Forms.LinkLabel
        Me.rtbResolveMessage = New PRIRADEX.aws.Admin.UI.WpfRichTextBoxWithActions
        Me.chkWithResolveMessage = New System.Windows.Forms.CheckBox
        Me.tlpResolveMessageImpact = New System.Windows.Forms.TableLayoutPanel
        Me.bclResolveMessageImpact = New PRIRADEX.aws.Admin.UI.BarChartWithLegend
        Me.arbResolveMessageImpactRefresh = New PRIRADEX.aws.Admin.UI.AsyncRefreshButton
        Me.tabApplications = New System.Windows.Forms.TabPage
        Me.tlpTabApplicationsContent = New System.Windows.Forms.TableLayoutPanel
        Me.lblDescApplications = New System.Windows.Forms.Label
        Me.dgvApplications = New PRIRADEX.aws.Admin.UI.ApplicationSelection
        Me.cbxShowOnlyOncePerApplication = New System.Windows.Forms.CheckBox
        Me.tlpLimitUsage = New System.Windows.Forms.TableLayoutPanel
        Me.tkbKillType = New PRIRADEX.aws.Admin.UI.KillTypeSelection
        Me.lblLimitUsage = New System.Windows.Forms.Label
        Me.pbxLimitUsage = New System.Windows.Forms.PictureBox
        Me.tabNetwork = New System.Windows.Forms.TabPage
        Me.tlpTabNetworkContent = New System.Windows.Forms.TableLayoutPanel
        Me.lblDescNetworkRestrictions = New System.Windows.Forms.Label
        Me.FramePanel4 = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.dgvNetwork = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
        Me.clmNetworkRestrictionType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmNetworkID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNetworkType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmNetworkName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNetworkContent = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNetworkDescription = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNetworkTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNetworkRestrictionTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNetworkIsGlobalRestriction = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.tspNetwork = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip
        Me.tmiNetworkAddItem = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiNetworkAddIncludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiNetworkAddExcludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiNetworkRemoveItem = New System.Windows.Forms.ToolStripButton
        Me.tmiNetworkConvertScope = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiNetworkConvertScopeToInclude = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiNetworkConvertScopeToExclude = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiNetworkGlobalRestrictions = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiNetworkLocalAndGlobal = New System.Windows.Forms.ToolStripMenuItem
        Me.lblNetworkIgnoreGlobalRestrictions = New System.Windows.Forms.ToolStripLabel
        Me.tabDirectoryServiceObjects = New System.Windows.Forms.TabPage
        Me.tlpTabDirectoryServiceObjectsContent = New System.Windows.Forms.TableLayoutPanel
        Me.lblDirectoryServiceObjectRestrictionsDescription = New System.Windows.Forms.Label
        Me.frpADRestrictions = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.tspActiveDirectory = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip
        Me.tmiDirectoryServiceObjectAddItem = New System.Windows.Forms.ToolStripDropDownButton
        Me.SuchenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceObjectAddIncludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceObjectAddExcludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FavoritenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceObjectFavoritesAddIncludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceObjectFavoritesAddExcludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceObjectImportIncludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceObjectImportExcludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiDirectoryServiceObjectRemoveItem = New System.Windows.Forms.ToolStripButton
        Me.tmiDirectoryServiceObjectConvertScope = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiDirectoryServiceObjectConvertScopeToInclude = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceObjectConvertScopeToExclude = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiDirectoryServiceObjectGlobalRestrictions = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiDirectoryServiceObjectLocalAndGlobal = New System.Windows.Forms.ToolStripMenuItem
        Me.lblDirectoryServiceObjectIgnoreGlobalRestrictions = New System.Windows.Forms.ToolStripLabel
        Me.pnlDirectoryServiceInfo = New System.Windows.Forms.TableLayoutPanel
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.dgvDirectoryServiceObjects = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
        Me.clmDirectoryServiceObjectRestrictionType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmDirectoryServiceObjectID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceObjectType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmDirectoryServiceObjectName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceObjectPath = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceObjectDomain = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceObjectTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceObjectIsGlobalRestriction = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.clmDirectoryServiceObjectRestrictionTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tabDirectoryServiceAttributes = New System.Windows.Forms.TabPage
        Me.tlpTabDirectoryServiceAttributesContent = New System.Windows.Forms.TableLayoutPanel
        Me.lblDirectoryServiceAttributeRestrictionsDescription = New System.Windows.Forms.Label
        Me.FramePanel2 = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel
        Me.dgvDirectoryServiceAttributes = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
        Me.clmDirectoryServiceAttributeRestrictionType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmDirectoryServiceAttributeID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceAttributeType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmDirectoryServiceAttributeName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceAttributeContent = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceAttributeSource = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceAttributeTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceAttributeRestrictionTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDirectoryServiceAttributeIsGlobalRestriction = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.tspDirectoryServiceAttributes = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip
        Me.tmiDirectoryServiceAttributeAddItem = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiDirectoryServiceAttributeAddIncludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceAttributeAddExcludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiDirectoryServiceAttributeRemoveItem = New System.Windows.Forms.ToolStripButton
        Me.tmiDirectoryServiceAttributeConvertScope = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiDirectoryServiceAttributeConvertScopeToInclude = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDirectoryServiceAttributeConvertScopeToExclude = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiDirectoryServiceAttributeGlobalRestrictions = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiDirectoryServiceAttributeLocalAndGlobal = New System.Windows.Forms.ToolStripMenuItem
        Me.lblDirectoryServiceAttributeIgnoreGlobalRestrictions = New System.Windows.Forms.ToolStripLabel
        Me.tabRegistry = New System.Windows.Forms.TabPage
        Me.tlpTabRegistryContent = New System.Windows.Forms.TableLayoutPanel
        Me.frpRegistry = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.tlpRegistry = New System.Windows.Forms.TableLayoutPanel
        Me.dgvRegistry = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
        Me.clmRegistryRestrictionType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmRegistryID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmRegistryType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmRegistryName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmRegistryContent = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmRegistryDescription = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmRegistryTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmRegistryRestrictionTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmRegistryIsGlobalRestriction = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.tspRegistry = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip
        Me.tmiRegistryAddItem = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiRegistryAddIncludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiRegistryAddExcludeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiRegistryRemoveItem = New System.Windows.Forms.ToolStripButton
        Me.tmiRegistryConvertScope = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiRegistryConvertScopeToInclude = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiRegistryConvertScopeToExclude = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiRegistryGlobalRestrictions = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiRegistryLocalAndGlobal = New System.Windows.Forms.ToolStripMenuItem
        Me.lblRegistryIgnoreGlobalRestrictions = New System.Windows.Forms.ToolStripLabel
        Me.lblRegistryRestrictionsDescription = New System.Windows.Forms.Label
        Me.tabExternalRecipients = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel
        Me.frpExternalRecipients = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel
        Me.dgvExternalRecipients = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmLanguage = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmTimezone = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tspExternalRecipients = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip
        Me.tmiExternalRecipientsAddItem = New System.Windows.Forms.ToolStripDropDownButton
        Me.tmiAddEmailRecipient = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiAddMicrosoftTeamsRecipient = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.tmiRemoveRecipient = New System.Windows.Forms.ToolStripButton
        Me.lblExternalRecipientsDescription = New System.Windows.Forms.Label
        Me.tabExtended = New System.Windows.Forms.TabPage
        Me.tlpTabExtendedContent = New System.Windows.Forms.TableLayoutPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.tlpTabExtendedContentLeft = New System.Windows.Forms.TableLayoutPanel
        Me.lblIncludeInWebOutput = New System.Windows.Forms.Label
        Me.cbxIncludeInWebOutput = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cbxAutoClose = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cbxIgnoreGlobalRestrictions = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cbxRemarkEnabled = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.tlpTabExtendedContentRight = New System.Windows.Forms.TableLayoutPanel
        Me.Label6 = New System.Windows.Forms.Label
        Me.flpTags = New System.Windows.Forms.FlowLayoutPanel
        Me.btnAddTag = New PRIRADEX.aws.Admin.UI.ImageButton
        Me.lblRemarkCreatedDate = New System.Windows.Forms.Label
        Me.txtNotice = New PRIRADEX.aws.Admin.UI.EnhancedTextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblNotice = New System.Windows.Forms.Label
        Me.lblRemarkModifier = New System.Windows.Forms.Label
        Me.txtExternalId = New PRIRADEX.aws.Admin.UI.EnhancedTextBox
        Me.lblExternalId = New System.Windows.Forms.Label
        Me.lblRemarkCreator = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblOrigin = New System.Windows.Forms.Label
        Me.lblOriginHeader = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblRemarkModifiedDate = New System.Windows.Forms.Label
        Me.lblTags = New System.Windows.Forms.Label
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink
        Me.cmsLanguage.SuspendLayout()
        Me.cmsTimeSpecification.SuspendLayout()
        Me.cmsTabs.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.tbcSettingsTabs.SuspendLayout()
        Me.tabCommon.SuspendLayout()
        Me.tlpTabCommonContent.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        Me.FlowLayoutPanel7.SuspendLayout()
        Me.tlpRemarkImpact.SuspendLayout()
        Me.tabAppereance.SuspendLayout()
        Me.tlpTabAppearanceContent.SuspendLayout()
        Me.pnlRadioButtonFullscreen.SuspendLayout()
        Me.pnlRadioButtonInsertion.SuspendLayout()
        Me.pnlRadioButtonSilent.SuspendLayout()
        Me.tabWarning.SuspendLayout()
        Me.tlpTabWarningContent.SuspendLayout()
        Me.FramePanel1.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.dgvWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspWarning.SuspendLayout()
        Me.tlpWarningImpact.SuspendLayout()
        Me.tabStatusUpdates.SuspendLayout()
        Me.tlpTabStatusUpdatesContent.SuspendLayout()
        Me.FramePanel3.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.dgvStatusUpdates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspStatusUpdates.SuspendLayout()
        Me.tlpStatusUpdateImpact.SuspendLayout()
        Me.tabResolveMessage.SuspendLayout()
        Me.tlpTabResolveMessageContent.SuspendLayout()
        Me.tlpResolveMessageSettings.SuspendLayout()
        Me.tlpResolveMessageContentType.SuspendLayout()
        Me.tlpResolveMessageDisplayDuration.SuspendLayout()
        Me.tlpResolveMessagePresentationType.SuspendLayout()
        Me.tlpResolveMessageStartTime.SuspendLayout()
        Me.pnlResolveMessage.SuspendLayout()
        Me.FlowLayoutPanel8.SuspendLayout()
        Me.tlpResolveMessageImpact.SuspendLayout()
        Me.tabApplications.SuspendLayout()
        Me.tlpTabApplicationsContent.SuspendLayout()
        Me.tlpLimitUsage.SuspendLayout()
        CType(Me.pbxLimitUsage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabNetwork.SuspendLayout()
        Me.tlpTabNetworkContent.SuspendLayout()
        Me.FramePanel4.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        CType(Me.dgvNetwork, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspNetwork.SuspendLayout()
        Me.tabDirectoryServiceObjects.SuspendLayout()
        Me.tlpTabDirectoryServiceObjectsContent.SuspendLayout()
        Me.frpADRestrictions.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tspActiveDirectory.SuspendLayout()
        Me.pnlDirectoryServiceInfo.SuspendLayout()
        CType(Me.dgvDirectoryServiceObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDirectoryServiceAttributes.SuspendLayout()
        Me.tlpTabDirectoryServiceAttributesContent.SuspendLayout()
        Me.FramePanel2.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.dgvDirectoryServiceAttributes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspDirectoryServiceAttributes.SuspendLayout()
        Me.tabRegistry.SuspendLayout()
        Me.tlpTabRegistryContent.SuspendLayout()
        Me.frpRegistry.SuspendLayout()
        Me.tlpRegistry.SuspendLayout()
        CType(Me.dgvRegistry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspRegistry.SuspendLayout()
        Me.tabExternalRecipients.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.frpExternalRecipients.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        CType(Me.dgvExternalRecipients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspExternalRecipients.SuspendLayout()
        Me.tabExtended.SuspendLayout()
        Me.tlpTabExtendedContent.SuspendLayout()
        Me.tlpTabExtendedContentLeft.SuspendLayout()
        Me.tlpTabExtendedContentRight.SuspendLayout()
        Me.flpTags.SuspendLayout()
        CType(Me.btnAddTag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSaveRemark
        '
        resources.ApplyResources(Me.btnSaveRemark, "btnSaveRemark")
        Me.btnSaveRemark.BackColor = System.Drawing.SystemColors.Control
        Me.btnSaveRemark.Name = "btnSaveRemark"
        Me.btnSaveRemark.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.BackColor = System.Drawing.SystemColors.Control
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'lnkLanguage
        '
        Me.lnkLanguage.ActiveLinkColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lnkLanguage, "lnkLanguage")
        Me.lnkLanguage.BackColor = System.Drawing.SystemColors.Control
        Me.lnkLanguage.Image = My.Resources.Resources.World
        Me.lnkLanguage.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkLanguage.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkLanguage.Name = "lnkLanguage"
        Me.lnkLanguage.TabStop = True
        Me.lnkLanguage.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'btnSaveAndPublish
        '
        resources.ApplyResources(Me.btnSaveAndPublish, "btnSaveAndPublish")
        Me.btnSaveAndPublish.Name = "btnSaveAndPublish"
        Me.btnSaveAndPublish.UseVisualStyleBackColor = True
        '
        'cmsLanguage
        '
        Me.cmsLanguage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddLanguage, Me.tsmRemoveLanguage, Me.ToolStripSeparator5, Me.tsmDefaultLanguage})
        Me.cmsLanguage.Name = "cmsLanguage"
        resources.ApplyResources(Me.cmsLanguage, "cmsLanguage")
        '
        'tsmAddLanguage
        '
        Me.tsmAddLanguage.Image = My.Resources.Resources.LanguageAdd
        Me.tsmAddLanguage.Name = "tsmAddLanguage"
        resources.ApplyResources(Me.tsmAddLanguage, "tsmAddLanguage")
        '
        'tsmRemoveLanguage
        '
        Me.tsmRemoveLanguage.Image = My.Resources.Resources.LanguageDelete
        Me.tsmRemoveLanguage.Name = "tsmRemoveLanguage"
        resources.ApplyResources(Me.tsmRemoveLanguage, "tsmRemoveLanguage")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tsmDefaultLanguage
        '
        Me.tsmDefaultLanguage.Checked = True
        Me.tsmDefaultLanguage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmDefaultLanguage.Name = "tsmDefaultLanguage"
        resources.ApplyResources(Me.tsmDefaultLanguage, "tsmDefaultLanguage")
        '
        'cmsTimeSpecification
        '
        Me.cmsTimeSpecification.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTimeSpecificationLocal, Me.tsmTimeSpecificationUTC})
        Me.cmsTimeSpecification.Name = "cmsTimeSpecification"
        resources.ApplyResources(Me.cmsTimeSpecification, "cmsTimeSpecification")
        '
        'tsmTimeSpecificationLocal
        '
        Me.tsmTimeSpecificationLocal.Image = My.Resources.Resources.ClockLocal
        Me.tsmTimeSpecificationLocal.Name = "tsmTimeSpecificationLocal"
        resources.ApplyResources(Me.tsmTimeSpecificationLocal, "tsmTimeSpecificationLocal")
        '
        'tsmTimeSpecificationUTC
        '
        Me.tsmTimeSpecificationUTC.Image = My.Resources.Resources.ClockUTC
        Me.tsmTimeSpecificationUTC.Name = "tsmTimeSpecificationUTC"
        resources.ApplyResources(Me.tsmTimeSpecificationUTC, "tsmTimeSpecificationUTC")
        '
        'cmsTabs
        '
        Me.cmsTabs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTitleMessageTypes, Me.tsmWarnings, Me.tsmStatusUpdates, Me.tsmResolveMessage, Me.tsmTitleRestrictions, Me.tsmApplications, Me.tsmNetwork, Me.tsmDirectoryServiceObjects, Me.tsmDirectoryServiceAttributes, Me.tsmRegistry, Me.tsmTitleOther, Me.tsmExternalRecipients})
        Me.cmsTabs.Name = "cmsTabs"
        resources.ApplyResources(Me.cmsTabs, "cmsTabs")
        '
        'tsmTitleMessageTypes
        '
        resources.ApplyResources(Me.tsmTitleMessageTypes, "tsmTitleMessageTypes")
        Me.tsmTitleMessageTypes.Name = "tsmTitleMessageTypes"
        '
        'tsmWarnings
        '
        Me.tsmWarnings.Name = "tsmWarnings"
        resources.ApplyResources(Me.tsmWarnings, "tsmWarnings")
        '
        'tsmStatusUpdates
        '
        Me.tsmStatusUpdates.Name = "tsmStatusUpdates"
        resources.ApplyResources(Me.tsmStatusUpdates, "tsmStatusUpdates")
        '
        'tsmResolveMessage
        '
        Me.tsmResolveMessage.Name = "tsmResolveMessage"
        resources.ApplyResources(Me.tsmResolveMessage, "tsmResolveMessage")
        '
        'tsmTitleRestrictions
        '
        resources.ApplyResources(Me.tsmTitleRestrictions, "tsmTitleRestrictions")
        Me.tsmTitleRestrictions.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.tsmTitleRestrictions.Name = "tsmTitleRestrictions"
        '
        'tsmApplications
        '
        Me.tsmApplications.Name = "tsmApplications"
        resources.ApplyResources(Me.tsmApplications, "tsmApplications")
        '
        'tsmNetwork
        '
        Me.tsmNetwork.Name = "tsmNetwork"
        resources.ApplyResources(Me.tsmNetwork, "tsmNetwork")
        '
        'tsmDirectoryServiceObjects
        '
        Me.tsmDirectoryServiceObjects.Name = "tsmDirectoryServiceObjects"
        resources.ApplyResources(Me.tsmDirectoryServiceObjects, "tsmDirectoryServiceObjects")
        '
        'tsmDirectoryServiceAttributes
        '
        Me.tsmDirectoryServiceAttributes.Name = "tsmDirectoryServiceAttributes"
        resources.ApplyResources(Me.tsmDirectoryServiceAttributes, "tsmDirectoryServiceAttributes")
        '
        'tsmRegistry
        '
        Me.tsmRegistry.Name = "tsmRegistry"
        resources.ApplyResources(Me.tsmRegistry, "tsmRegistry")
        '
        'tsmTitleOther
        '
        resources.ApplyResources(Me.tsmTitleOther, "tsmTitleOther")
        Me.tsmTitleOther.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.tsmTitleOther.Name = "tsmTitleOther"
        '
        'tsmExternalRecipients
        '
        Me.tsmExternalRecipients.Name = "tsmExternalRecipients"
        resources.ApplyResources(Me.tsmExternalRecipients, "tsmExternalRecipients")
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
        Me.tlpMain.Controls.Add(Me.lnkLanguage, 0, 0)
        Me.tlpMain.Controls.Add(Me.tbcSettingsTabs, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpMain.Name = "tlpMain"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 4, 0)
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSaveRemark, 3, 0)
        Me.tlpFormActions.Controls.Add(Me.btnPreview, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSaveAndPublish, 2, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'tbcSettingsTabs
        '
        Me.tbcSettingsTabs.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.tbcSettingsTabs.AddTabButtonMargin = 5
        Me.tbcSettingsTabs.AddTabButtonSize = 22
        Me.tbcSettingsTabs.Controls.Add(Me.tabCommon)
        Me.tbcSettingsTabs.Controls.Add(Me.tabAppereance)
        Me.tbcSettingsTabs.Controls.Add(Me.tabWarning)
        Me.tbcSettingsTabs.Controls.Add(Me.tabStatusUpdates)
        Me.tbcSettingsTabs.Controls.Add(Me.tabResolveMessage)
        Me.tbcSettingsTabs.Controls.Add(Me.tabApplications)
        Me.tbcSettingsTabs.Controls.Add(Me.tabNetwork)
        Me.tbcSettingsTabs.Controls.Add(Me.tabDirectoryServiceObjects)
        Me.tbcSettingsTabs.Controls.Add(Me.tabDirectoryServiceAttributes)
        Me.tbcSettingsTabs.Controls.Add(Me.tabRegistry)
        Me.tbcSettingsTabs.Controls.Add(Me.tabExternalRecipients)
        Me.tbcSettingsTabs.Controls.Add(Me.tabExtended)
        Me.tbcSettingsTabs.DisplayStyleProvider.AdderColor = System.Drawing.Color.Empty
        Me.tbcSettingsTabs.DisplayStyleProvider.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.tbcSettingsTabs.DisplayStyleProvider.BorderColorHot = System.Drawing.Color.FromArgb(CType(CType(126, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.tbcSettingsTabs.DisplayStyleProvider.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.tbcSettingsTabs.DisplayStyleProvider.CloserColor = System.Drawing.Color.DarkGray
        Me.tbcSettingsTabs.DisplayStyleProvider.FocusTrack = True
        Me.tbcSettingsTabs.DisplayStyleProvider.HotTrack = True
        Me.tbcSettingsTabs.DisplayStyleProvider.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbcSettingsTabs.DisplayStyleProvider.Opacity = 1
        Me.tbcSettingsTabs.DisplayStyleProvider.Overlap = 0
        Me.tbcSettingsTabs.DisplayStyleProvider.Padding = New System.Drawing.Point(6, 3)
        Me.tbcSettingsTabs.DisplayStyleProvider.ShowTabCloser = True
        Me.tbcSettingsTabs.DisplayStyleProvider.TabPagesWithoutCloser = New String() {"tabCommon", "tabAppereance", "tabExtended"}
        Me.tbcSettingsTabs.DisplayStyleProvider.TextColor = System.Drawing.SystemColors.ControlText
        Me.tbcSettingsTabs.DisplayStyleProvider.TextColorDisabled = System.Drawing.SystemColors.ControlDark
        Me.tbcSettingsTabs.DisplayStyleProvider.TextColorSelected = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.tbcSettingsTabs, "tbcSettingsTabs")
        Me.tbcSettingsTabs.HotTrack = True
        Me.tbcSettingsTabs.Name = "tbcSettingsTabs"
        Me.tbcSettingsTabs.SelectedIndex = 0
        Me.tbcSettingsTabs.ShowAddButtonIfNotAllTabsAreVisible = True
        Me.tbcSettingsTabs.TabHeadersVisible = True
        '
        'tabCommon
        '
        Me.tabCommon.BackColor = System.Drawing.SystemColors.Window
        Me.tabCommon.Controls.Add(Me.tlpTabCommonContent)
        resources.ApplyResources(Me.tabCommon, "tabCommon")
        Me.tabCommon.Name = "tabCommon"
        '
        'tlpTabCommonContent
        '
        resources.ApplyResources(Me.tlpTabCommonContent, "tlpTabCommonContent")
        Me.tlpTabCommonContent.Controls.Add(Me.lblDescCommon, 0, 0)
        Me.tlpTabCommonContent.Controls.Add(Me.lnkTimeSpecification, 2, 2)
        Me.tlpTabCommonContent.Controls.Add(Me.FlowLayoutPanel6, 0, 5)
        Me.tlpTabCommonContent.Controls.Add(Me.FlowLayoutPanel7, 0, 3)
        Me.tlpTabCommonContent.Controls.Add(Me.txtReason, 0, 4)
        Me.tlpTabCommonContent.Controls.Add(Me.lblEndTime, 1, 1)
        Me.tlpTabCommonContent.Controls.Add(Me.lblStartTime, 0, 1)
        Me.tlpTabCommonContent.Controls.Add(Me.dtpStartTime, 0, 2)
        Me.tlpTabCommonContent.Controls.Add(Me.dtpEndTime, 1, 2)
        Me.tlpTabCommonContent.Controls.Add(Me.tlpRemarkImpact, 0, 7)
        Me.tlpTabCommonContent.Controls.Add(Me.rtbMessage, 0, 6)
        Me.tlpTabCommonContent.Controls.Add(Me.lblContentType, 3, 3)
        Me.tlpTabCommonContent.Controls.Add(Me.cmbRemarkContentType, 3, 4)
        Me.tlpTabCommonContent.Name = "tlpTabCommonContent"
        '
        'lblDescCommon
        '
        resources.ApplyResources(Me.lblDescCommon, "lblDescCommon")
        Me.tlpTabCommonContent.SetColumnSpan(Me.lblDescCommon, 3)
        Me.lblDescCommon.Name = "lblDescCommon"
        Me.lblDescCommon.UseCompatibleTextRendering = True
        '
        'lnkTimeSpecification
        '
        Me.lnkTimeSpecification.ActiveLinkColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lnkTimeSpecification, "lnkTimeSpecification")
        Me.tlpTabCommonContent.SetColumnSpan(Me.lnkTimeSpecification, 2)
        Me.lnkTimeSpecification.Image = My.Resources.Resources.ClockLocalSelected
        Me.lnkTimeSpecification.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkTimeSpecification.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkTimeSpecification.Name = "lnkTimeSpecification"
        Me.lnkTimeSpecification.TabStop = True
        Me.lnkTimeSpecification.UseCompatibleTextRendering = True
        Me.lnkTimeSpecification.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'FlowLayoutPanel6
        '
        resources.ApplyResources(Me.FlowLayoutPanel6, "FlowLayoutPanel6")
        Me.tlpTabCommonContent.SetColumnSpan(Me.FlowLayoutPanel6, 4)
        Me.FlowLayoutPanel6.Controls.Add(Me.lblMessage)
        Me.FlowLayoutPanel6.Controls.Add(Me.lnkMessage)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        '
        'lnkMessage
        '
        resources.ApplyResources(Me.lnkMessage, "lnkMessage")
        Me.lnkMessage.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkMessage.BackColor = System.Drawing.Color.Transparent
        Me.lnkMessage.Image = My.Resources.Resources.WorldSmall
        Me.lnkMessage.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkMessage.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkMessage.Name = "lnkMessage"
        Me.lnkMessage.TabStop = True
        Me.lnkMessage.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'FlowLayoutPanel7
        '
        resources.ApplyResources(Me.FlowLayoutPanel7, "FlowLayoutPanel7")
        Me.tlpTabCommonContent.SetColumnSpan(Me.FlowLayoutPanel7, 3)
        Me.FlowLayoutPanel7.Controls.Add(Me.lblReason)
        Me.FlowLayoutPanel7.Controls.Add(Me.lnkReason)
        Me.FlowLayoutPanel7.Name = "FlowLayoutPanel7"
        '
        'lblReason
        '
        resources.ApplyResources(Me.lblReason, "lblReason")
        Me.lblReason.Name = "lblReason"
        '
        'lnkReason
        '
        resources.ApplyResources(Me.lnkReason, "lnkReason")
        Me.lnkReason.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkReason.BackColor = System.Drawing.Color.Transparent
        Me.lnkReason.Image = My.Resources.Resources.WorldSmall
        Me.lnkReason.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkReason.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkReason.Name = "lnkReason"
        Me.lnkReason.TabStop = True
        Me.lnkReason.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'txtReason
        '
        resources.ApplyResources(Me.txtReason, "txtReason")
        Me.txtReason.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtReason.BackColor = System.Drawing.SystemColors.Window
        Me.tlpTabCommonContent.SetColumnSpan(Me.txtReason, 3)
        Me.txtReason.MaxLength = 32767
        Me.txtReason.Name = "txtReason"
        '
        'lblEndTime
        '
        resources.ApplyResources(Me.lblEndTime, "lblEndTime")
        Me.lblEndTime.Name = "lblEndTime"
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.Name = "lblStartTime"
        '
        'dtpStartTime
        '
        resources.ApplyResources(Me.dtpStartTime, "dtpStartTime")
        Me.dtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartTime.MaxDate = New Date(9000, 12, 31, 0, 0, 0, 0)
        Me.dtpStartTime.Name = "dtpStartTime"
        '
        'dtpEndTime
        '
        resources.ApplyResources(Me.dtpEndTime, "dtpEndTime")
        Me.dtpEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndTime.MaxDate = New Date(9000, 12, 31, 0, 0, 0, 0)
        Me.dtpEndTime.Name = "dtpEndTime"
        '
        'tlpRemarkImpact
        '
        resources.ApplyResources(Me.tlpRemarkImpact, "tlpRemarkImpact")
        Me.tlpTabCommonContent.SetColumnSpan(Me.tlpRemarkImpact, 4)
        Me.tlpRemarkImpact.Controls.Add(Me.bclRemarkImpact, 0, 0)
        Me.tlpRemarkImpact.Controls.Add(Me.arbRemarkImpactRefresh, 1, 0)
        Me.tlpRemarkImpact.Name = "tlpRemarkImpact"
        '
        'bclRemarkImpact
        '
        resources.ApplyResources(Me.bclRemarkImpact, "bclRemarkImpact")
        Me.bclRemarkImpact.ChartLegend = "PLACEHOLDER"
        Me.bclRemarkImpact.Name = "bclRemarkImpact"
        Me.bclRemarkImpact.TabStop = False
        Me.bclRemarkImpact.Values = Nothing
        '
        'arbRemarkImpactRefresh
        '
        resources.ApplyResources(Me.arbRemarkImpactRefresh, "arbRemarkImpactRefresh")
        Me.arbRemarkImpactRefresh.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.arbRemarkImpactRefresh.BackColor = System.Drawing.Color.Transparent
        Me.arbRemarkImpactRefresh.Name = "arbRemarkImpactRefresh"
        '
        'rtbMessage
        '
        resources.ApplyResources(Me.rtbMessage, "rtbMessage")
        Me.rtbMessage.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.tlpTabCommonContent.SetColumnSpan(Me.rtbMessage, 4)
        Me.rtbMessage.Name = "rtbMessage"
        '
        'lblContentType
        '
        resources.ApplyResources(Me.lblContentType, "lblContentType")
        Me.lblContentType.Name = "lblContentType"
        '
        'cmbRemarkContentType
        '
        Me.cmbRemarkContentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbRemarkContentType, "cmbRemarkContentType")
        Me.cmbRemarkContentType.Name = "cmbRemarkContentType"
        '
        'tabAppereance
        '
        Me.tabAppereance.BackColor = System.Drawing.SystemColors.Window
        Me.tabAppereance.Controls.Add(Me.tlpTabAppearanceContent)
        resources.ApplyResources(Me.tabAppereance, "tabAppereance")
        Me.tabAppereance.Name = "tabAppereance"
        '
        'tlpTabAppearanceContent
        '
        resources.ApplyResources(Me.tlpTabAppearanceContent, "tlpTabAppearanceContent")
        Me.tlpTabAppearanceContent.Controls.Add(Me.lnkInsertionSettings, 1, 6)
        Me.tlpTabAppearanceContent.Controls.Add(Me.lblSilentDescription, 1, 8)
        Me.tlpTabAppearanceContent.Controls.Add(Me.irbSilent, 0, 7)
        Me.tlpTabAppearanceContent.Controls.Add(Me.lblInsertionDescription, 1, 5)
        Me.tlpTabAppearanceContent.Controls.Add(Me.irbInsertion, 0, 4)
        Me.tlpTabAppearanceContent.Controls.Add(Me.Label1, 0, 0)
        Me.tlpTabAppearanceContent.Controls.Add(Me.irbFullscreen, 0, 1)
        Me.tlpTabAppearanceContent.Controls.Add(Me.Label2, 0, 9)
        Me.tlpTabAppearanceContent.Controls.Add(Me.lblFullscreenDescription, 1, 2)
        Me.tlpTabAppearanceContent.Controls.Add(Me.cbxHideStartTime, 0, 10)
        Me.tlpTabAppearanceContent.Controls.Add(Me.cbxHideEndTime, 0, 11)
        Me.tlpTabAppearanceContent.Controls.Add(Me.pnlRadioButtonFullscreen, 1, 1)
        Me.tlpTabAppearanceContent.Controls.Add(Me.pnlRadioButtonInsertion, 1, 4)
        Me.tlpTabAppearanceContent.Controls.Add(Me.pnlRadioButtonSilent, 1, 7)
        Me.tlpTabAppearanceContent.Controls.Add(Me.lnkFullscreenSettings, 1, 3)
        Me.tlpTabAppearanceContent.Name = "tlpTabAppearanceContent"
        '
        'lnkInsertionSettings
        '
        Me.lnkInsertionSettings.ActiveLinkColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lnkInsertionSettings, "lnkInsertionSettings")
        Me.lnkInsertionSettings.BackColor = System.Drawing.Color.Transparent
        Me.lnkInsertionSettings.Image = My.Resources.Resources.Settings
        Me.lnkInsertionSettings.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkInsertionSettings.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkInsertionSettings.Name = "lnkInsertionSettings"
        Me.lnkInsertionSettings.TabStop = True
        Me.lnkInsertionSettings.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'lblSilentDescription
        '
        resources.ApplyResources(Me.lblSilentDescription, "lblSilentDescription")
        Me.lblSilentDescription.Name = "lblSilentDescription"
        '
        'irbSilent
        '
        resources.ApplyResources(Me.irbSilent, "irbSilent")
        Me.irbSilent.AccessibleRole = System.Windows.Forms.AccessibleRole.RadioButton
        Me.irbSilent.FlatAppearance.BorderSize = 0
        Me.irbSilent.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.irbSilent.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.irbSilent.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.irbSilent.Image = My.Resources.Resources.NotificationSilent
        Me.irbSilent.ImageDefault = My.Resources.Resources.NotificationSilent
        Me.irbSilent.ImageSelected = My.Resources.Resources.NotificationSilentSelected
        Me.irbSilent.Name = "irbSilent"
        Me.tlpTabAppearanceContent.SetRowSpan(Me.irbSilent, 2)
        Me.irbSilent.UseVisualStyleBackColor = False
        '
        'lblInsertionDescription
        '
        resources.ApplyResources(Me.lblInsertionDescription, "lblInsertionDescription")
        Me.lblInsertionDescription.Name = "lblInsertionDescription"
        '
        'irbInsertion
        '
        resources.ApplyResources(Me.irbInsertion, "irbInsertion")
        Me.irbInsertion.AccessibleRole = System.Windows.Forms.AccessibleRole.RadioButton
        Me.irbInsertion.FlatAppearance.BorderSize = 0
        Me.irbInsertion.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.irbInsertion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.irbInsertion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.irbInsertion.Image = My.Resources.Resources.NotificationInsertion
        Me.irbInsertion.ImageDefault = My.Resources.Resources.NotificationInsertion
        Me.irbInsertion.ImageSelected = My.Resources.Resources.NotificationInsertionSelected
        Me.irbInsertion.Name = "irbInsertion"
        Me.tlpTabAppearanceContent.SetRowSpan(Me.irbInsertion, 3)
        Me.irbInsertion.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.tlpTabAppearanceContent.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.UseCompatibleTextRendering = True
        '
        'irbFullscreen
        '
        resources.ApplyResources(Me.irbFullscreen, "irbFullscreen")
        Me.irbFullscreen.AccessibleRole = System.Windows.Forms.AccessibleRole.RadioButton
        Me.irbFullscreen.Checked = True
        Me.irbFullscreen.FlatAppearance.BorderSize = 0
        Me.irbFullscreen.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.irbFullscreen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.irbFullscreen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.irbFullscreen.Image = My.Resources.Resources.NotificationFullscreenSelected
        Me.irbFullscreen.ImageDefault = My.Resources.Resources.NotificationFullscreen
        Me.irbFullscreen.ImageSelected = My.Resources.Resources.NotificationFullscreenSelected
        Me.irbFullscreen.Name = "irbFullscreen"
        Me.tlpTabAppearanceContent.SetRowSpan(Me.irbFullscreen, 3)
        Me.irbFullscreen.TabStop = True
        Me.irbFullscreen.UseVisualStyleBackColor = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.tlpTabAppearanceContent.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Name = "Label2"
        '
        'lblFullscreenDescription
        '
        resources.ApplyResources(Me.lblFullscreenDescription, "lblFullscreenDescription")
        Me.lblFullscreenDescription.Name = "lblFullscreenDescription"
        '
        'cbxHideStartTime
        '
        resources.ApplyResources(Me.cbxHideStartTime, "cbxHideStartTime")
        Me.tlpTabAppearanceContent.SetColumnSpan(Me.cbxHideStartTime, 2)
        Me.cbxHideStartTime.Name = "cbxHideStartTime"
        Me.cbxHideStartTime.UseVisualStyleBackColor = True
        '
        'cbxHideEndTime
        '
        resources.ApplyResources(Me.cbxHideEndTime, "cbxHideEndTime")
        Me.tlpTabAppearanceContent.SetColumnSpan(Me.cbxHideEndTime, 2)
        Me.cbxHideEndTime.Name = "cbxHideEndTime"
        Me.cbxHideEndTime.UseVisualStyleBackColor = True
        '
        'pnlRadioButtonFullscreen
        '
        resources.ApplyResources(Me.pnlRadioButtonFullscreen, "pnlRadioButtonFullscreen")
        Me.pnlRadioButtonFullscreen.Controls.Add(Me.rdbFullscreen)
        Me.pnlRadioButtonFullscreen.Name = "pnlRadioButtonFullscreen"
        '
        'rdbFullscreen
        '
        resources.ApplyResources(Me.rdbFullscreen, "rdbFullscreen")
        Me.rdbFullscreen.AccessibleRole = System.Windows.Forms.AccessibleRole.RadioButton
        Me.rdbFullscreen.Name = "rdbFullscreen"
        Me.rdbFullscreen.UseVisualStyleBackColor = True
        '
        'pnlRadioButtonInsertion
        '
        resources.ApplyResources(Me.pnlRadioButtonInsertion, "pnlRadioButtonInsertion")
        Me.pnlRadioButtonInsertion.Controls.Add(Me.rdbInsertion)
        Me.pnlRadioButtonInsertion.Name = "pnlRadioButtonInsertion"
        '
        'rdbInsertion
        '
        resources.ApplyResources(Me.rdbInsertion, "rdbInsertion")
        Me.rdbInsertion.AccessibleRole = System.Windows.Forms.AccessibleRole.RadioButton
        Me.rdbInsertion.Name = "rdbInsertion"
        Me.rdbInsertion.UseVisualStyleBackColor = True
        '
        'pnlRadioButtonSilent
        '
        resources.ApplyResources(Me.pnlRadioButtonSilent, "pnlRadioButtonSilent")
        Me.pnlRadioButtonSilent.Controls.Add(Me.rdbSilent)
        Me.pnlRadioButtonSilent.Name = "pnlRadioButtonSilent"
        '
        'rdbSilent
        '
        resources.ApplyResources(Me.rdbSilent, "rdbSilent")
        Me.rdbSilent.AccessibleRole = System.Windows.Forms.AccessibleRole.RadioButton
        Me.rdbSilent.Name = "rdbSilent"
        Me.rdbSilent.UseVisualStyleBackColor = True
        '
        'lnkFullscreenSettings
        '
        Me.lnkFullscreenSettings.ActiveLinkColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lnkFullscreenSettings, "lnkFullscreenSettings")
        Me.lnkFullscreenSettings.BackColor = System.Drawing.Color.Transparent
        Me.lnkFullscreenSettings.Image = My.Resources.Resources.Settings
        Me.lnkFullscreenSettings.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkFullscreenSettings.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkFullscreenSettings.Name = "lnkFullscreenSettings"
        Me.lnkFullscreenSettings.TabStop = True
        Me.lnkFullscreenSettings.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'tabWarning
        '
        resources.ApplyResources(Me.tabWarning, "tabWarning")
        Me.tabWarning.BackColor = System.Drawing.SystemColors.Window
        Me.tabWarning.Controls.Add(Me.tlpTabWarningContent)
        Me.tabWarning.Name = "tabWarning"
        '
        'tlpTabWarningContent
        '
        resources.ApplyResources(Me.tlpTabWarningContent, "tlpTabWarningContent")
        Me.tlpTabWarningContent.Controls.Add(Me.lblDescWarning, 0, 0)
        Me.tlpTabWarningContent.Controls.Add(Me.cbxWarnOnceOnly, 0, 1)
        Me.tlpTabWarningContent.Controls.Add(Me.FramePanel1, 0, 2)
        Me.tlpTabWarningContent.Controls.Add(Me.tlpWarningImpact, 0, 3)
        Me.tlpTabWarningContent.Name = "tlpTabWarningContent"
        '
        'lblDescWarning
        '
        resources.ApplyResources(Me.lblDescWarning, "lblDescWarning")
        Me.lblDescWarning.Name = "lblDescWarning"
        Me.lblDescWarning.UseCompatibleTextRendering = True
        '
        'cbxWarnOnceOnly
        '
        resources.ApplyResources(Me.cbxWarnOnceOnly, "cbxWarnOnceOnly")
        Me.cbxWarnOnceOnly.Checked = True
        Me.cbxWarnOnceOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxWarnOnceOnly.Name = "cbxWarnOnceOnly"
        Me.cbxWarnOnceOnly.UseVisualStyleBackColor = True
        '
        'FramePanel1
        '
        Me.FramePanel1.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel1.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel1.BorderWidth = 1
        Me.FramePanel1.Controls.Add(Me.TableLayoutPanel5)
        resources.ApplyResources(Me.FramePanel1, "FramePanel1")
        Me.FramePanel1.Name = "FramePanel1"
        '
        'TableLayoutPanel5
        '
        resources.ApplyResources(Me.TableLayoutPanel5, "TableLayoutPanel5")
        Me.TableLayoutPanel5.Controls.Add(Me.dgvWarnings, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.tspWarning, 0, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        '
        'dgvWarnings
        '
        resources.ApplyResources(Me.dgvWarnings, "dgvWarnings")
        Me.dgvWarnings.AllowUserToAddRows = False
        Me.dgvWarnings.AllowUserToDeleteRows = False
        Me.dgvWarnings.AllowUserToResizeRows = False
        Me.dgvWarnings.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvWarnings.BackgroundColor = System.Drawing.Color.White
        Me.dgvWarnings.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvWarnings.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWarnings.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvWarnings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWarnings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmWarningType, Me.clmWarningPresentationType, Me.clmWarningPresentationTypeValue, Me.clmWarning, Me.clmWarningTimeValue, Me.clmWarningTime, Me.clmWarningMessage})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWarnings.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvWarnings.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvWarnings.GroupByColumn = Nothing
        Me.dgvWarnings.Name = "dgvWarnings"
        Me.dgvWarnings.ReadOnly = True
        Me.dgvWarnings.RowHeadersVisible = False
        Me.dgvWarnings.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvWarnings.StandardTab = True
        '
        'clmWarningType
        '
        Me.clmWarningType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmWarningType.FillWeight = 20.30457!
        resources.ApplyResources(Me.clmWarningType, "clmWarningType")
        Me.clmWarningType.Image = My.Resources.Resources.RemarkTypeWarningSmall
        Me.clmWarningType.Name = "clmWarningType"
        Me.clmWarningType.ReadOnly = True
        Me.clmWarningType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmWarningPresentationType
        '
        Me.clmWarningPresentationType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmWarningPresentationType.FillWeight = 31.604!
        resources.ApplyResources(Me.clmWarningPresentationType, "clmWarningPresentationType")
        Me.clmWarningPresentationType.Image = My.Resources.Resources.NotificationFullscreenTiny
        Me.clmWarningPresentationType.Name = "clmWarningPresentationType"
        Me.clmWarningPresentationType.ReadOnly = True
        Me.clmWarningPresentationType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmWarningPresentationType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmWarningPresentationTypeValue
        '
        resources.ApplyResources(Me.clmWarningPresentationTypeValue, "clmWarningPresentationTypeValue")
        Me.clmWarningPresentationTypeValue.Name = "clmWarningPresentationTypeValue"
        Me.clmWarningPresentationTypeValue.ReadOnly = True
        Me.clmWarningPresentationTypeValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmWarning
        '
        resources.ApplyResources(Me.clmWarning, "clmWarning")
        Me.clmWarning.Name = "clmWarning"
        Me.clmWarning.ReadOnly = True
        '
        'clmWarningTimeValue
        '
        resources.ApplyResources(Me.clmWarningTimeValue, "clmWarningTimeValue")
        Me.clmWarningTimeValue.Name = "clmWarningTimeValue"
        Me.clmWarningTimeValue.ReadOnly = True
        '
        'clmWarningTime
        '
        Me.clmWarningTime.FillWeight = 20.0!
        resources.ApplyResources(Me.clmWarningTime, "clmWarningTime")
        Me.clmWarningTime.Name = "clmWarningTime"
        Me.clmWarningTime.ReadOnly = True
        Me.clmWarningTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmWarningMessage
        '
        Me.clmWarningMessage.FillWeight = 55.0!
        resources.ApplyResources(Me.clmWarningMessage, "clmWarningMessage")
        Me.clmWarningMessage.Name = "clmWarningMessage"
        Me.clmWarningMessage.ReadOnly = True
        '
        'tspWarning
        '
        resources.ApplyResources(Me.tspWarning, "tspWarning")
        Me.tspWarning.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspWarning.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiWarningAddItem, Me.ToolStripSeparator6, Me.tmiWarningEditItem, Me.tmiWarningRemoveItem, Me.tmiWarningPreview, Me.tmiWarningCopy, Me.tmiWarningInsert})
        Me.tspWarning.Name = "tspWarning"
        Me.tspWarning.Stretch = True
        Me.tspWarning.TabStop = True
        '
        'tmiWarningAddItem
        '
        Me.tmiWarningAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiWarningAddItem, "tmiWarningAddItem")
        Me.tmiWarningAddItem.Name = "tmiWarningAddItem"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'tmiWarningEditItem
        '
        Me.tmiWarningEditItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiWarningEditItem, "tmiWarningEditItem")
        Me.tmiWarningEditItem.Name = "tmiWarningEditItem"
        '
        'tmiWarningRemoveItem
        '
        Me.tmiWarningRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiWarningRemoveItem, "tmiWarningRemoveItem")
        Me.tmiWarningRemoveItem.Name = "tmiWarningRemoveItem"
        '
        'tmiWarningPreview
        '
        Me.tmiWarningPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiWarningPreview, "tmiWarningPreview")
        Me.tmiWarningPreview.Name = "tmiWarningPreview"
        '
        'tmiWarningCopy
        '
        Me.tmiWarningCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiWarningCopy, "tmiWarningCopy")
        Me.tmiWarningCopy.Name = "tmiWarningCopy"
        '
        'tmiWarningInsert
        '
        Me.tmiWarningInsert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiWarningInsert, "tmiWarningInsert")
        Me.tmiWarningInsert.Name = "tmiWarningInsert"
        '
        'tlpWarningImpact
        '
        resources.ApplyResources(Me.tlpWarningImpact, "tlpWarningImpact")
        Me.tlpWarningImpact.Controls.Add(Me.bclWarningImpact, 0, 0)
        Me.tlpWarningImpact.Controls.Add(Me.arbWarningImpactRefresh, 1, 0)
        Me.tlpWarningImpact.Name = "tlpWarningImpact"
        '
        'bclWarningImpact
        '
        resources.ApplyResources(Me.bclWarningImpact, "bclWarningImpact")
        Me.bclWarningImpact.ChartLegend = "PLACEHOLDER"
        Me.bclWarningImpact.Name = "bclWarningImpact"
        Me.bclWarningImpact.TabStop = False
        Me.bclWarningImpact.Values = Nothing
        '
        'arbWarningImpactRefresh
        '
        Me.arbWarningImpactRefresh.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.arbWarningImpactRefresh, "arbWarningImpactRefresh")
        Me.arbWarningImpactRefresh.Name = "arbWarningImpactRefresh"
        '
        'tabStatusUpdates
        '
        resources.ApplyResources(Me.tabStatusUpdates, "tabStatusUpdates")
        Me.tabStatusUpdates.BackColor = System.Drawing.SystemColors.Window
        Me.tabStatusUpdates.Controls.Add(Me.tlpTabStatusUpdatesContent)
        Me.tabStatusUpdates.Name = "tabStatusUpdates"
        '
        'tlpTabStatusUpdatesContent
        '
        resources.ApplyResources(Me.tlpTabStatusUpdatesContent, "tlpTabStatusUpdatesContent")
        Me.tlpTabStatusUpdatesContent.Controls.Add(Me.lblDescStatusUpdate, 0, 0)
        Me.tlpTabStatusUpdatesContent.Controls.Add(Me.FramePanel3, 0, 1)
        Me.tlpTabStatusUpdatesContent.Controls.Add(Me.tlpStatusUpdateImpact, 0, 2)
        Me.tlpTabStatusUpdatesContent.Name = "tlpTabStatusUpdatesContent"
        '
        'lblDescStatusUpdate
        '
        resources.ApplyResources(Me.lblDescStatusUpdate, "lblDescStatusUpdate")
        Me.lblDescStatusUpdate.Name = "lblDescStatusUpdate"
        Me.lblDescStatusUpdate.UseCompatibleTextRendering = True
        '
        'FramePanel3
        '
        resources.ApplyResources(Me.FramePanel3, "FramePanel3")
        Me.FramePanel3.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel3.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel3.BorderWidth = 1
        Me.FramePanel3.Controls.Add(Me.TableLayoutPanel6)
        Me.FramePanel3.Name = "FramePanel3"
        '
        'TableLayoutPanel6
        '
        resources.ApplyResources(Me.TableLayoutPanel6, "TableLayoutPanel6")
        Me.TableLayoutPanel6.Controls.Add(Me.dgvStatusUpdates, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.tspStatusUpdates, 0, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        '
        'dgvStatusUpdates
        '
        resources.ApplyResources(Me.dgvStatusUpdates, "dgvStatusUpdates")
        Me.dgvStatusUpdates.AllowUserToAddRows = False
        Me.dgvStatusUpdates.AllowUserToDeleteRows = False
        Me.dgvStatusUpdates.AllowUserToResizeRows = False
        Me.dgvStatusUpdates.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvStatusUpdates.BackgroundColor = System.Drawing.Color.White
        Me.dgvStatusUpdates.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvStatusUpdates.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvStatusUpdates.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvStatusUpdates.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStatusUpdates.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmStatusUpdateStatusUpdateType, Me.clmStatusUpdatePresentationType, Me.clmStatusUpdatePresentationTypeValue, Me.clmStatusUpdate, Me.clmStatusUpdateTimeValue, Me.clmStatusUpdateTime, Me.clmStatusUpdateMessage})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStatusUpdates.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvStatusUpdates.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvStatusUpdates.GroupByColumn = Nothing
        Me.dgvStatusUpdates.Name = "dgvStatusUpdates"
        Me.dgvStatusUpdates.ReadOnly = True
        Me.dgvStatusUpdates.RowHeadersVisible = False
        Me.dgvStatusUpdates.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvStatusUpdates.StandardTab = True
        '
        'clmStatusUpdateStatusUpdateType
        '
        Me.clmStatusUpdateStatusUpdateType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmStatusUpdateStatusUpdateType.FillWeight = 20.30457!
        resources.ApplyResources(Me.clmStatusUpdateStatusUpdateType, "clmStatusUpdateStatusUpdateType")
        Me.clmStatusUpdateStatusUpdateType.Image = My.Resources.Resources.RemarkTypeUpdateSmall
        Me.clmStatusUpdateStatusUpdateType.Name = "clmStatusUpdateStatusUpdateType"
        Me.clmStatusUpdateStatusUpdateType.ReadOnly = True
        Me.clmStatusUpdateStatusUpdateType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmStatusUpdatePresentationType
        '
        Me.clmStatusUpdatePresentationType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmStatusUpdatePresentationType.FillWeight = 31.604!
        resources.ApplyResources(Me.clmStatusUpdatePresentationType, "clmStatusUpdatePresentationType")
        Me.clmStatusUpdatePresentationType.Image = My.Resources.Resources.NotificationFullscreenTiny
        Me.clmStatusUpdatePresentationType.Name = "clmStatusUpdatePresentationType"
        Me.clmStatusUpdatePresentationType.ReadOnly = True
        Me.clmStatusUpdatePresentationType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmStatusUpdatePresentationType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmStatusUpdatePresentationTypeValue
        '
        resources.ApplyResources(Me.clmStatusUpdatePresentationTypeValue, "clmStatusUpdatePresentationTypeValue")
        Me.clmStatusUpdatePresentationTypeValue.Name = "clmStatusUpdatePresentationTypeValue"
        Me.clmStatusUpdatePresentationTypeValue.ReadOnly = True
        Me.clmStatusUpdatePresentationTypeValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmStatusUpdate
        '
        resources.ApplyResources(Me.clmStatusUpdate, "clmStatusUpdate")
        Me.clmStatusUpdate.Name = "clmStatusUpdate"
        Me.clmStatusUpdate.ReadOnly = True
        '
        'clmStatusUpdateTimeValue
        '
        resources.ApplyResources(Me.clmStatusUpdateTimeValue, "clmStatusUpdateTimeValue")
        Me.clmStatusUpdateTimeValue.Name = "clmStatusUpdateTimeValue"
        Me.clmStatusUpdateTimeValue.ReadOnly = True
        '
        'clmStatusUpdateTime
        '
        Me.clmStatusUpdateTime.FillWeight = 20.0!
        resources.ApplyResources(Me.clmStatusUpdateTime, "clmStatusUpdateTime")
        Me.clmStatusUpdateTime.Name = "clmStatusUpdateTime"
        Me.clmStatusUpdateTime.ReadOnly = True
        Me.clmStatusUpdateTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmStatusUpdateMessage
        '
        Me.clmStatusUpdateMessage.FillWeight = 55.0!
        resources.ApplyResources(Me.clmStatusUpdateMessage, "clmStatusUpdateMessage")
        Me.clmStatusUpdateMessage.Name = "clmStatusUpdateMessage"
        Me.clmStatusUpdateMessage.ReadOnly = True
        '
        'tspStatusUpdates
        '
        resources.ApplyResources(Me.tspStatusUpdates, "tspStatusUpdates")
        Me.tspStatusUpdates.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspStatusUpdates.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiStatusUpdateAddItem, Me.ToolStripSeparator9, Me.tmiStatusUpdateEditItem, Me.tmiStatusUpdateRemoveItem, Me.tmiStatusUpdatePreview, Me.tmiStatusUpdateCopy, Me.tmiStatusUpdateInsert})
        Me.tspStatusUpdates.Name = "tspStatusUpdates"
        Me.tspStatusUpdates.Stretch = True
        Me.tspStatusUpdates.TabStop = True
        '
        'tmiStatusUpdateAddItem
        '
        Me.tmiStatusUpdateAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiStatusUpdateAddItem, "tmiStatusUpdateAddItem")
        Me.tmiStatusUpdateAddItem.Name = "tmiStatusUpdateAddItem"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'tmiStatusUpdateEditItem
        '
        Me.tmiStatusUpdateEditItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiStatusUpdateEditItem, "tmiStatusUpdateEditItem")
        Me.tmiStatusUpdateEditItem.Name = "tmiStatusUpdateEditItem"
        '
        'tmiStatusUpdateRemoveItem
        '
        Me.tmiStatusUpdateRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiStatusUpdateRemoveItem, "tmiStatusUpdateRemoveItem")
        Me.tmiStatusUpdateRemoveItem.Name = "tmiStatusUpdateRemoveItem"
        '
        'tmiStatusUpdatePreview
        '
        Me.tmiStatusUpdatePreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiStatusUpdatePreview, "tmiStatusUpdatePreview")
        Me.tmiStatusUpdatePreview.Name = "tmiStatusUpdatePreview"
        '
        'tmiStatusUpdateCopy
        '
        Me.tmiStatusUpdateCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiStatusUpdateCopy, "tmiStatusUpdateCopy")
        Me.tmiStatusUpdateCopy.Name = "tmiStatusUpdateCopy"
        '
        'tmiStatusUpdateInsert
        '
        Me.tmiStatusUpdateInsert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiStatusUpdateInsert, "tmiStatusUpdateInsert")
        Me.tmiStatusUpdateInsert.Name = "tmiStatusUpdateInsert"
        '
        'tlpStatusUpdateImpact
        '
        resources.ApplyResources(Me.tlpStatusUpdateImpact, "tlpStatusUpdateImpact")
        Me.tlpStatusUpdateImpact.Controls.Add(Me.bclStatusUpdateImpact, 0, 0)
        Me.tlpStatusUpdateImpact.Controls.Add(Me.arbStatusUpdateImpactRefresh, 1, 0)
        Me.tlpStatusUpdateImpact.Name = "tlpStatusUpdateImpact"
        '
        'bclStatusUpdateImpact
        '
        resources.ApplyResources(Me.bclStatusUpdateImpact, "bclStatusUpdateImpact")
        Me.bclStatusUpdateImpact.ChartLegend = "PLACEHOLDER"
        Me.bclStatusUpdateImpact.Name = "bclStatusUpdateImpact"
        Me.bclStatusUpdateImpact.TabStop = False
        Me.bclStatusUpdateImpact.Values = Nothing
        '
        'arbStatusUpdateImpactRefresh
        '
        Me.arbStatusUpdateImpactRefresh.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.arbStatusUpdateImpactRefresh, "arbStatusUpdateImpactRefresh")
        Me.arbStatusUpdateImpactRefresh.Name = "arbStatusUpdateImpactRefresh"
        '
        'tabResolveMessage
        '
        Me.tabResolveMessage.BackColor = System.Drawing.SystemColors.Window
        Me.tabResolveMessage.Controls.Add(Me.tlpTabResolveMessageContent)
        resources.ApplyResources(Me.tabResolveMessage, "tabResolveMessage")
        Me.tabResolveMessage.Name = "tabResolveMessage"
        '
        'tlpTabResolveMessageContent
        '
        resources.ApplyResources(Me.tlpTabResolveMessageContent, "tlpTabResolveMessageContent")
        Me.tlpTabResolveMessageContent.Controls.Add(Me.tlpResolveMessageSettings, 0, 1)
        Me.tlpTabResolveMessageContent.Controls.Add(Me.lblDescResolveMessage, 0, 0)
        Me.tlpTabResolveMessageContent.Controls.Add(Me.pnlResolveMessage, 0, 3)
        Me.tlpTabResolveMessageContent.Controls.Add(Me.chkWithResolveMessage, 0, 2)
        Me.tlpTabResolveMessageContent.Controls.Add(Me.tlpResolveMessageImpact, 0, 4)
        Me.tlpTabResolveMessageContent.Name = "tlpTabResolveMessageContent"
        '
        'tlpResolveMessageSettings
        '
        resources.ApplyResources(Me.tlpResolveMessageSettings, "tlpResolveMessageSettings")
        Me.tlpResolveMessageSettings.Controls.Add(Me.FramePanel7, 5, 0)
        Me.tlpResolveMessageSettings.Controls.Add(Me.FramePanel6, 3, 0)
        Me.tlpResolveMessageSettings.Controls.Add(Me.tlpResolveMessageContentType, 6, 0)
        Me.tlpResolveMessageSettings.Controls.Add(Me.tlpResolveMessageDisplayDuration, 2, 0)
        Me.tlpResolveMessageSettings.Controls.Add(Me.tlpResolveMessagePresentationType, 4, 0)
        Me.tlpResolveMessageSettings.Controls.Add(Me.tlpResolveMessageStartTime, 0, 0)
        Me.tlpResolveMessageSettings.Controls.Add(Me.FramePanel5, 1, 0)
        Me.tlpResolveMessageSettings.Name = "tlpResolveMessageSettings"
        '
        'FramePanel7
        '
        resources.ApplyResources(Me.FramePanel7, "FramePanel7")
        Me.FramePanel7.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel7.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel7.BorderWidth = 1
        Me.FramePanel7.Name = "FramePanel7"
        '
        'FramePanel6
        '
        resources.ApplyResources(Me.FramePanel6, "FramePanel6")
        Me.FramePanel6.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel6.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel6.BorderWidth = 1
        Me.FramePanel6.Name = "FramePanel6"
        '
        'tlpResolveMessageContentType
        '
        resources.ApplyResources(Me.tlpResolveMessageContentType, "tlpResolveMessageContentType")
        Me.tlpResolveMessageContentType.Controls.Add(Me.cmbResolveMessageContentType, 0, 1)
        Me.tlpResolveMessageContentType.Controls.Add(Me.lblResolveMessageContentType, 0, 0)
        Me.tlpResolveMessageContentType.Name = "tlpResolveMessageContentType"
        '
        'cmbResolveMessageContentType
        '
        Me.cmbResolveMessageContentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbResolveMessageContentType, "cmbResolveMessageContentType")
        Me.cmbResolveMessageContentType.Name = "cmbResolveMessageContentType"
        '
        'lblResolveMessageContentType
        '
        resources.ApplyResources(Me.lblResolveMessageContentType, "lblResolveMessageContentType")
        Me.lblResolveMessageContentType.Name = "lblResolveMessageContentType"
        '
        'tlpResolveMessageDisplayDuration
        '
        resources.ApplyResources(Me.tlpResolveMessageDisplayDuration, "tlpResolveMessageDisplayDuration")
        Me.tlpResolveMessageDisplayDuration.Controls.Add(Me.numResolveMessageDuration, 0, 1)
        Me.tlpResolveMessageDisplayDuration.Controls.Add(Me.lblResolveMessageDisplayDuration, 0, 0)
        Me.tlpResolveMessageDisplayDuration.Name = "tlpResolveMessageDisplayDuration"
        '
        'numResolveMessageDuration
        '
        resources.ApplyResources(Me.numResolveMessageDuration, "numResolveMessageDuration")
        Me.numResolveMessageDuration.DurationInMinutes = 1440
        Me.numResolveMessageDuration.Hours = 24
        Me.numResolveMessageDuration.MaxHours = 525600
        Me.numResolveMessageDuration.Minutes = 0
        Me.numResolveMessageDuration.Name = "numResolveMessageDuration"
        '
        'lblResolveMessageDisplayDuration
        '
        resources.ApplyResources(Me.lblResolveMessageDisplayDuration, "lblResolveMessageDisplayDuration")
        Me.lblResolveMessageDisplayDuration.Name = "lblResolveMessageDisplayDuration"
        '
        'tlpResolveMessagePresentationType
        '
        resources.ApplyResources(Me.tlpResolveMessagePresentationType, "tlpResolveMessagePresentationType")
        Me.tlpResolveMessagePresentationType.Controls.Add(Me.rdbResolveMessageSilent, 2, 1)
        Me.tlpResolveMessagePresentationType.Controls.Add(Me.lblResolveMessagePresentationType, 0, 0)
        Me.tlpResolveMessagePresentationType.Controls.Add(Me.rdbResolveMessageInsertion, 1, 1)
        Me.tlpResolveMessagePresentationType.Controls.Add(Me.rdbResolveMessageFullscreen, 0, 1)
        Me.tlpResolveMessagePresentationType.Name = "tlpResolveMessagePresentationType"
        '
        'rdbResolveMessageSilent
        '
        Me.rdbResolveMessageSilent.Image = My.Resources.Resources.NotificationSilentSmall
        resources.ApplyResources(Me.rdbResolveMessageSilent, "rdbResolveMessageSilent")
        Me.rdbResolveMessageSilent.Name = "rdbResolveMessageSilent"
        Me.rdbResolveMessageSilent.TabStop = True
        Me.tooltipAppIcons.SetToolTip(Me.rdbResolveMessageSilent, resources.GetString("rdbResolveMessageSilent.ToolTip"))
        Me.rdbResolveMessageSilent.UseVisualStyleBackColor = True
        '
        'lblResolveMessagePresentationType
        '
        resources.ApplyResources(Me.lblResolveMessagePresentationType, "lblResolveMessagePresentationType")
        Me.tlpResolveMessagePresentationType.SetColumnSpan(Me.lblResolveMessagePresentationType, 3)
        Me.lblResolveMessagePresentationType.Name = "lblResolveMessagePresentationType"
        '
        'rdbResolveMessageInsertion
        '
        Me.rdbResolveMessageInsertion.Image = My.Resources.Resources.NotificationInsertionSmall
        resources.ApplyResources(Me.rdbResolveMessageInsertion, "rdbResolveMessageInsertion")
        Me.rdbResolveMessageInsertion.Name = "rdbResolveMessageInsertion"
        Me.rdbResolveMessageInsertion.TabStop = True
        Me.tooltipAppIcons.SetToolTip(Me.rdbResolveMessageInsertion, resources.GetString("rdbResolveMessageInsertion.ToolTip"))
        Me.rdbResolveMessageInsertion.UseVisualStyleBackColor = True
        '
        'rdbResolveMessageFullscreen
        '
        Me.rdbResolveMessageFullscreen.Image = My.Resources.Resources.NotificationFullscreenSmall
        resources.ApplyResources(Me.rdbResolveMessageFullscreen, "rdbResolveMessageFullscreen")
        Me.rdbResolveMessageFullscreen.Name = "rdbResolveMessageFullscreen"
        Me.rdbResolveMessageFullscreen.TabStop = True
        Me.tooltipAppIcons.SetToolTip(Me.rdbResolveMessageFullscreen, resources.GetString("rdbResolveMessageFullscreen.ToolTip"))
        Me.rdbResolveMessageFullscreen.UseVisualStyleBackColor = True
        '
        'tlpResolveMessageStartTime
        '
        resources.ApplyResources(Me.tlpResolveMessageStartTime, "tlpResolveMessageStartTime")
        Me.tlpResolveMessageStartTime.Controls.Add(Me.lblResolveMessageStartTime, 0, 0)
        Me.tlpResolveMessageStartTime.Controls.Add(Me.rdbResolveMessageStartTimeRemarkEndTime, 0, 1)
        Me.tlpResolveMessageStartTime.Controls.Add(Me.rdbResolveMessageStartTimeSpecific, 0, 2)
        Me.tlpResolveMessageStartTime.Controls.Add(Me.dtpResolveMessageStartTime, 0, 3)
        Me.tlpResolveMessageStartTime.Name = "tlpResolveMessageStartTime"
        '
        'lblResolveMessageStartTime
        '
        resources.ApplyResources(Me.lblResolveMessageStartTime, "lblResolveMessageStartTime")
        Me.tlpResolveMessageStartTime.SetColumnSpan(Me.lblResolveMessageStartTime, 2)
        Me.lblResolveMessageStartTime.Name = "lblResolveMessageStartTime"
        '
        'rdbResolveMessageStartTimeRemarkEndTime
        '
        resources.ApplyResources(Me.rdbResolveMessageStartTimeRemarkEndTime, "rdbResolveMessageStartTimeRemarkEndTime")
        Me.tlpResolveMessageStartTime.SetColumnSpan(Me.rdbResolveMessageStartTimeRemarkEndTime, 2)
        Me.rdbResolveMessageStartTimeRemarkEndTime.Name = "rdbResolveMessageStartTimeRemarkEndTime"
        Me.rdbResolveMessageStartTimeRemarkEndTime.TabStop = True
        Me.rdbResolveMessageStartTimeRemarkEndTime.UseVisualStyleBackColor = True
        '
        'rdbResolveMessageStartTimeSpecific
        '
        resources.ApplyResources(Me.rdbResolveMessageStartTimeSpecific, "rdbResolveMessageStartTimeSpecific")
        Me.rdbResolveMessageStartTimeSpecific.Name = "rdbResolveMessageStartTimeSpecific"
        Me.rdbResolveMessageStartTimeSpecific.UseVisualStyleBackColor = True
        '
        'dtpResolveMessageStartTime
        '
        resources.ApplyResources(Me.dtpResolveMessageStartTime, "dtpResolveMessageStartTime")
        Me.dtpResolveMessageStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpResolveMessageStartTime.MaxDate = New Date(9000, 12, 31, 0, 0, 0, 0)
        Me.dtpResolveMessageStartTime.Name = "dtpResolveMessageStartTime"
        '
        'FramePanel5
        '
        resources.ApplyResources(Me.FramePanel5, "FramePanel5")
        Me.FramePanel5.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel5.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel5.BorderWidth = 1
        Me.FramePanel5.Name = "FramePanel5"
        '
        'lblDescResolveMessage
        '
        resources.ApplyResources(Me.lblDescResolveMessage, "lblDescResolveMessage")
        Me.lblDescResolveMessage.Name = "lblDescResolveMessage"
        Me.lblDescResolveMessage.UseCompatibleTextRendering = True
        '
        'pnlResolveMessage
        '
        resources.ApplyResources(Me.pnlResolveMessage, "pnlResolveMessage")
        Me.pnlResolveMessage.Controls.Add(Me.FlowLayoutPanel8, 0, 0)
        Me.pnlResolveMessage.Controls.Add(Me.rtbResolveMessage, 0, 1)
        Me.pnlResolveMessage.Name = "pnlResolveMessage"
        '
        'FlowLayoutPanel8
        '
        resources.ApplyResources(Me.FlowLayoutPanel8, "FlowLayoutPanel8")
        Me.FlowLayoutPanel8.Controls.Add(Me.lblResolveMessageMessage)
        Me.FlowLayoutPanel8.Controls.Add(Me.lnkResolveMessage)
        Me.FlowLayoutPanel8.Name = "FlowLayoutPanel8"
        '
        'lblResolveMessageMessage
        '
        resources.ApplyResources(Me.lblResolveMessageMessage, "lblResolveMessageMessage")
        Me.lblResolveMessageMessage.Name = "lblResolveMessageMessage"
        '
        'lnkResolveMessage
        '
        Me.lnkResolveMessage.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkResolveMessage, "lnkResolveMessage")
        Me.lnkResolveMessage.BackColor = System.Drawing.Color.Transparent
        Me.lnkResolveMessage.Image = My.Resources.Resources.WorldSmall
        Me.lnkResolveMessage.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkResolveMessage.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkResolveMessage.Name = "lnkResolveMessage"
        Me.lnkResolveMessage.TabStop = True
        Me.lnkResolveMessage.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'rtbResolveMessage
        '
        Me.rtbResolveMessage.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.rtbResolveMessage, "rtbResolveMessage")
        Me.rtbResolveMessage.Name = "rtbResolveMessage"
        '
        'chkWithResolveMessage
        '
        resources.ApplyResources(Me.chkWithResolveMessage, "chkWithResolveMessage")
        Me.chkWithResolveMessage.Name = "chkWithResolveMessage"
        Me.chkWithResolveMessage.UseVisualStyleBackColor = True
        '
        'tlpResolveMessageImpact
        '
        resources.ApplyResources(Me.tlpResolveMessageImpact, "tlpResolveMessageImpact")
        Me.tlpResolveMessageImpact.Controls.Add(Me.bclResolveMessageImpact, 0, 0)
        Me.tlpResolveMessageImpact.Controls.Add(Me.arbResolveMessageImpactRefresh, 1, 0)
        Me.tlpResolveMessageImpact.Name = "tlpResolveMessageImpact"
        '
        'bclResolveMessageImpact
        '
        resources.ApplyResources(Me.bclResolveMessageImpact, "bclResolveMessageImpact")
        Me.bclResolveMessageImpact.ChartLegend = "PLACEHOLDER"
        Me.bclResolveMessageImpact.Name = "bclResolveMessageImpact"
        Me.bclResolveMessageImpact.TabStop = False
        Me.bclResolveMessageImpact.Values = Nothing
        '
        'arbResolveMessageImpactRefresh
        '
        Me.arbResolveMessageImpactRefresh.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.arbResolveMessageImpactRefresh, "arbResolveMessageImpactRefresh")
        Me.arbResolveMessageImpactRefresh.Name = "arbResolveMessageImpactRefresh"
        '
        'tabApplications
        '
        Me.tabApplications.BackColor = System.Drawing.SystemColors.Window
        Me.tabApplications.Controls.Add(Me.tlpTabApplicationsContent)
        resources.ApplyResources(Me.tabApplications, "tabApplications")
        Me.tabApplications.Name = "tabApplications"
        '
        'tlpTabApplicationsContent
        '
        resources.ApplyResources(Me.tlpTabApplicationsContent, "tlpTabApplicationsContent")
        Me.tlpTabApplicationsContent.Controls.Add(Me.lblDescApplications, 0, 0)
        Me.tlpTabApplicationsContent.Controls.Add(Me.dgvApplications, 0, 2)
        Me.tlpTabApplicationsContent.Controls.Add(Me.cbxShowOnlyOncePerApplication, 0, 1)
        Me.tlpTabApplicationsContent.Controls.Add(Me.tlpLimitUsage, 0, 3)
        Me.tlpTabApplicationsContent.Name = "tlpTabApplicationsContent"
        '
        'lblDescApplications
        '
        resources.ApplyResources(Me.lblDescApplications, "lblDescApplications")
        Me.lblDescApplications.Name = "lblDescApplications"
        Me.lblDescApplications.UseCompatibleTextRendering = True
        '
        'dgvApplications
        '
        resources.ApplyResources(Me.dgvApplications, "dgvApplications")
        Me.dgvApplications.AllowGroupSelection = True
        Me.dgvApplications.AllowNewItems = False
        Me.dgvApplications.Name = "dgvApplications"
        Me.dgvApplications.ShowMenu = True
        '
        'cbxShowOnlyOncePerApplication
        '
        resources.ApplyResources(Me.cbxShowOnlyOncePerApplication, "cbxShowOnlyOncePerApplication")
        Me.cbxShowOnlyOncePerApplication.Name = "cbxShowOnlyOncePerApplication"
        Me.cbxShowOnlyOncePerApplication.UseVisualStyleBackColor = True
        '
        'tlpLimitUsage
        '
        resources.ApplyResources(Me.tlpLimitUsage, "tlpLimitUsage")
        Me.tlpLimitUsage.Controls.Add(Me.tkbKillType, 0, 1)
        Me.tlpLimitUsage.Controls.Add(Me.lblLimitUsage, 0, 0)
        Me.tlpLimitUsage.Controls.Add(Me.pbxLimitUsage, 1, 0)
        Me.tlpLimitUsage.Name = "tlpLimitUsage"
        '
        'tkbKillType
        '
        Me.tkbKillType.BackColor = System.Drawing.SystemColors.Window
        Me.tlpLimitUsage.SetColumnSpan(Me.tkbKillType, 2)
        resources.ApplyResources(Me.tkbKillType, "tkbKillType")
        Me.tkbKillType.Name = "tkbKillType"
        Me.tkbKillType.SelectedValue = Global.PRIRADEX.aws.Admin.Core.KillType.KillNewAndKillOld
        '
        'lblLimitUsage
        '
        resources.ApplyResources(Me.lblLimitUsage, "lblLimitUsage")
        Me.lblLimitUsage.Name = "lblLimitUsage"
        '
        'pbxLimitUsage
        '
        Me.pbxLimitUsage.Image = My.Resources.Resources.Lock
        resources.ApplyResources(Me.pbxLimitUsage, "pbxLimitUsage")
        Me.pbxLimitUsage.Name = "pbxLimitUsage"
        Me.pbxLimitUsage.TabStop = False
        '
        'tabNetwork
        '
        Me.tabNetwork.BackColor = System.Drawing.SystemColors.Window
        Me.tabNetwork.Controls.Add(Me.tlpTabNetworkContent)
        resources.ApplyResources(Me.tabNetwork, "tabNetwork")
        Me.tabNetwork.Name = "tabNetwork"
        '
        'tlpTabNetworkContent
        '
        resources.ApplyResources(Me.tlpTabNetworkContent, "tlpTabNetworkContent")
        Me.tlpTabNetworkContent.Controls.Add(Me.lblDescNetworkRestrictions, 0, 0)
        Me.tlpTabNetworkContent.Controls.Add(Me.FramePanel4, 0, 1)
        Me.tlpTabNetworkContent.Name = "tlpTabNetworkContent"
        '
        'lblDescNetworkRestrictions
        '
        resources.ApplyResources(Me.lblDescNetworkRestrictions, "lblDescNetworkRestrictions")
        Me.lblDescNetworkRestrictions.Name = "lblDescNetworkRestrictions"
        Me.lblDescNetworkRestrictions.UseCompatibleTextRendering = True
        '
        'FramePanel4
        '
        Me.FramePanel4.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel4.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel4.BorderWidth = 1
        Me.FramePanel4.Controls.Add(Me.TableLayoutPanel7)
        resources.ApplyResources(Me.FramePanel4, "FramePanel4")
        Me.FramePanel4.Name = "FramePanel4"
        '
        'TableLayoutPanel7
        '
        resources.ApplyResources(Me.TableLayoutPanel7, "TableLayoutPanel7")
        Me.TableLayoutPanel7.Controls.Add(Me.dgvNetwork, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.tspNetwork, 0, 0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        '
        'dgvNetwork
        '
        resources.ApplyResources(Me.dgvNetwork, "dgvNetwork")
        Me.dgvNetwork.AllowUserToAddRows = False
        Me.dgvNetwork.AllowUserToDeleteRows = False
        Me.dgvNetwork.AllowUserToResizeRows = False
        Me.dgvNetwork.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvNetwork.BackgroundColor = System.Drawing.Color.White
        Me.dgvNetwork.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvNetwork.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvNetwork.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvNetwork.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNetwork.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmNetworkRestrictionType, Me.clmNetworkID, Me.clmNetworkType, Me.clmNetworkName, Me.clmNetworkContent, Me.clmNetworkDescription, Me.clmNetworkTypeValue, Me.clmNetworkRestrictionTypeValue, Me.clmNetworkIsGlobalRestriction})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvNetwork.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvNetwork.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvNetwork.GroupByColumn = Nothing
        Me.dgvNetwork.Name = "dgvNetwork"
        Me.dgvNetwork.ReadOnly = True
        Me.dgvNetwork.RowHeadersVisible = False
        Me.dgvNetwork.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNetwork.StandardTab = True
        '
        'clmNetworkRestrictionType
        '
        Me.clmNetworkRestrictionType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmNetworkRestrictionType, "clmNetworkRestrictionType")
        Me.clmNetworkRestrictionType.Image = My.Resources.Resources.Exclude
        Me.clmNetworkRestrictionType.Name = "clmNetworkRestrictionType"
        Me.clmNetworkRestrictionType.ReadOnly = True
        Me.clmNetworkRestrictionType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmNetworkRestrictionType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmNetworkID
        '
        Me.clmNetworkID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmNetworkID, "clmNetworkID")
        Me.clmNetworkID.Name = "clmNetworkID"
        Me.clmNetworkID.ReadOnly = True
        '
        'clmNetworkType
        '
        Me.clmNetworkType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmNetworkType, "clmNetworkType")
        Me.clmNetworkType.Name = "clmNetworkType"
        Me.clmNetworkType.ReadOnly = True
        Me.clmNetworkType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmNetworkType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmNetworkName
        '
        Me.clmNetworkName.FillWeight = 54.52067!
        resources.ApplyResources(Me.clmNetworkName, "clmNetworkName")
        Me.clmNetworkName.Name = "clmNetworkName"
        Me.clmNetworkName.ReadOnly = True
        '
        'clmNetworkContent
        '
        Me.clmNetworkContent.FillWeight = 127.2149!
        resources.ApplyResources(Me.clmNetworkContent, "clmNetworkContent")
        Me.clmNetworkContent.Name = "clmNetworkContent"
        Me.clmNetworkContent.ReadOnly = True
        '
        'clmNetworkDescription
        '
        resources.ApplyResources(Me.clmNetworkDescription, "clmNetworkDescription")
        Me.clmNetworkDescription.Name = "clmNetworkDescription"
        Me.clmNetworkDescription.ReadOnly = True
        '
        'clmNetworkTypeValue
        '
        Me.clmNetworkTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmNetworkTypeValue, "clmNetworkTypeValue")
        Me.clmNetworkTypeValue.Name = "clmNetworkTypeValue"
        Me.clmNetworkTypeValue.ReadOnly = True
        '
        'clmNetworkRestrictionTypeValue
        '
        Me.clmNetworkRestrictionTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmNetworkRestrictionTypeValue, "clmNetworkRestrictionTypeValue")
        Me.clmNetworkRestrictionTypeValue.Name = "clmNetworkRestrictionTypeValue"
        Me.clmNetworkRestrictionTypeValue.ReadOnly = True
        '
        'clmNetworkIsGlobalRestriction
        '
        Me.clmNetworkIsGlobalRestriction.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmNetworkIsGlobalRestriction, "clmNetworkIsGlobalRestriction")
        Me.clmNetworkIsGlobalRestriction.Name = "clmNetworkIsGlobalRestriction"
        Me.clmNetworkIsGlobalRestriction.ReadOnly = True
        '
        'tspNetwork
        '
        resources.ApplyResources(Me.tspNetwork, "tspNetwork")
        Me.tspNetwork.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspNetwork.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiNetworkAddItem, Me.ToolStripSeparator3, Me.tmiNetworkRemoveItem, Me.tmiNetworkConvertScope, Me.ToolStripSeparator1, Me.tmiNetworkGlobalRestrictions, Me.lblNetworkIgnoreGlobalRestrictions})
        Me.tspNetwork.Name = "tspNetwork"
        Me.tspNetwork.Stretch = True
        Me.tspNetwork.TabStop = True
        '
        'tmiNetworkAddItem
        '
        Me.tmiNetworkAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiNetworkAddItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiNetworkAddIncludeItem, Me.tmiNetworkAddExcludeItem})
        resources.ApplyResources(Me.tmiNetworkAddItem, "tmiNetworkAddItem")
        Me.tmiNetworkAddItem.Name = "tmiNetworkAddItem"
        '
        'tmiNetworkAddIncludeItem
        '
        Me.tmiNetworkAddIncludeItem.Image = My.Resources.Resources.Include
        Me.tmiNetworkAddIncludeItem.Name = "tmiNetworkAddIncludeItem"
        resources.ApplyResources(Me.tmiNetworkAddIncludeItem, "tmiNetworkAddIncludeItem")
        '
        'tmiNetworkAddExcludeItem
        '
        Me.tmiNetworkAddExcludeItem.Image = My.Resources.Resources.Exclude
        Me.tmiNetworkAddExcludeItem.Name = "tmiNetworkAddExcludeItem"
        resources.ApplyResources(Me.tmiNetworkAddExcludeItem, "tmiNetworkAddExcludeItem")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tmiNetworkRemoveItem
        '
        Me.tmiNetworkRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiNetworkRemoveItem, "tmiNetworkRemoveItem")
        Me.tmiNetworkRemoveItem.Name = "tmiNetworkRemoveItem"
        '
        'tmiNetworkConvertScope
        '
        Me.tmiNetworkConvertScope.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiNetworkConvertScope.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiNetworkConvertScopeToInclude, Me.tmiNetworkConvertScopeToExclude})
        resources.ApplyResources(Me.tmiNetworkConvertScope, "tmiNetworkConvertScope")
        Me.tmiNetworkConvertScope.Name = "tmiNetworkConvertScope"
        '
        'tmiNetworkConvertScopeToInclude
        '
        Me.tmiNetworkConvertScopeToInclude.Image = My.Resources.Resources.Include
        Me.tmiNetworkConvertScopeToInclude.Name = "tmiNetworkConvertScopeToInclude"
        resources.ApplyResources(Me.tmiNetworkConvertScopeToInclude, "tmiNetworkConvertScopeToInclude")
        '
        'tmiNetworkConvertScopeToExclude
        '
        Me.tmiNetworkConvertScopeToExclude.Image = My.Resources.Resources.Exclude
        Me.tmiNetworkConvertScopeToExclude.Name = "tmiNetworkConvertScopeToExclude"
        resources.ApplyResources(Me.tmiNetworkConvertScopeToExclude, "tmiNetworkConvertScopeToExclude")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tmiNetworkGlobalRestrictions
        '
        Me.tmiNetworkGlobalRestrictions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiNetworkGlobalRestrictions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiNetworkLocalAndGlobal})
        resources.ApplyResources(Me.tmiNetworkGlobalRestrictions, "tmiNetworkGlobalRestrictions")
        Me.tmiNetworkGlobalRestrictions.Name = "tmiNetworkGlobalRestrictions"
        '
        'tmiNetworkLocalAndGlobal
        '
        Me.tmiNetworkLocalAndGlobal.Checked = True
        Me.tmiNetworkLocalAndGlobal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tmiNetworkLocalAndGlobal.Name = "tmiNetworkLocalAndGlobal"
        resources.ApplyResources(Me.tmiNetworkLocalAndGlobal, "tmiNetworkLocalAndGlobal")
        '
        'lblNetworkIgnoreGlobalRestrictions
        '
        Me.lblNetworkIgnoreGlobalRestrictions.Image = My.Resources.Resources.Warning
        resources.ApplyResources(Me.lblNetworkIgnoreGlobalRestrictions, "lblNetworkIgnoreGlobalRestrictions")
        Me.lblNetworkIgnoreGlobalRestrictions.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.lblNetworkIgnoreGlobalRestrictions.Name = "lblNetworkIgnoreGlobalRestrictions"
        '
        'tabDirectoryServiceObjects
        '
        Me.tabDirectoryServiceObjects.BackColor = System.Drawing.SystemColors.Window
        Me.tabDirectoryServiceObjects.Controls.Add(Me.tlpTabDirectoryServiceObjectsContent)
        resources.ApplyResources(Me.tabDirectoryServiceObjects, "tabDirectoryServiceObjects")
        Me.tabDirectoryServiceObjects.Name = "tabDirectoryServiceObjects"
        '
        'tlpTabDirectoryServiceObjectsContent
        '
        resources.ApplyResources(Me.tlpTabDirectoryServiceObjectsContent, "tlpTabDirectoryServiceObjectsContent")
        Me.tlpTabDirectoryServiceObjectsContent.Controls.Add(Me.lblDirectoryServiceObjectRestrictionsDescription, 0, 0)
        Me.tlpTabDirectoryServiceObjectsContent.Controls.Add(Me.frpADRestrictions, 0, 1)
        Me.tlpTabDirectoryServiceObjectsContent.Name = "tlpTabDirectoryServiceObjectsContent"
        '
        'lblDirectoryServiceObjectRestrictionsDescription
        '
        resources.ApplyResources(Me.lblDirectoryServiceObjectRestrictionsDescription, "lblDirectoryServiceObjectRestrictionsDescription")
        Me.lblDirectoryServiceObjectRestrictionsDescription.Name = "lblDirectoryServiceObjectRestrictionsDescription"
        Me.lblDirectoryServiceObjectRestrictionsDescription.UseCompatibleTextRendering = True
        '
        'frpADRestrictions
        '
        Me.frpADRestrictions.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpADRestrictions.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpADRestrictions.BorderWidth = 1
        Me.frpADRestrictions.Controls.Add(Me.TableLayoutPanel2)
        resources.ApplyResources(Me.frpADRestrictions, "frpADRestrictions")
        Me.frpADRestrictions.Name = "frpADRestrictions"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.tspActiveDirectory, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.pnlDirectoryServiceInfo, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.dgvDirectoryServiceObjects, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'tspActiveDirectory
        '
        resources.ApplyResources(Me.tspActiveDirectory, "tspActiveDirectory")
        Me.tspActiveDirectory.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspActiveDirectory.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceObjectAddItem, Me.ToolStripSeparator4, Me.tmiDirectoryServiceObjectRemoveItem, Me.tmiDirectoryServiceObjectConvertScope, Me.ToolStripSeparator2, Me.tmiDirectoryServiceObjectGlobalRestrictions, Me.lblDirectoryServiceObjectIgnoreGlobalRestrictions})
        Me.tspActiveDirectory.Name = "tspActiveDirectory"
        Me.tspActiveDirectory.Stretch = True
        Me.tspActiveDirectory.TabStop = True
        '
        'tmiDirectoryServiceObjectAddItem
        '
        Me.tmiDirectoryServiceObjectAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiDirectoryServiceObjectAddItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SuchenToolStripMenuItem, Me.FavoritenToolStripMenuItem, Me.ImportierenToolStripMenuItem})
        resources.ApplyResources(Me.tmiDirectoryServiceObjectAddItem, "tmiDirectoryServiceObjectAddItem")
        Me.tmiDirectoryServiceObjectAddItem.Name = "tmiDirectoryServiceObjectAddItem"
        '
        'SuchenToolStripMenuItem
        '
        Me.SuchenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceObjectAddIncludeItem, Me.tmiDirectoryServiceObjectAddExcludeItem})
        Me.SuchenToolStripMenuItem.Name = "SuchenToolStripMenuItem"
        resources.ApplyResources(Me.SuchenToolStripMenuItem, "SuchenToolStripMenuItem")
        '
        'tmiDirectoryServiceObjectAddIncludeItem
        '
        Me.tmiDirectoryServiceObjectAddIncludeItem.Image = My.Resources.Resources.Include
        Me.tmiDirectoryServiceObjectAddIncludeItem.Name = "tmiDirectoryServiceObjectAddIncludeItem"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectAddIncludeItem, "tmiDirectoryServiceObjectAddIncludeItem")
        '
        'tmiDirectoryServiceObjectAddExcludeItem
        '
        Me.tmiDirectoryServiceObjectAddExcludeItem.Image = My.Resources.Resources.Exclude
        Me.tmiDirectoryServiceObjectAddExcludeItem.Name = "tmiDirectoryServiceObjectAddExcludeItem"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectAddExcludeItem, "tmiDirectoryServiceObjectAddExcludeItem")
        '
        'FavoritenToolStripMenuItem
        '
        Me.FavoritenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceObjectFavoritesAddIncludeItem, Me.tmiDirectoryServiceObjectFavoritesAddExcludeItem})
        Me.FavoritenToolStripMenuItem.Name = "FavoritenToolStripMenuItem"
        resources.ApplyResources(Me.FavoritenToolStripMenuItem, "FavoritenToolStripMenuItem")
        '
        'tmiDirectoryServiceObjectFavoritesAddIncludeItem
        '
        Me.tmiDirectoryServiceObjectFavoritesAddIncludeItem.Image = My.Resources.Resources.Include
        Me.tmiDirectoryServiceObjectFavoritesAddIncludeItem.Name = "tmiDirectoryServiceObjectFavoritesAddIncludeItem"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectFavoritesAddIncludeItem, "tmiDirectoryServiceObjectFavoritesAddIncludeItem")
        '
        'tmiDirectoryServiceObjectFavoritesAddExcludeItem
        '
        Me.tmiDirectoryServiceObjectFavoritesAddExcludeItem.Image = My.Resources.Resources.Exclude
        Me.tmiDirectoryServiceObjectFavoritesAddExcludeItem.Name = "tmiDirectoryServiceObjectFavoritesAddExcludeItem"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectFavoritesAddExcludeItem, "tmiDirectoryServiceObjectFavoritesAddExcludeItem")
        '
        'ImportierenToolStripMenuItem
        '
        Me.ImportierenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceObjectImportIncludeItem, Me.tmiDirectoryServiceObjectImportExcludeItem})
        Me.ImportierenToolStripMenuItem.Name = "ImportierenToolStripMenuItem"
        resources.ApplyResources(Me.ImportierenToolStripMenuItem, "ImportierenToolStripMenuItem")
        '
        'tmiDirectoryServiceObjectImportIncludeItem
        '
        Me.tmiDirectoryServiceObjectImportIncludeItem.Image = My.Resources.Resources.Include
        Me.tmiDirectoryServiceObjectImportIncludeItem.Name = "tmiDirectoryServiceObjectImportIncludeItem"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectImportIncludeItem, "tmiDirectoryServiceObjectImportIncludeItem")
        '
        'tmiDirectoryServiceObjectImportExcludeItem
        '
        Me.tmiDirectoryServiceObjectImportExcludeItem.Image = My.Resources.Resources.Exclude
        Me.tmiDirectoryServiceObjectImportExcludeItem.Name = "tmiDirectoryServiceObjectImportExcludeItem"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectImportExcludeItem, "tmiDirectoryServiceObjectImportExcludeItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tmiDirectoryServiceObjectRemoveItem
        '
        Me.tmiDirectoryServiceObjectRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiDirectoryServiceObjectRemoveItem, "tmiDirectoryServiceObjectRemoveItem")
        Me.tmiDirectoryServiceObjectRemoveItem.Name = "tmiDirectoryServiceObjectRemoveItem"
        '
        'tmiDirectoryServiceObjectConvertScope
        '
        Me.tmiDirectoryServiceObjectConvertScope.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiDirectoryServiceObjectConvertScope.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceObjectConvertScopeToInclude, Me.tmiDirectoryServiceObjectConvertScopeToExclude})
        resources.ApplyResources(Me.tmiDirectoryServiceObjectConvertScope, "tmiDirectoryServiceObjectConvertScope")
        Me.tmiDirectoryServiceObjectConvertScope.Name = "tmiDirectoryServiceObjectConvertScope"
        '
        'tmiDirectoryServiceObjectConvertScopeToInclude
        '
        Me.tmiDirectoryServiceObjectConvertScopeToInclude.Image = My.Resources.Resources.Include
        Me.tmiDirectoryServiceObjectConvertScopeToInclude.Name = "tmiDirectoryServiceObjectConvertScopeToInclude"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectConvertScopeToInclude, "tmiDirectoryServiceObjectConvertScopeToInclude")
        '
        'tmiDirectoryServiceObjectConvertScopeToExclude
        '
        Me.tmiDirectoryServiceObjectConvertScopeToExclude.Image = My.Resources.Resources.Exclude
        Me.tmiDirectoryServiceObjectConvertScopeToExclude.Name = "tmiDirectoryServiceObjectConvertScopeToExclude"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectConvertScopeToExclude, "tmiDirectoryServiceObjectConvertScopeToExclude")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tmiDirectoryServiceObjectGlobalRestrictions
        '
        Me.tmiDirectoryServiceObjectGlobalRestrictions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiDirectoryServiceObjectGlobalRestrictions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceObjectLocalAndGlobal})
        resources.ApplyResources(Me.tmiDirectoryServiceObjectGlobalRestrictions, "tmiDirectoryServiceObjectGlobalRestrictions")
        Me.tmiDirectoryServiceObjectGlobalRestrictions.Name = "tmiDirectoryServiceObjectGlobalRestrictions"
        '
        'tmiDirectoryServiceObjectLocalAndGlobal
        '
        Me.tmiDirectoryServiceObjectLocalAndGlobal.Checked = True
        Me.tmiDirectoryServiceObjectLocalAndGlobal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tmiDirectoryServiceObjectLocalAndGlobal.Name = "tmiDirectoryServiceObjectLocalAndGlobal"
        resources.ApplyResources(Me.tmiDirectoryServiceObjectLocalAndGlobal, "tmiDirectoryServiceObjectLocalAndGlobal")
        '
        'lblDirectoryServiceObjectIgnoreGlobalRestrictions
        '
        Me.lblDirectoryServiceObjectIgnoreGlobalRestrictions.Image = My.Resources.Resources.Warning
        resources.ApplyResources(Me.lblDirectoryServiceObjectIgnoreGlobalRestrictions, "lblDirectoryServiceObjectIgnoreGlobalRestrictions")
        Me.lblDirectoryServiceObjectIgnoreGlobalRestrictions.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.lblDirectoryServiceObjectIgnoreGlobalRestrictions.Name = "lblDirectoryServiceObjectIgnoreGlobalRestrictions"
        '
        'pnlDirectoryServiceInfo
        '
        resources.ApplyResources(Me.pnlDirectoryServiceInfo, "pnlDirectoryServiceInfo")
        Me.pnlDirectoryServiceInfo.BackColor = System.Drawing.SystemColors.Control
        Me.pnlDirectoryServiceInfo.Controls.Add(Me.Label13, 0, 0)
        Me.pnlDirectoryServiceInfo.Controls.Add(Me.Label15, 1, 0)
        Me.pnlDirectoryServiceInfo.Name = "pnlDirectoryServiceInfo"
        '
        'Label13
        '
        Me.Label13.Image = My.Resources.Resources.Information
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        Me.Label15.UseCompatibleTextRendering = True
        '
        'dgvDirectoryServiceObjects
        '
        resources.ApplyResources(Me.dgvDirectoryServiceObjects, "dgvDirectoryServiceObjects")
        Me.dgvDirectoryServiceObjects.AllowUserToAddRows = False
        Me.dgvDirectoryServiceObjects.AllowUserToDeleteRows = False
        Me.dgvDirectoryServiceObjects.AllowUserToResizeRows = False
        Me.dgvDirectoryServiceObjects.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDirectoryServiceObjects.BackgroundColor = System.Drawing.Color.White
        Me.dgvDirectoryServiceObjects.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDirectoryServiceObjects.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDirectoryServiceObjects.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvDirectoryServiceObjects.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDirectoryServiceObjects.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDirectoryServiceObjectRestrictionType, Me.clmDirectoryServiceObjectID, Me.clmDirectoryServiceObjectType, Me.clmDirectoryServiceObjectName, Me.clmDirectoryServiceObjectPath, Me.clmDirectoryServiceObjectDomain, Me.clmDirectoryServiceObjectTypeValue, Me.clmDirectoryServiceObjectIsGlobalRestriction, Me.clmDirectoryServiceObjectRestrictionTypeValue})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDirectoryServiceObjects.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvDirectoryServiceObjects.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDirectoryServiceObjects.GroupByColumn = Nothing
        Me.dgvDirectoryServiceObjects.Name = "dgvDirectoryServiceObjects"
        Me.dgvDirectoryServiceObjects.ReadOnly = True
        Me.dgvDirectoryServiceObjects.RowHeadersVisible = False
        Me.dgvDirectoryServiceObjects.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDirectoryServiceObjects.StandardTab = True
        '
        'clmDirectoryServiceObjectRestrictionType
        '
        Me.clmDirectoryServiceObjectRestrictionType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceObjectRestrictionType, "clmDirectoryServiceObjectRestrictionType")
        Me.clmDirectoryServiceObjectRestrictionType.Image = My.Resources.Resources.Exclude
        Me.clmDirectoryServiceObjectRestrictionType.Name = "clmDirectoryServiceObjectRestrictionType"
        Me.clmDirectoryServiceObjectRestrictionType.ReadOnly = True
        Me.clmDirectoryServiceObjectRestrictionType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmDirectoryServiceObjectRestrictionType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmDirectoryServiceObjectID
        '
        Me.clmDirectoryServiceObjectID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceObjectID, "clmDirectoryServiceObjectID")
        Me.clmDirectoryServiceObjectID.Name = "clmDirectoryServiceObjectID"
        Me.clmDirectoryServiceObjectID.ReadOnly = True
        '
        'clmDirectoryServiceObjectType
        '
        Me.clmDirectoryServiceObjectType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceObjectType, "clmDirectoryServiceObjectType")
        Me.clmDirectoryServiceObjectType.Name = "clmDirectoryServiceObjectType"
        Me.clmDirectoryServiceObjectType.ReadOnly = True
        Me.clmDirectoryServiceObjectType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmDirectoryServiceObjectType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmDirectoryServiceObjectName
        '
        Me.clmDirectoryServiceObjectName.FillWeight = 54.52067!
        resources.ApplyResources(Me.clmDirectoryServiceObjectName, "clmDirectoryServiceObjectName")
        Me.clmDirectoryServiceObjectName.Name = "clmDirectoryServiceObjectName"
        Me.clmDirectoryServiceObjectName.ReadOnly = True
        '
        'clmDirectoryServiceObjectPath
        '
        resources.ApplyResources(Me.clmDirectoryServiceObjectPath, "clmDirectoryServiceObjectPath")
        Me.clmDirectoryServiceObjectPath.Name = "clmDirectoryServiceObjectPath"
        Me.clmDirectoryServiceObjectPath.ReadOnly = True
        '
        'clmDirectoryServiceObjectDomain
        '
        Me.clmDirectoryServiceObjectDomain.FillWeight = 127.2149!
        resources.ApplyResources(Me.clmDirectoryServiceObjectDomain, "clmDirectoryServiceObjectDomain")
        Me.clmDirectoryServiceObjectDomain.Name = "clmDirectoryServiceObjectDomain"
        Me.clmDirectoryServiceObjectDomain.ReadOnly = True
        '
        'clmDirectoryServiceObjectTypeValue
        '
        resources.ApplyResources(Me.clmDirectoryServiceObjectTypeValue, "clmDirectoryServiceObjectTypeValue")
        Me.clmDirectoryServiceObjectTypeValue.Name = "clmDirectoryServiceObjectTypeValue"
        Me.clmDirectoryServiceObjectTypeValue.ReadOnly = True
        '
        'clmDirectoryServiceObjectIsGlobalRestriction
        '
        Me.clmDirectoryServiceObjectIsGlobalRestriction.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceObjectIsGlobalRestriction, "clmDirectoryServiceObjectIsGlobalRestriction")
        Me.clmDirectoryServiceObjectIsGlobalRestriction.Name = "clmDirectoryServiceObjectIsGlobalRestriction"
        Me.clmDirectoryServiceObjectIsGlobalRestriction.ReadOnly = True
        '
        'clmDirectoryServiceObjectRestrictionTypeValue
        '
        Me.clmDirectoryServiceObjectRestrictionTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceObjectRestrictionTypeValue, "clmDirectoryServiceObjectRestrictionTypeValue")
        Me.clmDirectoryServiceObjectRestrictionTypeValue.Name = "clmDirectoryServiceObjectRestrictionTypeValue"
        Me.clmDirectoryServiceObjectRestrictionTypeValue.ReadOnly = True
        '
        'tabDirectoryServiceAttributes
        '
        Me.tabDirectoryServiceAttributes.BackColor = System.Drawing.SystemColors.Window
        Me.tabDirectoryServiceAttributes.Controls.Add(Me.tlpTabDirectoryServiceAttributesContent)
        resources.ApplyResources(Me.tabDirectoryServiceAttributes, "tabDirectoryServiceAttributes")
        Me.tabDirectoryServiceAttributes.Name = "tabDirectoryServiceAttributes"
        '
        'tlpTabDirectoryServiceAttributesContent
        '
        resources.ApplyResources(Me.tlpTabDirectoryServiceAttributesContent, "tlpTabDirectoryServiceAttributesContent")
        Me.tlpTabDirectoryServiceAttributesContent.Controls.Add(Me.lblDirectoryServiceAttributeRestrictionsDescription, 0, 0)
        Me.tlpTabDirectoryServiceAttributesContent.Controls.Add(Me.FramePanel2, 0, 1)
        Me.tlpTabDirectoryServiceAttributesContent.Name = "tlpTabDirectoryServiceAttributesContent"
        '
        'lblDirectoryServiceAttributeRestrictionsDescription
        '
        resources.ApplyResources(Me.lblDirectoryServiceAttributeRestrictionsDescription, "lblDirectoryServiceAttributeRestrictionsDescription")
        Me.lblDirectoryServiceAttributeRestrictionsDescription.Name = "lblDirectoryServiceAttributeRestrictionsDescription"
        Me.lblDirectoryServiceAttributeRestrictionsDescription.UseCompatibleTextRendering = True
        '
        'FramePanel2
        '
        Me.FramePanel2.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel2.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel2.BorderWidth = 1
        Me.FramePanel2.Controls.Add(Me.TableLayoutPanel8)
        resources.ApplyResources(Me.FramePanel2, "FramePanel2")
        Me.FramePanel2.Name = "FramePanel2"
        '
        'TableLayoutPanel8
        '
        resources.ApplyResources(Me.TableLayoutPanel8, "TableLayoutPanel8")
        Me.TableLayoutPanel8.Controls.Add(Me.dgvDirectoryServiceAttributes, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.tspDirectoryServiceAttributes, 0, 0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        '
        'dgvDirectoryServiceAttributes
        '
        resources.ApplyResources(Me.dgvDirectoryServiceAttributes, "dgvDirectoryServiceAttributes")
        Me.dgvDirectoryServiceAttributes.AllowUserToAddRows = False
        Me.dgvDirectoryServiceAttributes.AllowUserToDeleteRows = False
        Me.dgvDirectoryServiceAttributes.AllowUserToResizeRows = False
        Me.dgvDirectoryServiceAttributes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDirectoryServiceAttributes.BackgroundColor = System.Drawing.Color.White
        Me.dgvDirectoryServiceAttributes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDirectoryServiceAttributes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDirectoryServiceAttributes.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvDirectoryServiceAttributes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDirectoryServiceAttributes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDirectoryServiceAttributeRestrictionType, Me.clmDirectoryServiceAttributeID, Me.clmDirectoryServiceAttributeType, Me.clmDirectoryServiceAttributeName, Me.clmDirectoryServiceAttributeContent, Me.clmDirectoryServiceAttributeSource, Me.clmDirectoryServiceAttributeTypeValue, Me.clmDirectoryServiceAttributeRestrictionTypeValue, Me.clmDirectoryServiceAttributeIsGlobalRestriction})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDirectoryServiceAttributes.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvDirectoryServiceAttributes.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDirectoryServiceAttributes.GroupByColumn = Nothing
        Me.dgvDirectoryServiceAttributes.Name = "dgvDirectoryServiceAttributes"
        Me.dgvDirectoryServiceAttributes.ReadOnly = True
        Me.dgvDirectoryServiceAttributes.RowHeadersVisible = False
        Me.dgvDirectoryServiceAttributes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDirectoryServiceAttributes.StandardTab = True
        '
        'clmDirectoryServiceAttributeRestrictionType
        '
        Me.clmDirectoryServiceAttributeRestrictionType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceAttributeRestrictionType, "clmDirectoryServiceAttributeRestrictionType")
        Me.clmDirectoryServiceAttributeRestrictionType.Image = My.Resources.Resources.Exclude
        Me.clmDirectoryServiceAttributeRestrictionType.Name = "clmDirectoryServiceAttributeRestrictionType"
        Me.clmDirectoryServiceAttributeRestrictionType.ReadOnly = True
        Me.clmDirectoryServiceAttributeRestrictionType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmDirectoryServiceAttributeRestrictionType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmDirectoryServiceAttributeID
        '
        Me.clmDirectoryServiceAttributeID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceAttributeID, "clmDirectoryServiceAttributeID")
        Me.clmDirectoryServiceAttributeID.Name = "clmDirectoryServiceAttributeID"
        Me.clmDirectoryServiceAttributeID.ReadOnly = True
        '
        'clmDirectoryServiceAttributeType
        '
        Me.clmDirectoryServiceAttributeType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceAttributeType, "clmDirectoryServiceAttributeType")
        Me.clmDirectoryServiceAttributeType.Name = "clmDirectoryServiceAttributeType"
        Me.clmDirectoryServiceAttributeType.ReadOnly = True
        Me.clmDirectoryServiceAttributeType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmDirectoryServiceAttributeType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmDirectoryServiceAttributeName
        '
        Me.clmDirectoryServiceAttributeName.FillWeight = 54.52067!
        resources.ApplyResources(Me.clmDirectoryServiceAttributeName, "clmDirectoryServiceAttributeName")
        Me.clmDirectoryServiceAttributeName.Name = "clmDirectoryServiceAttributeName"
        Me.clmDirectoryServiceAttributeName.ReadOnly = True
        '
        'clmDirectoryServiceAttributeContent
        '
        Me.clmDirectoryServiceAttributeContent.FillWeight = 127.2149!
        resources.ApplyResources(Me.clmDirectoryServiceAttributeContent, "clmDirectoryServiceAttributeContent")
        Me.clmDirectoryServiceAttributeContent.Name = "clmDirectoryServiceAttributeContent"
        Me.clmDirectoryServiceAttributeContent.ReadOnly = True
        '
        'clmDirectoryServiceAttributeSource
        '
        resources.ApplyResources(Me.clmDirectoryServiceAttributeSource, "clmDirectoryServiceAttributeSource")
        Me.clmDirectoryServiceAttributeSource.Name = "clmDirectoryServiceAttributeSource"
        Me.clmDirectoryServiceAttributeSource.ReadOnly = True
        '
        'clmDirectoryServiceAttributeTypeValue
        '
        Me.clmDirectoryServiceAttributeTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceAttributeTypeValue, "clmDirectoryServiceAttributeTypeValue")
        Me.clmDirectoryServiceAttributeTypeValue.Name = "clmDirectoryServiceAttributeTypeValue"
        Me.clmDirectoryServiceAttributeTypeValue.ReadOnly = True
        '
        'clmDirectoryServiceAttributeRestrictionTypeValue
        '
        Me.clmDirectoryServiceAttributeRestrictionTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceAttributeRestrictionTypeValue, "clmDirectoryServiceAttributeRestrictionTypeValue")
        Me.clmDirectoryServiceAttributeRestrictionTypeValue.Name = "clmDirectoryServiceAttributeRestrictionTypeValue"
        Me.clmDirectoryServiceAttributeRestrictionTypeValue.ReadOnly = True
        '
        'clmDirectoryServiceAttributeIsGlobalRestriction
        '
        Me.clmDirectoryServiceAttributeIsGlobalRestriction.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceAttributeIsGlobalRestriction, "clmDirectoryServiceAttributeIsGlobalRestriction")
        Me.clmDirectoryServiceAttributeIsGlobalRestriction.Name = "clmDirectoryServiceAttributeIsGlobalRestriction"
        Me.clmDirectoryServiceAttributeIsGlobalRestriction.ReadOnly = True
        '
        'tspDirectoryServiceAttributes
        '
        resources.ApplyResources(Me.tspDirectoryServiceAttributes, "tspDirectoryServiceAttributes")
        Me.tspDirectoryServiceAttributes.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspDirectoryServiceAttributes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceAttributeAddItem, Me.ToolStripSeparator7, Me.tmiDirectoryServiceAttributeRemoveItem, Me.tmiDirectoryServiceAttributeConvertScope, Me.ToolStripSeparator8, Me.tmiDirectoryServiceAttributeGlobalRestrictions, Me.lblDirectoryServiceAttributeIgnoreGlobalRestrictions})
        Me.tspDirectoryServiceAttributes.Name = "tspDirectoryServiceAttributes"
        Me.tspDirectoryServiceAttributes.Stretch = True
        Me.tspDirectoryServiceAttributes.TabStop = True
        '
        'tmiDirectoryServiceAttributeAddItem
        '
        Me.tmiDirectoryServiceAttributeAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiDirectoryServiceAttributeAddItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceAttributeAddIncludeItem, Me.tmiDirectoryServiceAttributeAddExcludeItem})
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeAddItem, "tmiDirectoryServiceAttributeAddItem")
        Me.tmiDirectoryServiceAttributeAddItem.Name = "tmiDirectoryServiceAttributeAddItem"
        '
        'tmiDirectoryServiceAttributeAddIncludeItem
        '
        Me.tmiDirectoryServiceAttributeAddIncludeItem.Image = My.Resources.Resources.Include
        Me.tmiDirectoryServiceAttributeAddIncludeItem.Name = "tmiDirectoryServiceAttributeAddIncludeItem"
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeAddIncludeItem, "tmiDirectoryServiceAttributeAddIncludeItem")
        '
        'tmiDirectoryServiceAttributeAddExcludeItem
        '
        Me.tmiDirectoryServiceAttributeAddExcludeItem.Image = My.Resources.Resources.Exclude
        Me.tmiDirectoryServiceAttributeAddExcludeItem.Name = "tmiDirectoryServiceAttributeAddExcludeItem"
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeAddExcludeItem, "tmiDirectoryServiceAttributeAddExcludeItem")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'tmiDirectoryServiceAttributeRemoveItem
        '
        Me.tmiDirectoryServiceAttributeRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeRemoveItem, "tmiDirectoryServiceAttributeRemoveItem")
        Me.tmiDirectoryServiceAttributeRemoveItem.Name = "tmiDirectoryServiceAttributeRemoveItem"
        '
        'tmiDirectoryServiceAttributeConvertScope
        '
        Me.tmiDirectoryServiceAttributeConvertScope.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiDirectoryServiceAttributeConvertScope.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceAttributeConvertScopeToInclude, Me.tmiDirectoryServiceAttributeConvertScopeToExclude})
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeConvertScope, "tmiDirectoryServiceAttributeConvertScope")
        Me.tmiDirectoryServiceAttributeConvertScope.Name = "tmiDirectoryServiceAttributeConvertScope"
        '
        'tmiDirectoryServiceAttributeConvertScopeToInclude
        '
        Me.tmiDirectoryServiceAttributeConvertScopeToInclude.Image = My.Resources.Resources.Include
        Me.tmiDirectoryServiceAttributeConvertScopeToInclude.Name = "tmiDirectoryServiceAttributeConvertScopeToInclude"
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeConvertScopeToInclude, "tmiDirectoryServiceAttributeConvertScopeToInclude")
        '
        'tmiDirectoryServiceAttributeConvertScopeToExclude
        '
        Me.tmiDirectoryServiceAttributeConvertScopeToExclude.Image = My.Resources.Resources.Exclude
        Me.tmiDirectoryServiceAttributeConvertScopeToExclude.Name = "tmiDirectoryServiceAttributeConvertScopeToExclude"
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeConvertScopeToExclude, "tmiDirectoryServiceAttributeConvertScopeToExclude")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'tmiDirectoryServiceAttributeGlobalRestrictions
        '
        Me.tmiDirectoryServiceAttributeGlobalRestrictions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiDirectoryServiceAttributeGlobalRestrictions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDirectoryServiceAttributeLocalAndGlobal})
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeGlobalRestrictions, "tmiDirectoryServiceAttributeGlobalRestrictions")
        Me.tmiDirectoryServiceAttributeGlobalRestrictions.Name = "tmiDirectoryServiceAttributeGlobalRestrictions"
        '
        'tmiDirectoryServiceAttributeLocalAndGlobal
        '
        Me.tmiDirectoryServiceAttributeLocalAndGlobal.Checked = True
        Me.tmiDirectoryServiceAttributeLocalAndGlobal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tmiDirectoryServiceAttributeLocalAndGlobal.Name = "tmiDirectoryServiceAttributeLocalAndGlobal"
        resources.ApplyResources(Me.tmiDirectoryServiceAttributeLocalAndGlobal, "tmiDirectoryServiceAttributeLocalAndGlobal")
        '
        'lblDirectoryServiceAttributeIgnoreGlobalRestrictions
        '
        Me.lblDirectoryServiceAttributeIgnoreGlobalRestrictions.Image = My.Resources.Resources.Warning
        resources.ApplyResources(Me.lblDirectoryServiceAttributeIgnoreGlobalRestrictions, "lblDirectoryServiceAttributeIgnoreGlobalRestrictions")
        Me.lblDirectoryServiceAttributeIgnoreGlobalRestrictions.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.lblDirectoryServiceAttributeIgnoreGlobalRestrictions.Name = "lblDirectoryServiceAttributeIgnoreGlobalRestrictions"
        '
        'tabRegistry
        '
        Me.tabRegistry.BackColor = System.Drawing.SystemColors.Window
        Me.tabRegistry.Controls.Add(Me.tlpTabRegistryContent)
        resources.ApplyResources(Me.tabRegistry, "tabRegistry")
        Me.tabRegistry.Name = "tabRegistry"
        '
        'tlpTabRegistryContent
        '
        resources.ApplyResources(Me.tlpTabRegistryContent, "tlpTabRegistryContent")
        Me.tlpTabRegistryContent.Controls.Add(Me.frpRegistry, 0, 1)
        Me.tlpTabRegistryContent.Controls.Add(Me.lblRegistryRestrictionsDescription, 0, 0)
        Me.tlpTabRegistryContent.Name = "tlpTabRegistryContent"
        '
        'frpRegistry
        '
        Me.frpRegistry.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpRegistry.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpRegistry.BorderWidth = 1
        Me.frpRegistry.Controls.Add(Me.tlpRegistry)
        resources.ApplyResources(Me.frpRegistry, "frpRegistry")
        Me.frpRegistry.Name = "frpRegistry"
        '
        'tlpRegistry
        '
        resources.ApplyResources(Me.tlpRegistry, "tlpRegistry")
        Me.tlpRegistry.Controls.Add(Me.dgvRegistry, 0, 1)
        Me.tlpRegistry.Controls.Add(Me.tspRegistry, 0, 0)
        Me.tlpRegistry.Name = "tlpRegistry"
        '
        'dgvRegistry
        '
        resources.ApplyResources(Me.dgvRegistry, "dgvRegistry")
        Me.dgvRegistry.AllowUserToAddRows = False
        Me.dgvRegistry.AllowUserToDeleteRows = False
        Me.dgvRegistry.AllowUserToResizeRows = False
        Me.dgvRegistry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRegistry.BackgroundColor = System.Drawing.Color.White
        Me.dgvRegistry.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRegistry.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRegistry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvRegistry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegistry.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmRegistryRestrictionType, Me.clmRegistryID, Me.clmRegistryType, Me.clmRegistryName, Me.clmRegistryContent, Me.clmRegistryDescription, Me.clmRegistryTypeValue, Me.clmRegistryRestrictionTypeValue, Me.clmRegistryIsGlobalRestriction})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRegistry.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgvRegistry.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRegistry.GroupByColumn = Nothing
        Me.dgvRegistry.Name = "dgvRegistry"
        Me.dgvRegistry.ReadOnly = True
        Me.dgvRegistry.RowHeadersVisible = False
        Me.dgvRegistry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRegistry.StandardTab = True
        '
        'clmRegistryRestrictionType
        '
        Me.clmRegistryRestrictionType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRegistryRestrictionType, "clmRegistryRestrictionType")
        Me.clmRegistryRestrictionType.Image = My.Resources.Resources.Exclude
        Me.clmRegistryRestrictionType.Name = "clmRegistryRestrictionType"
        Me.clmRegistryRestrictionType.ReadOnly = True
        Me.clmRegistryRestrictionType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmRegistryRestrictionType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmRegistryID
        '
        Me.clmRegistryID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRegistryID, "clmRegistryID")
        Me.clmRegistryID.Name = "clmRegistryID"
        Me.clmRegistryID.ReadOnly = True
        '
        'clmRegistryType
        '
        Me.clmRegistryType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRegistryType, "clmRegistryType")
        Me.clmRegistryType.Name = "clmRegistryType"
        Me.clmRegistryType.ReadOnly = True
        Me.clmRegistryType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmRegistryType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmRegistryName
        '
        Me.clmRegistryName.FillWeight = 54.52067!
        resources.ApplyResources(Me.clmRegistryName, "clmRegistryName")
        Me.clmRegistryName.Name = "clmRegistryName"
        Me.clmRegistryName.ReadOnly = True
        '
        'clmRegistryContent
        '
        Me.clmRegistryContent.FillWeight = 127.2149!
        resources.ApplyResources(Me.clmRegistryContent, "clmRegistryContent")
        Me.clmRegistryContent.Name = "clmRegistryContent"
        Me.clmRegistryContent.ReadOnly = True
        '
        'clmRegistryDescription
        '
        resources.ApplyResources(Me.clmRegistryDescription, "clmRegistryDescription")
        Me.clmRegistryDescription.Name = "clmRegistryDescription"
        Me.clmRegistryDescription.ReadOnly = True
        '
        'clmRegistryTypeValue
        '
        Me.clmRegistryTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRegistryTypeValue, "clmRegistryTypeValue")
        Me.clmRegistryTypeValue.Name = "clmRegistryTypeValue"
        Me.clmRegistryTypeValue.ReadOnly = True
        '
        'clmRegistryRestrictionTypeValue
        '
        Me.clmRegistryRestrictionTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRegistryRestrictionTypeValue, "clmRegistryRestrictionTypeValue")
        Me.clmRegistryRestrictionTypeValue.Name = "clmRegistryRestrictionTypeValue"
        Me.clmRegistryRestrictionTypeValue.ReadOnly = True
        '
        'clmRegistryIsGlobalRestriction
        '
        Me.clmRegistryIsGlobalRestriction.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRegistryIsGlobalRestriction, "clmRegistryIsGlobalRestriction")
        Me.clmRegistryIsGlobalRestriction.Name = "clmRegistryIsGlobalRestriction"
        Me.clmRegistryIsGlobalRestriction.ReadOnly = True
        '
        'tspRegistry
        '
        resources.ApplyResources(Me.tspRegistry, "tspRegistry")
        Me.tspRegistry.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspRegistry.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiRegistryAddItem, Me.ToolStripSeparator11, Me.tmiRegistryRemoveItem, Me.tmiRegistryConvertScope, Me.ToolStripSeparator12, Me.tmiRegistryGlobalRestrictions, Me.lblRegistryIgnoreGlobalRestrictions})
        Me.tspRegistry.Name = "tspRegistry"
        Me.tspRegistry.Stretch = True
        Me.tspRegistry.TabStop = True
        '
        'tmiRegistryAddItem
        '
        Me.tmiRegistryAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiRegistryAddItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiRegistryAddIncludeItem, Me.tmiRegistryAddExcludeItem})
        resources.ApplyResources(Me.tmiRegistryAddItem, "tmiRegistryAddItem")
        Me.tmiRegistryAddItem.Name = "tmiRegistryAddItem"
        '
        'tmiRegistryAddIncludeItem
        '
        Me.tmiRegistryAddIncludeItem.Image = My.Resources.Resources.Include
        Me.tmiRegistryAddIncludeItem.Name = "tmiRegistryAddIncludeItem"
        resources.ApplyResources(Me.tmiRegistryAddIncludeItem, "tmiRegistryAddIncludeItem")
        '
        'tmiRegistryAddExcludeItem
        '
        Me.tmiRegistryAddExcludeItem.Image = My.Resources.Resources.Exclude
        Me.tmiRegistryAddExcludeItem.Name = "tmiRegistryAddExcludeItem"
        resources.ApplyResources(Me.tmiRegistryAddExcludeItem, "tmiRegistryAddExcludeItem")
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'tmiRegistryRemoveItem
        '
        Me.tmiRegistryRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiRegistryRemoveItem, "tmiRegistryRemoveItem")
        Me.tmiRegistryRemoveItem.Name = "tmiRegistryRemoveItem"
        '
        'tmiRegistryConvertScope
        '
        Me.tmiRegistryConvertScope.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiRegistryConvertScope.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiRegistryConvertScopeToInclude, Me.tmiRegistryConvertScopeToExclude})
        resources.ApplyResources(Me.tmiRegistryConvertScope, "tmiRegistryConvertScope")
        Me.tmiRegistryConvertScope.Name = "tmiRegistryConvertScope"
        '
        'tmiRegistryConvertScopeToInclude
        '
        Me.tmiRegistryConvertScopeToInclude.Image = My.Resources.Resources.Include
        Me.tmiRegistryConvertScopeToInclude.Name = "tmiRegistryConvertScopeToInclude"
        resources.ApplyResources(Me.tmiRegistryConvertScopeToInclude, "tmiRegistryConvertScopeToInclude")
        '
        'tmiRegistryConvertScopeToExclude
        '
        Me.tmiRegistryConvertScopeToExclude.Image = My.Resources.Resources.Exclude
        Me.tmiRegistryConvertScopeToExclude.Name = "tmiRegistryConvertScopeToExclude"
        resources.ApplyResources(Me.tmiRegistryConvertScopeToExclude, "tmiRegistryConvertScopeToExclude")
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'tmiRegistryGlobalRestrictions
        '
        Me.tmiRegistryGlobalRestrictions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiRegistryGlobalRestrictions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiRegistryLocalAndGlobal})
        resources.ApplyResources(Me.tmiRegistryGlobalRestrictions, "tmiRegistryGlobalRestrictions")
        Me.tmiRegistryGlobalRestrictions.Name = "tmiRegistryGlobalRestrictions"
        '
        'tmiRegistryLocalAndGlobal
        '
        Me.tmiRegistryLocalAndGlobal.Checked = True
        Me.tmiRegistryLocalAndGlobal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tmiRegistryLocalAndGlobal.Name = "tmiRegistryLocalAndGlobal"
        resources.ApplyResources(Me.tmiRegistryLocalAndGlobal, "tmiRegistryLocalAndGlobal")
        '
        'lblRegistryIgnoreGlobalRestrictions
        '
        Me.lblRegistryIgnoreGlobalRestrictions.Image = My.Resources.Resources.Warning
        resources.ApplyResources(Me.lblRegistryIgnoreGlobalRestrictions, "lblRegistryIgnoreGlobalRestrictions")
        Me.lblRegistryIgnoreGlobalRestrictions.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.lblRegistryIgnoreGlobalRestrictions.Name = "lblRegistryIgnoreGlobalRestrictions"
        '
        'lblRegistryRestrictionsDescription
        '
        resources.ApplyResources(Me.lblRegistryRestrictionsDescription, "lblRegistryRestrictionsDescription")
        Me.lblRegistryRestrictionsDescription.Name = "lblRegistryRestrictionsDescription"
        Me.lblRegistryRestrictionsDescription.UseCompatibleTextRendering = True
        '
        'tabExternalRecipients
        '
        Me.tabExternalRecipients.BackColor = System.Drawing.SystemColors.Window
        Me.tabExternalRecipients.Controls.Add(Me.TableLayoutPanel9)
        resources.ApplyResources(Me.tabExternalRecipients, "tabExternalRecipients")
        Me.tabExternalRecipients.Name = "tabExternalRecipients"
        '
        'TableLayoutPanel9
        '
        resources.ApplyResources(Me.TableLayoutPanel9, "TableLayoutPanel9")
        Me.TableLayoutPanel9.Controls.Add(Me.frpExternalRecipients, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.lblExternalRecipientsDescription, 0, 0)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        '
        'frpExternalRecipients
        '
        resources.ApplyResources(Me.frpExternalRecipients, "frpExternalRecipients")
        Me.frpExternalRecipients.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpExternalRecipients.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpExternalRecipients.BorderWidth = 1
        Me.frpExternalRecipients.Controls.Add(Me.TableLayoutPanel10)
        Me.frpExternalRecipients.Name = "frpExternalRecipients"
        '
        'TableLayoutPanel10
        '
        resources.ApplyResources(Me.TableLayoutPanel10, "TableLayoutPanel10")
        Me.TableLayoutPanel10.Controls.Add(Me.dgvExternalRecipients, 0, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.tspExternalRecipients, 0, 0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        '
        'dgvExternalRecipients
        '
        resources.ApplyResources(Me.dgvExternalRecipients, "dgvExternalRecipients")
        Me.dgvExternalRecipients.AllowUserToAddRows = False
        Me.dgvExternalRecipients.AllowUserToDeleteRows = False
        Me.dgvExternalRecipients.AllowUserToResizeRows = False
        Me.dgvExternalRecipients.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvExternalRecipients.BackgroundColor = System.Drawing.Color.White
        Me.dgvExternalRecipients.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvExternalRecipients.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvExternalRecipients.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvExternalRecipients.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExternalRecipients.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmName, Me.clmContent, Me.clmLanguage, Me.clmTimezone, Me.clmDescription, Me.clmTypeValue})
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvExternalRecipients.DefaultCellStyle = DataGridViewCellStyle14
        Me.dgvExternalRecipients.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvExternalRecipients.GroupByColumn = Nothing
        Me.dgvExternalRecipients.Name = "dgvExternalRecipients"
        Me.dgvExternalRecipients.ReadOnly = True
        Me.dgvExternalRecipients.RowHeadersVisible = False
        Me.dgvExternalRecipients.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvExternalRecipients.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        '
        'clmType
        '
        Me.clmType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmType, "clmType")
        Me.clmType.Name = "clmType"
        Me.clmType.ReadOnly = True
        Me.clmType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmName
        '
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmContent
        '
        Me.clmContent.FillWeight = 127.2149!
        resources.ApplyResources(Me.clmContent, "clmContent")
        Me.clmContent.Name = "clmContent"
        Me.clmContent.ReadOnly = True
        '
        'clmLanguage
        '
        resources.ApplyResources(Me.clmLanguage, "clmLanguage")
        Me.clmLanguage.Name = "clmLanguage"
        Me.clmLanguage.ReadOnly = True
        '
        'clmTimezone
        '
        resources.ApplyResources(Me.clmTimezone, "clmTimezone")
        Me.clmTimezone.Name = "clmTimezone"
        Me.clmTimezone.ReadOnly = True
        '
        'clmDescription
        '
        resources.ApplyResources(Me.clmDescription, "clmDescription")
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
        '
        'clmTypeValue
        '
        Me.clmTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeValue, "clmTypeValue")
        Me.clmTypeValue.Name = "clmTypeValue"
        Me.clmTypeValue.ReadOnly = True
        '
        'tspExternalRecipients
        '
        resources.ApplyResources(Me.tspExternalRecipients, "tspExternalRecipients")
        Me.tspExternalRecipients.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspExternalRecipients.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiExternalRecipientsAddItem, Me.ToolStripSeparator10, Me.tmiRemoveRecipient})
        Me.tspExternalRecipients.Name = "tspExternalRecipients"
        Me.tspExternalRecipients.Stretch = True
        Me.tspExternalRecipients.TabStop = True
        '
        'tmiExternalRecipientsAddItem
        '
        Me.tmiExternalRecipientsAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiExternalRecipientsAddItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiAddEmailRecipient, Me.tmiAddMicrosoftTeamsRecipient})
        resources.ApplyResources(Me.tmiExternalRecipientsAddItem, "tmiExternalRecipientsAddItem")
        Me.tmiExternalRecipientsAddItem.Name = "tmiExternalRecipientsAddItem"
        '
        'tmiAddEmailRecipient
        '
        Me.tmiAddEmailRecipient.Image = My.Resources.Resources.EmailPool
        Me.tmiAddEmailRecipient.Name = "tmiAddEmailRecipient"
        resources.ApplyResources(Me.tmiAddEmailRecipient, "tmiAddEmailRecipient")
        '
        'tmiAddMicrosoftTeamsRecipient
        '
        Me.tmiAddMicrosoftTeamsRecipient.Image = My.Resources.Resources.MicrosoftTeams
        Me.tmiAddMicrosoftTeamsRecipient.Name = "tmiAddMicrosoftTeamsRecipient"
        resources.ApplyResources(Me.tmiAddMicrosoftTeamsRecipient, "tmiAddMicrosoftTeamsRecipient")
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'tmiRemoveRecipient
        '
        Me.tmiRemoveRecipient.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiRemoveRecipient, "tmiRemoveRecipient")
        Me.tmiRemoveRecipient.Name = "tmiRemoveRecipient"
        '
        'lblExternalRecipientsDescription
        '
        resources.ApplyResources(Me.lblExternalRecipientsDescription, "lblExternalRecipientsDescription")
        Me.lblExternalRecipientsDescription.Name = "lblExternalRecipientsDescription"
        Me.lblExternalRecipientsDescription.UseCompatibleTextRendering = True
        '
        'tabExtended
        '
        Me.tabExtended.BackColor = System.Drawing.SystemColors.Window
        Me.tabExtended.Controls.Add(Me.tlpTabExtendedContent)
        resources.ApplyResources(Me.tabExtended, "tabExtended")
        Me.tabExtended.Name = "tabExtended"
        '
        'tlpTabExtendedContent
        '
        resources.ApplyResources(Me.tlpTabExtendedContent, "tlpTabExtendedContent")
        Me.tlpTabExtendedContent.Controls.Add(Me.Label4, 0, 0)
        Me.tlpTabExtendedContent.Controls.Add(Me.tlpTabExtendedContentLeft, 0, 1)
        Me.tlpTabExtendedContent.Controls.Add(Me.Panel3, 1, 1)
        Me.tlpTabExtendedContent.Controls.Add(Me.tlpTabExtendedContentRight, 2, 1)
        Me.tlpTabExtendedContent.Name = "tlpTabExtendedContent"
        '
        'Label4
        '
        Me.Label4.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.Label4, "Label4")
        Me.tlpTabExtendedContent.SetColumnSpan(Me.Label4, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.UseCompatibleTextRendering = True
        '
        'tlpTabExtendedContentLeft
        '
        resources.ApplyResources(Me.tlpTabExtendedContentLeft, "tlpTabExtendedContentLeft")
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.lblIncludeInWebOutput, 0, 7)
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.cbxIncludeInWebOutput, 0, 6)
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.Label11, 0, 5)
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.cbxAutoClose, 0, 4)
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.Label9, 0, 3)
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.cbxIgnoreGlobalRestrictions, 0, 2)
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.Label8, 0, 1)
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.cbxRemarkEnabled, 0, 0)
        Me.tlpTabExtendedContentLeft.Name = "tlpTabExtendedContentLeft"
        '
        'lblIncludeInWebOutput
        '
        resources.ApplyResources(Me.lblIncludeInWebOutput, "lblIncludeInWebOutput")
        Me.lblIncludeInWebOutput.Name = "lblIncludeInWebOutput"
        '
        'cbxIncludeInWebOutput
        '
        resources.ApplyResources(Me.cbxIncludeInWebOutput, "cbxIncludeInWebOutput")
        Me.cbxIncludeInWebOutput.Name = "cbxIncludeInWebOutput"
        Me.cbxIncludeInWebOutput.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'cbxAutoClose
        '
        resources.ApplyResources(Me.cbxAutoClose, "cbxAutoClose")
        Me.cbxAutoClose.Checked = True
        Me.cbxAutoClose.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxAutoClose.Name = "cbxAutoClose"
        Me.cbxAutoClose.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'cbxIgnoreGlobalRestrictions
        '
        resources.ApplyResources(Me.cbxIgnoreGlobalRestrictions, "cbxIgnoreGlobalRestrictions")
        Me.cbxIgnoreGlobalRestrictions.Name = "cbxIgnoreGlobalRestrictions"
        Me.cbxIgnoreGlobalRestrictions.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cbxRemarkEnabled
        '
        resources.ApplyResources(Me.cbxRemarkEnabled, "cbxRemarkEnabled")
        Me.cbxRemarkEnabled.Checked = True
        Me.cbxRemarkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRemarkEnabled.Name = "cbxRemarkEnabled"
        Me.cbxRemarkEnabled.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel3.Name = "Panel3"
        '
        'tlpTabExtendedContentRight
        '
        resources.ApplyResources(Me.tlpTabExtendedContentRight, "tlpTabExtendedContentRight")
        Me.tlpTabExtendedContentRight.Controls.Add(Me.Label6, 0, 0)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.flpTags, 1, 6)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblRemarkCreatedDate, 1, 0)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.txtNotice, 0, 8)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.Label12, 0, 1)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblNotice, 0, 7)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblRemarkModifier, 1, 3)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.txtExternalId, 1, 5)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblExternalId, 0, 5)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblRemarkCreator, 1, 1)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.Label10, 0, 2)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblOrigin, 1, 4)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblOriginHeader, 0, 4)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.Label14, 0, 3)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblRemarkModifiedDate, 1, 2)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblTags, 0, 6)
        Me.tlpTabExtendedContentRight.Name = "tlpTabExtendedContentRight"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'flpTags
        '
        resources.ApplyResources(Me.flpTags, "flpTags")
        Me.flpTags.Controls.Add(Me.btnAddTag)
        Me.flpTags.Name = "flpTags"
        '
        'btnAddTag
        '
        Me.btnAddTag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddTag.Image = My.Resources.Resources.Add
        resources.ApplyResources(Me.btnAddTag, "btnAddTag")
        Me.btnAddTag.Name = "btnAddTag"
        '
        'lblRemarkCreatedDate
        '
        resources.ApplyResources(Me.lblRemarkCreatedDate, "lblRemarkCreatedDate")
        Me.lblRemarkCreatedDate.Name = "lblRemarkCreatedDate"
        '
        'txtNotice
        '
        Me.tlpTabExtendedContentRight.SetColumnSpan(Me.txtNotice, 2)
        resources.ApplyResources(Me.txtNotice, "txtNotice")
        Me.txtNotice.Name = "txtNotice"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'lblNotice
        '
        resources.ApplyResources(Me.lblNotice, "lblNotice")
        Me.lblNotice.Name = "lblNotice"
        '
        'lblRemarkModifier
        '
        resources.ApplyResources(Me.lblRemarkModifier, "lblRemarkModifier")
        Me.lblRemarkModifier.AutoEllipsis = True
        Me.lblRemarkModifier.Name = "lblRemarkModifier"
        '
        'txtExternalId
        '
        resources.ApplyResources(Me.txtExternalId, "txtExternalId")
        Me.txtExternalId.Name = "txtExternalId"
        '
        'lblExternalId
        '
        resources.ApplyResources(Me.lblExternalId, "lblExternalId")
        Me.lblExternalId.Name = "lblExternalId"
        '
        'lblRemarkCreator
        '
        resources.ApplyResources(Me.lblRemarkCreator, "lblRemarkCreator")
        Me.lblRemarkCreator.AutoEllipsis = True
        Me.lblRemarkCreator.Name = "lblRemarkCreator"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'lblOrigin
        '
        resources.ApplyResources(Me.lblOrigin, "lblOrigin")
        Me.lblOrigin.Name = "lblOrigin"
        '
        'lblOriginHeader
        '
        resources.ApplyResources(Me.lblOriginHeader, "lblOriginHeader")
        Me.lblOriginHeader.Name = "lblOriginHeader"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'lblRemarkModifiedDate
        '
        resources.ApplyResources(Me.lblRemarkModifiedDate, "lblRemarkModifiedDate")
        Me.lblRemarkModifiedDate.Name = "lblRemarkModifiedDate"
        '
        'lblTags
        '
        resources.ApplyResources(Me.lblTags, "lblTags")
        Me.lblTags.Name = "lblTags"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = Global.PRIRADEX.aws.Admin.Core.Help.HelpLinkType.RemarkGeneral
        '
        'frmRemark
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmRemark"
        Me.ShowInTaskbar = False
        Me.cmsLanguage.ResumeLayout(False)
        Me.cmsTimeSpecification.ResumeLayout(False)
        Me.cmsTabs.ResumeLayout(False)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.tbcSettingsTabs.ResumeLayout(False)
        Me.tabCommon.ResumeLayout(False)
        Me.tlpTabCommonContent.ResumeLayout(False)
        Me.tlpTabCommonContent.PerformLayout()
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        Me.FlowLayoutPanel7.ResumeLayout(False)
        Me.FlowLayoutPanel7.PerformLayout()
        Me.tlpRemarkImpact.ResumeLayout(False)
        Me.tlpRemarkImpact.PerformLayout()
        Me.tabAppereance.ResumeLayout(False)
        Me.tlpTabAppearanceContent.ResumeLayout(False)
        Me.tlpTabAppearanceContent.PerformLayout()
        Me.pnlRadioButtonFullscreen.ResumeLayout(False)
        Me.pnlRadioButtonFullscreen.PerformLayout()
        Me.pnlRadioButtonInsertion.ResumeLayout(False)
        Me.pnlRadioButtonInsertion.PerformLayout()
        Me.pnlRadioButtonSilent.ResumeLayout(False)
        Me.pnlRadioButtonSilent.PerformLayout()
        Me.tabWarning.ResumeLayout(False)
        Me.tlpTabWarningContent.ResumeLayout(False)
        Me.tlpTabWarningContent.PerformLayout()
        Me.FramePanel1.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        CType(Me.dgvWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspWarning.ResumeLayout(False)
        Me.tspWarning.PerformLayout()
        Me.tlpWarningImpact.ResumeLayout(False)
        Me.tlpWarningImpact.PerformLayout()
        Me.tabStatusUpdates.ResumeLayout(False)
        Me.tlpTabStatusUpdatesContent.ResumeLayout(False)
        Me.tlpTabStatusUpdatesContent.PerformLayout()
        Me.FramePanel3.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        CType(Me.dgvStatusUpdates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspStatusUpdates.ResumeLayout(False)
        Me.tspStatusUpdates.PerformLayout()
        Me.tlpStatusUpdateImpact.ResumeLayout(False)
        Me.tlpStatusUpdateImpact.PerformLayout()
        Me.tabResolveMessage.ResumeLayout(False)
        Me.tlpTabResolveMessageContent.ResumeLayout(False)
        Me.tlpTabResolveMessageContent.PerformLayout()
        Me.tlpResolveMessageSettings.ResumeLayout(False)
        Me.tlpResolveMessageSettings.PerformLayout()
        Me.tlpResolveMessageContentType.ResumeLayout(False)
        Me.tlpResolveMessageContentType.PerformLayout()
        Me.tlpResolveMessageDisplayDuration.ResumeLayout(False)
        Me.tlpResolveMessageDisplayDuration.PerformLayout()
        Me.tlpResolveMessagePresentationType.ResumeLayout(False)
        Me.tlpResolveMessagePresentationType.PerformLayout()
        Me.tlpResolveMessageStartTime.ResumeLayout(False)
        Me.tlpResolveMessageStartTime.PerformLayout()
        Me.pnlResolveMessage.ResumeLayout(False)
        Me.FlowLayoutPanel8.ResumeLayout(False)
        Me.FlowLayoutPanel8.PerformLayout()
        Me.tlpResolveMessageImpact.ResumeLayout(False)
        Me.tlpResolveMessageImpact.PerformLayout()
        Me.tabApplications.ResumeLayout(False)
        Me.tlpTabApplicationsContent.ResumeLayout(False)
        Me.tlpTabApplicationsContent.PerformLayout()
        Me.tlpLimitUsage.ResumeLayout(False)
        Me.tlpLimitUsage.PerformLayout()
        CType(Me.pbxLimitUsage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabNetwork.ResumeLayout(False)
        Me.tlpTabNetworkContent.ResumeLayout(False)
        Me.tlpTabNetworkContent.PerformLayout()
        Me.FramePanel4.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        CType(Me.dgvNetwork, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspNetwork.ResumeLayout(False)
        Me.tspNetwork.PerformLayout()
        Me.tabDirectoryServiceObjects.ResumeLayout(False)
        Me.tlpTabDirectoryServiceObjectsContent.ResumeLayout(False)
        Me.tlpTabDirectoryServiceObjectsContent.PerformLayout()
        Me.frpADRestrictions.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.tspActiveDirectory.ResumeLayout(False)
        Me.tspActiveDirectory.PerformLayout()
        Me.pnlDirectoryServiceInfo.ResumeLayout(False)
        Me.pnlDirectoryServiceInfo.PerformLayout()
        CType(Me.dgvDirectoryServiceObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDirectoryServiceAttributes.ResumeLayout(False)
        Me.tlpTabDirectoryServiceAttributesContent.ResumeLayout(False)
        Me.tlpTabDirectoryServiceAttributesContent.PerformLayout()
        Me.FramePanel2.ResumeLayout(False)
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        CType(Me.dgvDirectoryServiceAttributes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspDirectoryServiceAttributes.ResumeLayout(False)
        Me.tspDirectoryServiceAttributes.PerformLayout()
        Me.tabRegistry.ResumeLayout(False)
        Me.tlpTabRegistryContent.ResumeLayout(False)
        Me.tlpTabRegistryContent.PerformLayout()
        Me.frpRegistry.ResumeLayout(False)
        Me.tlpRegistry.ResumeLayout(False)
        Me.tlpRegistry.PerformLayout()
        CType(Me.dgvRegistry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspRegistry.ResumeLayout(False)
        Me.tspRegistry.PerformLayout()
        Me.tabExternalRecipients.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        Me.frpExternalRecipients.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel10.PerformLayout()
        CType(Me.dgvExternalRecipients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspExternalRecipients.ResumeLayout(False)
        Me.tspExternalRecipients.PerformLayout()
        Me.tabExtended.ResumeLayout(False)
        Me.tlpTabExtendedContent.ResumeLayout(False)
        Me.tlpTabExtendedContent.PerformLayout()
        Me.tlpTabExtendedContentLeft.ResumeLayout(False)
        Me.tlpTabExtendedContentLeft.PerformLayout()
        Me.tlpTabExtendedContentRight.ResumeLayout(False)
        Me.tlpTabExtendedContentRight.PerformLayout()
        Me.flpTags.ResumeLayout(False)
        Me.flpTags.PerformLayout()
        CType(Me.btnAddTag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
