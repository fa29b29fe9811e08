Partial Class frmMobileRemark
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMobileRemark))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSaveRemark = New System.Windows.Forms.Button()
        Me.tooltipAppIcons = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnAddTag = New PRIRADEX.aws.Admin.UI.ImageButton()
        Me.lnkLanguage = New System.Windows.Forms.LinkLabel()
        Me.btnSaveAndPublish = New System.Windows.Forms.Button()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tbcSettingsTabs = New PRIRADEX.aws.Admin.UI.CustomTabControl()
        Me.tabCommon = New System.Windows.Forms.TabPage()
        Me.tlpTabCommonContent = New System.Windows.Forms.TableLayoutPanel()
        Me.rtbMessage = New PRIRADEX.aws.Admin.UI.WpfRichTextBoxWithActions()
        Me.lblDescCommon = New System.Windows.Forms.Label()
        Me.lnkTimeSpecification = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lnkMessage = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel7 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblReason = New System.Windows.Forms.Label()
        Me.lnkReason = New System.Windows.Forms.LinkLabel()
        Me.txtReason = New PRIRADEX.aws.Admin.UI.TextBoxWithActions()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker()
        Me.dtpEndTime = New System.Windows.Forms.DateTimePicker()
        Me.tlpRemarkImpact = New System.Windows.Forms.TableLayoutPanel()
        Me.bclRemarkImpact = New PRIRADEX.aws.Admin.UI.BarChartWithLegend()
        Me.arbRemarkImpactRefresh = New PRIRADEX.aws.Admin.UI.AsyncRefreshButton()
        Me.lblContentType = New System.Windows.Forms.Label()
        Me.cmbRemarkContentType = New System.Windows.Forms.ComboBox()
        Me.tabAppereance = New System.Windows.Forms.TabPage()
        Me.tlpTabAppearanceContent = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxHideEndTime = New System.Windows.Forms.CheckBox()
        Me.cbxHideStartTime = New System.Windows.Forms.CheckBox()
        Me.tabStatusUpdates = New System.Windows.Forms.TabPage()
        Me.tlpTabStatusUpdatesContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDescStatusUpdate = New System.Windows.Forms.Label()
        Me.FramePanel3 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvStatusUpdates = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmStatusUpdateStatusUpdateType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmStatusUpdateCreationDateValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatusUpdateCreationDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatusUpdateMessage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tspStatusUpdates = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiStatusUpdateAddItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiStatusUpdateEditItem = New System.Windows.Forms.ToolStripButton()
        Me.tmiStatusUpdateRemoveItem = New System.Windows.Forms.ToolStripButton()
        Me.tmiStatusUpdateCopy = New System.Windows.Forms.ToolStripButton()
        Me.tmiStatusUpdateInsert = New System.Windows.Forms.ToolStripButton()
        Me.tlpStatusUpdateImpact = New System.Windows.Forms.TableLayoutPanel()
        Me.bclStatusUpdateImpact = New PRIRADEX.aws.Admin.UI.BarChartWithLegend()
        Me.arbStatusUpdateImpactRefresh = New PRIRADEX.aws.Admin.UI.AsyncRefreshButton()
        Me.tabResolveMessage = New System.Windows.Forms.TabPage()
        Me.tlpTabResolveMessageContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpResolveMessageSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.FramePanel7 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpResolveMessageContentType = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbResolveMessageContentType = New System.Windows.Forms.ComboBox()
        Me.lblResolveMessageContentType = New System.Windows.Forms.Label()
        Me.tlpResolveMessageDisplayDuration = New System.Windows.Forms.TableLayoutPanel()
        Me.numResolveMessageDuration = New PRIRADEX.aws.Admin.UI.DurationPicker()
        Me.lblResolveMessageDisplayDuration = New System.Windows.Forms.Label()
        Me.tlpResolveMessageStartTime = New System.Windows.Forms.TableLayoutPanel()
        Me.lblResolveMessageStartTime = New System.Windows.Forms.Label()
        Me.rdbResolveMessageStartTimeRemarkEndTime = New System.Windows.Forms.RadioButton()
        Me.rdbResolveMessageStartTimeSpecific = New System.Windows.Forms.RadioButton()
        Me.dtpResolveMessageStartTime = New System.Windows.Forms.DateTimePicker()
        Me.FramePanel5 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblDescResolveMessage = New System.Windows.Forms.Label()
        Me.pnlResolveMessage = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel8 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblResolveMessageMessage = New System.Windows.Forms.Label()
        Me.lnkResolveMessage = New System.Windows.Forms.LinkLabel()
        Me.rtbResolveMessage = New PRIRADEX.aws.Admin.UI.WpfRichTextBoxWithActions()
        Me.chkWithResolveMessage = New System.Windows.Forms.CheckBox()
        Me.tlpResolveMessageImpact = New System.Windows.Forms.TableLayoutPanel()
        Me.bclResolveMessageImpact = New PRIRADEX.aws.Admin.UI.BarChartWithLegend()
        Me.arbResolveMessageImpactRefresh = New PRIRADEX.aws.Admin.UI.AsyncRefreshButton()
        Me.tabCategories = New System.Windows.Forms.TabPage()
        Me.tlpTabCategoriesContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDescCategories = New System.Windows.Forms.Label()
        Me.frpCategories = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpCategories = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvCategories = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmCategoryImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmCategoryCaption = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCategoryPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCategoryRemarkGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tspCategories = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiCategoryAddItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiCategoryRemoveItem = New System.Windows.Forms.ToolStripButton()
        Me.tabRegistrationOptions = New System.Windows.Forms.TabPage()
        Me.tlpTabRegistrationOptionsContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRegistrationOptionsDescription = New System.Windows.Forms.Label()
        Me.frpDomains = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpDomains = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvRegistrationOptions = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmRegistrationOptionTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmRegistrationOptionCaption = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRegistrationOptionRemarkGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRegistrationOptionTypeImageValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tspDomains = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tspAddRegistrationOption = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tmiDomainAddItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmiCodeAddItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiRegistrationOptionRemoveItem = New System.Windows.Forms.ToolStripButton()
        Me.tabExtended = New System.Windows.Forms.TabPage()
        Me.tlpTabExtendedContent = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tlpTabExtendedContentLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.lblIncludeInWebOutput = New System.Windows.Forms.Label()
        Me.cbxIncludeInWebOutput = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbxRemarkEnabled = New System.Windows.Forms.CheckBox()
        Me.tlpTabExtendedContentRight = New System.Windows.Forms.TableLayoutPanel()
        Me.flpTags = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblTags = New System.Windows.Forms.Label()
        Me.txtNotice = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.txtExternalId = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblExternalId = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblOrigin = New System.Windows.Forms.Label()
        Me.lblOriginHeader = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblRemarkModifier = New System.Windows.Forms.Label()
        Me.lblRemarkCreatedDate = New System.Windows.Forms.Label()
        Me.lblRemarkCreator = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblRemarkModifiedDate = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.cmsLanguage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemoveLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmDefaultLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTimeSpecification = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmTimeSpecificationLocal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTimeSpecificationUTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTabs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmTitleMessageTypes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStatusUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmResolveMessage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTitleRestrictions = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCategories = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRegistrationOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.btnAddTag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.tbcSettingsTabs.SuspendLayout()
        Me.tabCommon.SuspendLayout()
        Me.tlpTabCommonContent.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        Me.FlowLayoutPanel7.SuspendLayout()
        Me.tlpRemarkImpact.SuspendLayout()
        Me.tabAppereance.SuspendLayout()
        Me.tlpTabAppearanceContent.SuspendLayout()
        Me.tabStatusUpdates.SuspendLayout()
        Me.tlpTabStatusUpdatesContent.SuspendLayout()
        Me.FramePanel3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvStatusUpdates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspStatusUpdates.SuspendLayout()
        Me.tlpStatusUpdateImpact.SuspendLayout()
        Me.tabResolveMessage.SuspendLayout()
        Me.tlpTabResolveMessageContent.SuspendLayout()
        Me.tlpResolveMessageSettings.SuspendLayout()
        Me.tlpResolveMessageContentType.SuspendLayout()
        Me.tlpResolveMessageDisplayDuration.SuspendLayout()
        Me.tlpResolveMessageStartTime.SuspendLayout()
        Me.pnlResolveMessage.SuspendLayout()
        Me.FlowLayoutPanel8.SuspendLayout()
        Me.tlpResolveMessageImpact.SuspendLayout()
        Me.tabCategories.SuspendLayout()
        Me.tlpTabCategoriesContent.SuspendLayout()
        Me.frpCategories.SuspendLayout()
        Me.tlpCategories.SuspendLayout()
        CType(Me.dgvCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspCategories.SuspendLayout()
        Me.tabRegistrationOptions.SuspendLayout()
        Me.tlpTabRegistrationOptionsContent.SuspendLayout()
        Me.frpDomains.SuspendLayout()
        Me.tlpDomains.SuspendLayout()
        CType(Me.dgvRegistrationOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspDomains.SuspendLayout()
        Me.tabExtended.SuspendLayout()
        Me.tlpTabExtendedContent.SuspendLayout()
        Me.tlpTabExtendedContentLeft.SuspendLayout()
        Me.tlpTabExtendedContentRight.SuspendLayout()
        Me.flpTags.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.cmsLanguage.SuspendLayout()
        Me.cmsTimeSpecification.SuspendLayout()
        Me.cmsTabs.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'btnAddTag
        '
        Me.btnAddTag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddTag.Image = My.Resources.Resources.Add
        resources.ApplyResources(Me.btnAddTag, "btnAddTag")
        Me.btnAddTag.Name = "btnAddTag"
        Me.tooltipAppIcons.SetToolTip(Me.btnAddTag, resources.GetString("btnAddTag.ToolTip"))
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
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.MobileRemarkGeneral
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.tbcSettingsTabs, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpMain.Controls.Add(Me.lnkLanguage, 0, 0)
        Me.tlpMain.Name = "tlpMain"
        '
        'tbcSettingsTabs
        '
        Me.tbcSettingsTabs.AddTabButtonMargin = 5
        Me.tbcSettingsTabs.AddTabButtonSize = 22
        Me.tlpMain.SetColumnSpan(Me.tbcSettingsTabs, 2)
        Me.tbcSettingsTabs.Controls.Add(Me.tabCommon)
        Me.tbcSettingsTabs.Controls.Add(Me.tabAppereance)
        Me.tbcSettingsTabs.Controls.Add(Me.tabStatusUpdates)
        Me.tbcSettingsTabs.Controls.Add(Me.tabResolveMessage)
        Me.tbcSettingsTabs.Controls.Add(Me.tabCategories)
        Me.tbcSettingsTabs.Controls.Add(Me.tabRegistrationOptions)
        Me.tbcSettingsTabs.Controls.Add(Me.tabExtended)
        Me.tbcSettingsTabs.DisplayStyleProvider.AdderColor = System.Drawing.Color.Empty
        Me.tbcSettingsTabs.DisplayStyleProvider.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.tbcSettingsTabs.DisplayStyleProvider.BorderColorHot = System.Drawing.Color.FromArgb(CType(CType(126, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.tbcSettingsTabs.DisplayStyleProvider.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.tbcSettingsTabs.DisplayStyleProvider.CloserColor = System.Drawing.Color.DarkGray
        Me.tbcSettingsTabs.DisplayStyleProvider.FocusTrack = True
        Me.tbcSettingsTabs.DisplayStyleProvider.HotTrack = True
        Me.tbcSettingsTabs.DisplayStyleProvider.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbcSettingsTabs.DisplayStyleProvider.Opacity = 1.0!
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
        Me.tlpTabCommonContent.Controls.Add(Me.rtbMessage, 0, 6)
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
        Me.tlpTabCommonContent.Controls.Add(Me.lblContentType, 3, 3)
        Me.tlpTabCommonContent.Controls.Add(Me.cmbRemarkContentType, 3, 4)
        Me.tlpTabCommonContent.Name = "tlpTabCommonContent"
        '
        'rtbMessage
        '
        resources.ApplyResources(Me.rtbMessage, "rtbMessage")
        Me.tlpTabCommonContent.SetColumnSpan(Me.rtbMessage, 4)
        Me.rtbMessage.Name = "rtbMessage"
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
        Me.tlpTabCommonContent.SetColumnSpan(Me.FlowLayoutPanel6, 4)
        Me.FlowLayoutPanel6.Controls.Add(Me.lblMessage)
        Me.FlowLayoutPanel6.Controls.Add(Me.lnkMessage)
        resources.ApplyResources(Me.FlowLayoutPanel6, "FlowLayoutPanel6")
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        '
        'lnkMessage
        '
        Me.lnkMessage.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkMessage, "lnkMessage")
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
        Me.lnkReason.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkReason, "lnkReason")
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
        Me.tlpTabCommonContent.SetColumnSpan(Me.txtReason, 3)
        resources.ApplyResources(Me.txtReason, "txtReason")
        Me.txtReason.MaxLength = 0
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
        Me.bclRemarkImpact.ChartLegend = Nothing
        Me.bclRemarkImpact.Name = "bclRemarkImpact"
        Me.bclRemarkImpact.TabStop = False
        Me.bclRemarkImpact.Values = Nothing
        '
        'arbRemarkImpactRefresh
        '
        Me.arbRemarkImpactRefresh.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.arbRemarkImpactRefresh, "arbRemarkImpactRefresh")
        Me.arbRemarkImpactRefresh.Name = "arbRemarkImpactRefresh"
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
        Me.tlpTabAppearanceContent.Controls.Add(Me.Label2, 0, 0)
        Me.tlpTabAppearanceContent.Controls.Add(Me.cbxHideEndTime, 0, 2)
        Me.tlpTabAppearanceContent.Controls.Add(Me.cbxHideStartTime, 0, 1)
        Me.tlpTabAppearanceContent.Name = "tlpTabAppearanceContent"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.Label2.UseCompatibleTextRendering = True
        '
        'cbxHideEndTime
        '
        resources.ApplyResources(Me.cbxHideEndTime, "cbxHideEndTime")
        Me.cbxHideEndTime.Name = "cbxHideEndTime"
        Me.cbxHideEndTime.UseVisualStyleBackColor = True
        '
        'cbxHideStartTime
        '
        resources.ApplyResources(Me.cbxHideStartTime, "cbxHideStartTime")
        Me.cbxHideStartTime.Name = "cbxHideStartTime"
        Me.cbxHideStartTime.UseVisualStyleBackColor = True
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
        Me.FramePanel3.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel3.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel3.BorderWidth = 1
        Me.FramePanel3.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.FramePanel3, "FramePanel3")
        Me.FramePanel3.Name = "FramePanel3"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.dgvStatusUpdates, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.tspStatusUpdates, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'dgvStatusUpdates
        '
        Me.dgvStatusUpdates.AllowUserToAddRows = False
        Me.dgvStatusUpdates.AllowUserToDeleteRows = False
        Me.dgvStatusUpdates.AllowUserToResizeRows = False
        Me.dgvStatusUpdates.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvStatusUpdates.BackgroundColor = System.Drawing.Color.White
        Me.dgvStatusUpdates.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvStatusUpdates.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvStatusUpdates.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvStatusUpdates.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStatusUpdates.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmStatusUpdateStatusUpdateType, Me.clmStatusUpdateCreationDateValue, Me.clmStatusUpdateCreationDate, Me.clmStatusUpdateMessage})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStatusUpdates.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgvStatusUpdates, "dgvStatusUpdates")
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
        'clmStatusUpdateCreationDateValue
        '
        resources.ApplyResources(Me.clmStatusUpdateCreationDateValue, "clmStatusUpdateCreationDateValue")
        Me.clmStatusUpdateCreationDateValue.Name = "clmStatusUpdateCreationDateValue"
        Me.clmStatusUpdateCreationDateValue.ReadOnly = True
        '
        'clmStatusUpdateCreationDate
        '
        Me.clmStatusUpdateCreationDate.FillWeight = 20.0!
        resources.ApplyResources(Me.clmStatusUpdateCreationDate, "clmStatusUpdateCreationDate")
        Me.clmStatusUpdateCreationDate.Name = "clmStatusUpdateCreationDate"
        Me.clmStatusUpdateCreationDate.ReadOnly = True
        Me.clmStatusUpdateCreationDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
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
        Me.tspStatusUpdates.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiStatusUpdateAddItem, Me.ToolStripSeparator9, Me.tmiStatusUpdateEditItem, Me.tmiStatusUpdateRemoveItem, Me.tmiStatusUpdateCopy, Me.tmiStatusUpdateInsert})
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
        Me.bclStatusUpdateImpact.ChartLegend = Nothing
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
        Me.tlpResolveMessageSettings.Controls.Add(Me.FramePanel7, 3, 0)
        Me.tlpResolveMessageSettings.Controls.Add(Me.tlpResolveMessageContentType, 4, 0)
        Me.tlpResolveMessageSettings.Controls.Add(Me.tlpResolveMessageDisplayDuration, 2, 0)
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
        Me.bclResolveMessageImpact.ChartLegend = Nothing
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
        'tabCategories
        '
        Me.tabCategories.BackColor = System.Drawing.SystemColors.Window
        Me.tabCategories.Controls.Add(Me.tlpTabCategoriesContent)
        resources.ApplyResources(Me.tabCategories, "tabCategories")
        Me.tabCategories.Name = "tabCategories"
        '
        'tlpTabCategoriesContent
        '
        resources.ApplyResources(Me.tlpTabCategoriesContent, "tlpTabCategoriesContent")
        Me.tlpTabCategoriesContent.Controls.Add(Me.lblDescCategories, 0, 0)
        Me.tlpTabCategoriesContent.Controls.Add(Me.frpCategories, 0, 1)
        Me.tlpTabCategoriesContent.Name = "tlpTabCategoriesContent"
        '
        'lblDescCategories
        '
        resources.ApplyResources(Me.lblDescCategories, "lblDescCategories")
        Me.lblDescCategories.Name = "lblDescCategories"
        Me.lblDescCategories.UseCompatibleTextRendering = True
        '
        'frpCategories
        '
        Me.frpCategories.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpCategories.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpCategories.BorderWidth = 1
        Me.frpCategories.Controls.Add(Me.tlpCategories)
        resources.ApplyResources(Me.frpCategories, "frpCategories")
        Me.frpCategories.Name = "frpCategories"
        '
        'tlpCategories
        '
        resources.ApplyResources(Me.tlpCategories, "tlpCategories")
        Me.tlpCategories.Controls.Add(Me.dgvCategories, 0, 1)
        Me.tlpCategories.Controls.Add(Me.tspCategories, 0, 0)
        Me.tlpCategories.Name = "tlpCategories"
        '
        'dgvCategories
        '
        Me.dgvCategories.AllowUserToAddRows = False
        Me.dgvCategories.AllowUserToDeleteRows = False
        Me.dgvCategories.AllowUserToResizeRows = False
        Me.dgvCategories.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCategories.BackgroundColor = System.Drawing.Color.White
        Me.dgvCategories.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvCategories.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCategories.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCategories.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCategories.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmCategoryImage, Me.clmCategoryCaption, Me.clmCategoryPath, Me.clmCategoryRemarkGroup})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCategories.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.dgvCategories, "dgvCategories")
        Me.dgvCategories.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvCategories.GroupByColumn = Nothing
        Me.dgvCategories.Name = "dgvCategories"
        Me.dgvCategories.ReadOnly = True
        Me.dgvCategories.RowHeadersVisible = False
        Me.dgvCategories.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCategories.StandardTab = True
        '
        'clmCategoryImage
        '
        Me.clmCategoryImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmCategoryImage.FillWeight = 20.30457!
        resources.ApplyResources(Me.clmCategoryImage, "clmCategoryImage")
        Me.clmCategoryImage.Image = My.Resources.Resources.Category
        Me.clmCategoryImage.Name = "clmCategoryImage"
        Me.clmCategoryImage.ReadOnly = True
        Me.clmCategoryImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmCategoryCaption
        '
        Me.clmCategoryCaption.FillWeight = 41.71633!
        resources.ApplyResources(Me.clmCategoryCaption, "clmCategoryCaption")
        Me.clmCategoryCaption.Name = "clmCategoryCaption"
        Me.clmCategoryCaption.ReadOnly = True
        '
        'clmCategoryPath
        '
        Me.clmCategoryPath.FillWeight = 84.42125!
        resources.ApplyResources(Me.clmCategoryPath, "clmCategoryPath")
        Me.clmCategoryPath.Name = "clmCategoryPath"
        Me.clmCategoryPath.ReadOnly = True
        '
        'clmCategoryRemarkGroup
        '
        Me.clmCategoryRemarkGroup.FillWeight = 48.86243!
        resources.ApplyResources(Me.clmCategoryRemarkGroup, "clmCategoryRemarkGroup")
        Me.clmCategoryRemarkGroup.Name = "clmCategoryRemarkGroup"
        Me.clmCategoryRemarkGroup.ReadOnly = True
        '
        'tspCategories
        '
        resources.ApplyResources(Me.tspCategories, "tspCategories")
        Me.tspCategories.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspCategories.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiCategoryAddItem, Me.ToolStripSeparator1, Me.tmiCategoryRemoveItem})
        Me.tspCategories.Name = "tspCategories"
        Me.tspCategories.Stretch = True
        Me.tspCategories.TabStop = True
        '
        'tmiCategoryAddItem
        '
        Me.tmiCategoryAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiCategoryAddItem, "tmiCategoryAddItem")
        Me.tmiCategoryAddItem.Name = "tmiCategoryAddItem"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tmiCategoryRemoveItem
        '
        Me.tmiCategoryRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiCategoryRemoveItem, "tmiCategoryRemoveItem")
        Me.tmiCategoryRemoveItem.Name = "tmiCategoryRemoveItem"
        '
        'tabRegistrationOptions
        '
        Me.tabRegistrationOptions.BackColor = System.Drawing.SystemColors.Window
        Me.tabRegistrationOptions.Controls.Add(Me.tlpTabRegistrationOptionsContent)
        resources.ApplyResources(Me.tabRegistrationOptions, "tabRegistrationOptions")
        Me.tabRegistrationOptions.Name = "tabRegistrationOptions"
        '
        'tlpTabRegistrationOptionsContent
        '
        resources.ApplyResources(Me.tlpTabRegistrationOptionsContent, "tlpTabRegistrationOptionsContent")
        Me.tlpTabRegistrationOptionsContent.Controls.Add(Me.lblRegistrationOptionsDescription, 0, 0)
        Me.tlpTabRegistrationOptionsContent.Controls.Add(Me.frpDomains, 0, 1)
        Me.tlpTabRegistrationOptionsContent.Name = "tlpTabRegistrationOptionsContent"
        '
        'lblRegistrationOptionsDescription
        '
        resources.ApplyResources(Me.lblRegistrationOptionsDescription, "lblRegistrationOptionsDescription")
        Me.lblRegistrationOptionsDescription.Name = "lblRegistrationOptionsDescription"
        Me.lblRegistrationOptionsDescription.UseCompatibleTextRendering = True
        '
        'frpDomains
        '
        Me.frpDomains.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpDomains.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpDomains.BorderWidth = 1
        Me.frpDomains.Controls.Add(Me.tlpDomains)
        resources.ApplyResources(Me.frpDomains, "frpDomains")
        Me.frpDomains.Name = "frpDomains"
        '
        'tlpDomains
        '
        resources.ApplyResources(Me.tlpDomains, "tlpDomains")
        Me.tlpDomains.Controls.Add(Me.dgvRegistrationOptions, 0, 1)
        Me.tlpDomains.Controls.Add(Me.tspDomains, 0, 0)
        Me.tlpDomains.Name = "tlpDomains"
        '
        'dgvRegistrationOptions
        '
        Me.dgvRegistrationOptions.AllowUserToAddRows = False
        Me.dgvRegistrationOptions.AllowUserToDeleteRows = False
        Me.dgvRegistrationOptions.AllowUserToResizeRows = False
        Me.dgvRegistrationOptions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRegistrationOptions.BackgroundColor = System.Drawing.Color.White
        Me.dgvRegistrationOptions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRegistrationOptions.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegistrationOptions.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvRegistrationOptions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegistrationOptions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmRegistrationOptionTypeImage, Me.clmRegistrationOptionCaption, Me.clmRegistrationOptionRemarkGroup, Me.clmRegistrationOptionTypeImageValue})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRegistrationOptions.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.dgvRegistrationOptions, "dgvRegistrationOptions")
        Me.dgvRegistrationOptions.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRegistrationOptions.GroupByColumn = Nothing
        Me.dgvRegistrationOptions.Name = "dgvRegistrationOptions"
        Me.dgvRegistrationOptions.ReadOnly = True
        Me.dgvRegistrationOptions.RowHeadersVisible = False
        Me.dgvRegistrationOptions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRegistrationOptions.StandardTab = True
        '
        'clmRegistrationOptionTypeImage
        '
        Me.clmRegistrationOptionTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmRegistrationOptionTypeImage.FillWeight = 20.30457!
        resources.ApplyResources(Me.clmRegistrationOptionTypeImage, "clmRegistrationOptionTypeImage")
        Me.clmRegistrationOptionTypeImage.Image = My.Resources.Resources.Domain
        Me.clmRegistrationOptionTypeImage.Name = "clmRegistrationOptionTypeImage"
        Me.clmRegistrationOptionTypeImage.ReadOnly = True
        Me.clmRegistrationOptionTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmRegistrationOptionCaption
        '
        Me.clmRegistrationOptionCaption.FillWeight = 140.4052!
        resources.ApplyResources(Me.clmRegistrationOptionCaption, "clmRegistrationOptionCaption")
        Me.clmRegistrationOptionCaption.Name = "clmRegistrationOptionCaption"
        Me.clmRegistrationOptionCaption.ReadOnly = True
        '
        'clmRegistrationOptionRemarkGroup
        '
        Me.clmRegistrationOptionRemarkGroup.FillWeight = 59.59476!
        resources.ApplyResources(Me.clmRegistrationOptionRemarkGroup, "clmRegistrationOptionRemarkGroup")
        Me.clmRegistrationOptionRemarkGroup.Name = "clmRegistrationOptionRemarkGroup"
        Me.clmRegistrationOptionRemarkGroup.ReadOnly = True
        '
        'clmRegistrationOptionTypeImageValue
        '
        resources.ApplyResources(Me.clmRegistrationOptionTypeImageValue, "clmRegistrationOptionTypeImageValue")
        Me.clmRegistrationOptionTypeImageValue.Name = "clmRegistrationOptionTypeImageValue"
        Me.clmRegistrationOptionTypeImageValue.ReadOnly = True
        '
        'tspDomains
        '
        resources.ApplyResources(Me.tspDomains, "tspDomains")
        Me.tspDomains.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspDomains.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspAddRegistrationOption, Me.ToolStripSeparator2, Me.tmiRegistrationOptionRemoveItem})
        Me.tspDomains.Name = "tspDomains"
        Me.tspDomains.Stretch = True
        Me.tspDomains.TabStop = True
        '
        'tspAddRegistrationOption
        '
        Me.tspAddRegistrationOption.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tspAddRegistrationOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiDomainAddItem, Me.tmiCodeAddItem})
        resources.ApplyResources(Me.tspAddRegistrationOption, "tspAddRegistrationOption")
        Me.tspAddRegistrationOption.Name = "tspAddRegistrationOption"
        '
        'tmiDomainAddItem
        '
        Me.tmiDomainAddItem.Image = My.Resources.Resources.Domain
        Me.tmiDomainAddItem.Name = "tmiDomainAddItem"
        resources.ApplyResources(Me.tmiDomainAddItem, "tmiDomainAddItem")
        '
        'tmiCodeAddItem
        '
        Me.tmiCodeAddItem.Image = My.Resources.Resources.Code
        Me.tmiCodeAddItem.Name = "tmiCodeAddItem"
        resources.ApplyResources(Me.tmiCodeAddItem, "tmiCodeAddItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tmiRegistrationOptionRemoveItem
        '
        Me.tmiRegistrationOptionRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiRegistrationOptionRemoveItem, "tmiRegistrationOptionRemoveItem")
        Me.tmiRegistrationOptionRemoveItem.Name = "tmiRegistrationOptionRemoveItem"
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
        Me.tlpTabExtendedContent.Controls.Add(Me.Panel3, 1, 1)
        Me.tlpTabExtendedContent.Controls.Add(Me.Label4, 0, 0)
        Me.tlpTabExtendedContent.Controls.Add(Me.tlpTabExtendedContentLeft, 0, 1)
        Me.tlpTabExtendedContent.Controls.Add(Me.tlpTabExtendedContentRight, 2, 1)
        Me.tlpTabExtendedContent.Name = "tlpTabExtendedContent"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.tlpTabExtendedContent.SetColumnSpan(Me.Label4, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.UseCompatibleTextRendering = True
        '
        'tlpTabExtendedContentLeft
        '
        resources.ApplyResources(Me.tlpTabExtendedContentLeft, "tlpTabExtendedContentLeft")
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.lblIncludeInWebOutput, 0, 3)
        Me.tlpTabExtendedContentLeft.Controls.Add(Me.cbxIncludeInWebOutput, 0, 2)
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
        'tlpTabExtendedContentRight
        '
        resources.ApplyResources(Me.tlpTabExtendedContentRight, "tlpTabExtendedContentRight")
        Me.tlpTabExtendedContentRight.Controls.Add(Me.flpTags, 1, 6)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblTags, 0, 6)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.txtNotice, 0, 8)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblNotice, 0, 7)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.txtExternalId, 1, 5)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblExternalId, 0, 5)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.Label6, 0, 0)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblOrigin, 1, 4)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblOriginHeader, 0, 4)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.Label12, 0, 1)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblRemarkModifier, 1, 3)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblRemarkCreatedDate, 1, 0)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblRemarkCreator, 1, 1)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.Label14, 0, 3)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.Label10, 0, 2)
        Me.tlpTabExtendedContentRight.Controls.Add(Me.lblRemarkModifiedDate, 1, 2)
        Me.tlpTabExtendedContentRight.Name = "tlpTabExtendedContentRight"
        '
        'flpTags
        '
        resources.ApplyResources(Me.flpTags, "flpTags")
        Me.flpTags.Controls.Add(Me.btnAddTag)
        Me.flpTags.Name = "flpTags"
        Me.flpTags.TabStop = True
        '
        'lblTags
        '
        resources.ApplyResources(Me.lblTags, "lblTags")
        Me.lblTags.Name = "lblTags"
        '
        'txtNotice
        '
        Me.tlpTabExtendedContentRight.SetColumnSpan(Me.txtNotice, 2)
        resources.ApplyResources(Me.txtNotice, "txtNotice")
        Me.txtNotice.Name = "txtNotice"
        '
        'lblNotice
        '
        resources.ApplyResources(Me.lblNotice, "lblNotice")
        Me.lblNotice.Name = "lblNotice"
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
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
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
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'lblRemarkModifier
        '
        resources.ApplyResources(Me.lblRemarkModifier, "lblRemarkModifier")
        Me.lblRemarkModifier.AutoEllipsis = True
        Me.lblRemarkModifier.Name = "lblRemarkModifier"
        '
        'lblRemarkCreatedDate
        '
        resources.ApplyResources(Me.lblRemarkCreatedDate, "lblRemarkCreatedDate")
        Me.lblRemarkCreatedDate.Name = "lblRemarkCreatedDate"
        '
        'lblRemarkCreator
        '
        resources.ApplyResources(Me.lblRemarkCreator, "lblRemarkCreator")
        Me.lblRemarkCreator.AutoEllipsis = True
        Me.lblRemarkCreator.Name = "lblRemarkCreator"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'lblRemarkModifiedDate
        '
        resources.ApplyResources(Me.lblRemarkModifiedDate, "lblRemarkModifiedDate")
        Me.lblRemarkModifiedDate.Name = "lblRemarkModifiedDate"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpMain.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnSaveAndPublish, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSaveRemark, 2, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 3, 0)
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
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
        Me.cmsTabs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTitleMessageTypes, Me.tsmStatusUpdates, Me.tsmResolveMessage, Me.tsmTitleRestrictions, Me.tsmCategories, Me.tsmRegistrationOptions})
        Me.cmsTabs.Name = "cmsTabs"
        resources.ApplyResources(Me.cmsTabs, "cmsTabs")
        '
        'tsmTitleMessageTypes
        '
        resources.ApplyResources(Me.tsmTitleMessageTypes, "tsmTitleMessageTypes")
        Me.tsmTitleMessageTypes.Name = "tsmTitleMessageTypes"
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
        'tsmCategories
        '
        Me.tsmCategories.Name = "tsmCategories"
        resources.ApplyResources(Me.tsmCategories, "tsmCategories")
        '
        'tsmRegistrationOptions
        '
        Me.tsmRegistrationOptions.Name = "tsmRegistrationOptions"
        resources.ApplyResources(Me.tsmRegistrationOptions, "tsmRegistrationOptions")
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'frmMobileRemark
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmMobileRemark"
        Me.ShowInTaskbar = False
        CType(Me.btnAddTag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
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
        Me.tabStatusUpdates.ResumeLayout(False)
        Me.tlpTabStatusUpdatesContent.ResumeLayout(False)
        Me.tlpTabStatusUpdatesContent.PerformLayout()
        Me.FramePanel3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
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
        Me.tlpResolveMessageStartTime.ResumeLayout(False)
        Me.tlpResolveMessageStartTime.PerformLayout()
        Me.pnlResolveMessage.ResumeLayout(False)
        Me.FlowLayoutPanel8.ResumeLayout(False)
        Me.FlowLayoutPanel8.PerformLayout()
        Me.tlpResolveMessageImpact.ResumeLayout(False)
        Me.tlpResolveMessageImpact.PerformLayout()
        Me.tabCategories.ResumeLayout(False)
        Me.tlpTabCategoriesContent.ResumeLayout(False)
        Me.tlpTabCategoriesContent.PerformLayout()
        Me.frpCategories.ResumeLayout(False)
        Me.tlpCategories.ResumeLayout(False)
        Me.tlpCategories.PerformLayout()
        CType(Me.dgvCategories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspCategories.ResumeLayout(False)
        Me.tspCategories.PerformLayout()
        Me.tabRegistrationOptions.ResumeLayout(False)
        Me.tlpTabRegistrationOptionsContent.ResumeLayout(False)
        Me.tlpTabRegistrationOptionsContent.PerformLayout()
        Me.frpDomains.ResumeLayout(False)
        Me.tlpDomains.ResumeLayout(False)
        Me.tlpDomains.PerformLayout()
        CType(Me.dgvRegistrationOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspDomains.ResumeLayout(False)
        Me.tspDomains.PerformLayout()
        Me.tabExtended.ResumeLayout(False)
        Me.tlpTabExtendedContent.ResumeLayout(False)
        Me.tlpTabExtendedContent.PerformLayout()
        Me.tlpTabExtendedContentLeft.ResumeLayout(False)
        Me.tlpTabExtendedContentLeft.PerformLayout()
        Me.tlpTabExtendedContentRight.ResumeLayout(False)
        Me.tlpTabExtendedContentRight.PerformLayout()
        Me.flpTags.ResumeLayout(False)
        Me.flpTags.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.cmsLanguage.ResumeLayout(False)
        Me.cmsTimeSpecification.ResumeLayout(False)
        Me.cmsTabs.ResumeLayout(False)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
