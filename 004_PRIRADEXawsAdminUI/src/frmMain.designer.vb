Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.spcMain = New System.Windows.Forms.SplitContainer()
        Me.spcLeftContainer = New System.Windows.Forms.SplitContainer()
        Me.fplNavigationContainer = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblNavigation = New System.Windows.Forms.Label()
        Me.tvwNavigation = New PRIRADEX.aws.Admin.UI.EnhancedTreeView()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.tlpPanelExpanderLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExpandLeftPanel = New System.Windows.Forms.Button()
        Me.fplContentContainer = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lpLoading = New PRIRADEX.aws.Admin.UI.LoadingPanel()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxContentImage = New System.Windows.Forms.PictureBox()
        Me.lblContentTitle = New System.Windows.Forms.Label()
        Me.fplContent = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.ucReadOnlyBanner = New PRIRADEX.aws.Admin.UI.DefaultModeReadOnlyBanner()
        Me.fplActionsContainer = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblActions = New System.Windows.Forms.Label()
        Me.spcActions = New PRIRADEX.aws.Admin.UI.EnhancedSplitContainer()
        Me.acContainer = New PRIRADEX.aws.Admin.UI.ActionContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.fplWarning = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.ElementHost1 = New System.Windows.Forms.Integration.ElementHost()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.tlpPanelExpanderRight = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExpandRightPanel = New System.Windows.Forms.Button()
        Me.cmsTreeContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDataSourceLocation = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmsDragAndDrop = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsiCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsiCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.MenuStrip = New PRIRADEX.aws.Admin.UI.EnhancedMenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiApplicationSpecificSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiUserSpecificSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsiExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiCheckForUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiWebsite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiDocumentation = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiTenant = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.BackToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ForwardToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.tlpAdminMode = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAdminMode = New System.Windows.Forms.Label()
        Me.lnkExitAdminMode = New System.Windows.Forms.LinkLabel()
        Me.tmrRefreshTrigger = New System.Windows.Forms.Timer(Me.components)
        CType(Me.spcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        CType(Me.spcLeftContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcLeftContainer.Panel1.SuspendLayout()
        Me.spcLeftContainer.Panel2.SuspendLayout()
        Me.spcLeftContainer.SuspendLayout()
        Me.fplNavigationContainer.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tlpPanelExpanderLeft.SuspendLayout()
        Me.fplContentContainer.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        CType(Me.pbxContentImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fplActionsContainer.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.spcActions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcActions.Panel1.SuspendLayout()
        Me.spcActions.Panel2.SuspendLayout()
        Me.spcActions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.fplWarning.SuspendLayout()
        Me.tlpPanelExpanderRight.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.cmsDragAndDrop.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.tlpAdminMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcMain
        '
        resources.ApplyResources(Me.spcMain, "spcMain")
        Me.spcMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.spcLeftContainer)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.fplActionsContainer)
        '
        'spcLeftContainer
        '
        resources.ApplyResources(Me.spcLeftContainer, "spcLeftContainer")
        Me.spcLeftContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcLeftContainer.Name = "spcLeftContainer"
        '
        'spcLeftContainer.Panel1
        '
        Me.spcLeftContainer.Panel1.Controls.Add(Me.fplNavigationContainer)
        '
        'spcLeftContainer.Panel2
        '
        Me.spcLeftContainer.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.spcLeftContainer.Panel2.Controls.Add(Me.fplContentContainer)
        '
        'fplNavigationContainer
        '
        Me.fplNavigationContainer.BackColor = System.Drawing.SystemColors.Window
        Me.fplNavigationContainer.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fplNavigationContainer.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.fplNavigationContainer.BorderWidth = 1
        Me.fplNavigationContainer.Controls.Add(Me.TableLayoutPanel2)
        Me.fplNavigationContainer.Controls.Add(Me.tlpPanelExpanderLeft)
        resources.ApplyResources(Me.fplNavigationContainer, "fplNavigationContainer")
        Me.fplNavigationContainer.Name = "fplNavigationContainer"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.lblNavigation, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.tvwNavigation, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'lblNavigation
        '
        resources.ApplyResources(Me.lblNavigation, "lblNavigation")
        Me.lblNavigation.BackColor = System.Drawing.Color.Silver
        Me.lblNavigation.Name = "lblNavigation"
        '
        'tvwNavigation
        '
        Me.tvwNavigation.AllowDrop = True
        Me.tvwNavigation.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tvwNavigation, "tvwNavigation")
        Me.tvwNavigation.DragHighlightColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tvwNavigation.FullRowSelect = True
        Me.tvwNavigation.HideSelection = False
        Me.tvwNavigation.ImageList = Me.TreeNodeImageList
        Me.tvwNavigation.Name = "tvwNavigation"
        Me.tvwNavigation.ShowLines = False
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.TreeNodeImageList, "TreeNodeImageList")
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'tlpPanelExpanderLeft
        '
        Me.tlpPanelExpanderLeft.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tlpPanelExpanderLeft, "tlpPanelExpanderLeft")
        Me.tlpPanelExpanderLeft.Controls.Add(Me.btnExpandLeftPanel, 0, 0)
        Me.tlpPanelExpanderLeft.Name = "tlpPanelExpanderLeft"
        '
        'btnExpandLeftPanel
        '
        resources.ApplyResources(Me.btnExpandLeftPanel, "btnExpandLeftPanel")
        Me.btnExpandLeftPanel.FlatAppearance.BorderSize = 0
        Me.btnExpandLeftPanel.Image = My.Resources.Resources.DoubleArrowRight
        Me.btnExpandLeftPanel.Name = "btnExpandLeftPanel"
        Me.btnExpandLeftPanel.UseVisualStyleBackColor = True
        '
        'fplContentContainer
        '
        Me.fplContentContainer.BackColor = System.Drawing.SystemColors.Window
        Me.fplContentContainer.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fplContentContainer.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.fplContentContainer.BorderWidth = 1
        Me.fplContentContainer.Controls.Add(Me.lpLoading)
        Me.fplContentContainer.Controls.Add(Me.tlpContent)
        resources.ApplyResources(Me.fplContentContainer, "fplContentContainer")
        Me.fplContentContainer.Name = "fplContentContainer"
        '
        'lpLoading
        '
        resources.ApplyResources(Me.lpLoading, "lpLoading")
        Me.lpLoading.BackColor = System.Drawing.SystemColors.Window
        Me.lpLoading.BorderColor = System.Drawing.Color.Silver
        Me.lpLoading.BorderWidth = 1
        Me.lpLoading.Name = "lpLoading"
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.pbxContentImage, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblContentTitle, 1, 1)
        Me.tlpContent.Controls.Add(Me.fplContent, 0, 2)
        Me.tlpContent.Controls.Add(Me.ucReadOnlyBanner, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'pbxContentImage
        '
        resources.ApplyResources(Me.pbxContentImage, "pbxContentImage")
        Me.pbxContentImage.Image = My.Resources.Resources.Dummy
        Me.pbxContentImage.Name = "pbxContentImage"
        Me.pbxContentImage.TabStop = False
        '
        'lblContentTitle
        '
        Me.lblContentTitle.AutoEllipsis = True
        resources.ApplyResources(Me.lblContentTitle, "lblContentTitle")
        Me.lblContentTitle.Name = "lblContentTitle"
        '
        'fplContent
        '
        resources.ApplyResources(Me.fplContent, "fplContent")
        Me.fplContent.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fplContent.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.fplContent.BorderWidth = 1
        Me.tlpContent.SetColumnSpan(Me.fplContent, 2)
        Me.fplContent.Name = "fplContent"
        '
        'ucReadOnlyBanner
        '
        resources.ApplyResources(Me.ucReadOnlyBanner, "ucReadOnlyBanner")
        Me.tlpContent.SetColumnSpan(Me.ucReadOnlyBanner, 2)
        Me.ucReadOnlyBanner.Name = "ucReadOnlyBanner"
        '
        'fplActionsContainer
        '
        Me.fplActionsContainer.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.fplActionsContainer, "fplActionsContainer")
        Me.fplActionsContainer.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fplActionsContainer.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.fplActionsContainer.BorderWidth = 1
        Me.fplActionsContainer.Controls.Add(Me.TableLayoutPanel1)
        Me.fplActionsContainer.Controls.Add(Me.tlpPanelExpanderRight)
        Me.fplActionsContainer.Name = "fplActionsContainer"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.lblActions, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.spcActions, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'lblActions
        '
        resources.ApplyResources(Me.lblActions, "lblActions")
        Me.lblActions.BackColor = System.Drawing.Color.Silver
        Me.lblActions.Name = "lblActions"
        '
        'spcActions
        '
        Me.spcActions.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.spcActions, "spcActions")
        Me.spcActions.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spcActions.Name = "spcActions"
        '
        'spcActions.Panel1
        '
        Me.spcActions.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.spcActions.Panel1.Controls.Add(Me.acContainer)
        '
        'spcActions.Panel2
        '
        Me.spcActions.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.spcActions.Panel2.Controls.Add(Me.Panel1)
        Me.spcActions.Panel2.Controls.Add(Me.lblWarning)
        '
        'acContainer
        '
        resources.ApplyResources(Me.acContainer, "acContainer")
        Me.acContainer.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.acContainer.Name = "acContainer"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.Controls.Add(Me.fplWarning)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'fplWarning
        '
        Me.fplWarning.BackColor = System.Drawing.SystemColors.Info
        Me.fplWarning.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fplWarning.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.fplWarning.BorderWidth = 1
        Me.fplWarning.Controls.Add(Me.ElementHost1)
        resources.ApplyResources(Me.fplWarning, "fplWarning")
        Me.fplWarning.Name = "fplWarning"
        '
        'ElementHost1
        '
        resources.ApplyResources(Me.ElementHost1, "ElementHost1")
        Me.ElementHost1.Name = "ElementHost1"
        Me.ElementHost1.Child = Nothing
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.lblWarning, "lblWarning")
        Me.lblWarning.Name = "lblWarning"
        '
        'tlpPanelExpanderRight
        '
        Me.tlpPanelExpanderRight.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tlpPanelExpanderRight, "tlpPanelExpanderRight")
        Me.tlpPanelExpanderRight.Controls.Add(Me.btnExpandRightPanel, 0, 0)
        Me.tlpPanelExpanderRight.Name = "tlpPanelExpanderRight"
        '
        'btnExpandRightPanel
        '
        resources.ApplyResources(Me.btnExpandRightPanel, "btnExpandRightPanel")
        Me.btnExpandRightPanel.FlatAppearance.BorderSize = 0
        Me.btnExpandRightPanel.Image = My.Resources.Resources.DoubleArrowLeft
        Me.btnExpandRightPanel.Name = "btnExpandRightPanel"
        Me.btnExpandRightPanel.UseVisualStyleBackColor = True
        '
        'cmsTreeContextMenu
        '
        Me.cmsTreeContextMenu.Name = "cmsTreeContextMenu"
        resources.ApplyResources(Me.cmsTreeContextMenu, "cmsTreeContextMenu")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.lblDataSourceLocation})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(0, 3, 3, 2)
        Me.lblStatus.Name = "lblStatus"
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        '
        'lblDataSourceLocation
        '
        resources.ApplyResources(Me.lblDataSourceLocation, "lblDataSourceLocation")
        Me.lblDataSourceLocation.Name = "lblDataSourceLocation"
        '
        'cmsDragAndDrop
        '
        Me.cmsDragAndDrop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiCopy, Me.tsiMove, Me.ToolStripSeparator1, Me.tsiCancel})
        Me.cmsDragAndDrop.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.cmsDragAndDrop, "cmsDragAndDrop")
        '
        'tsiCopy
        '
        Me.tsiCopy.Name = "tsiCopy"
        resources.ApplyResources(Me.tsiCopy, "tsiCopy")
        '
        'tsiMove
        '
        Me.tsiMove.Name = "tsiMove"
        resources.ApplyResources(Me.tsiMove, "tsiMove")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsiCancel
        '
        Me.tsiCancel.Name = "tsiCancel"
        resources.ApplyResources(Me.tsiCancel, "tsiCancel")
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.StatusStrip1, 0, 4)
        Me.tlpMain.Controls.Add(Me.MenuStrip, 0, 1)
        Me.tlpMain.Controls.Add(Me.ToolStrip, 0, 2)
        Me.tlpMain.Controls.Add(Me.spcMain, 0, 3)
        Me.tlpMain.Controls.Add(Me.tlpAdminMode, 0, 0)
        Me.tlpMain.Name = "tlpMain"
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem, Me.tsiTenant})
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.Name = "MenuStrip"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiBackup, Me.tsiOptions, Me.ToolStripSeparator2, Me.tsiExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        '
        'tsiBackup
        '
        Me.tsiBackup.Name = "tsiBackup"
        resources.ApplyResources(Me.tsiBackup, "tsiBackup")
        '
        'tsiOptions
        '
        Me.tsiOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiApplicationSpecificSettings, Me.tsiUserSpecificSettings})
        Me.tsiOptions.Name = "tsiOptions"
        resources.ApplyResources(Me.tsiOptions, "tsiOptions")
        '
        'tsiApplicationSpecificSettings
        '
        Me.tsiApplicationSpecificSettings.Name = "tsiApplicationSpecificSettings"
        resources.ApplyResources(Me.tsiApplicationSpecificSettings, "tsiApplicationSpecificSettings")
        '
        'tsiUserSpecificSettings
        '
        Me.tsiUserSpecificSettings.Name = "tsiUserSpecificSettings"
        resources.ApplyResources(Me.tsiUserSpecificSettings, "tsiUserSpecificSettings")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsiExit
        '
        Me.tsiExit.Name = "tsiExit"
        resources.ApplyResources(Me.tsiExit, "tsiExit")
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiCheckForUpdate, Me.tsiWebsite, Me.tsiDocumentation, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        '
        'tsiCheckForUpdate
        '
        Me.tsiCheckForUpdate.Name = "tsiCheckForUpdate"
        resources.ApplyResources(Me.tsiCheckForUpdate, "tsiCheckForUpdate")
        '
        'tsiWebsite
        '
        Me.tsiWebsite.Name = "tsiWebsite"
        resources.ApplyResources(Me.tsiWebsite, "tsiWebsite")
        '
        'tsiDocumentation
        '
        Me.tsiDocumentation.Name = "tsiDocumentation"
        resources.ApplyResources(Me.tsiDocumentation, "tsiDocumentation")
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'tsiTenant
        '
        Me.tsiTenant.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsiTenant.Margin = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.tsiTenant.Name = "tsiTenant"
        resources.ApplyResources(Me.tsiTenant, "tsiTenant")
        '
        'ToolStrip
        '
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackToolStripButton, Me.ForwardToolStripButton})
        resources.ApplyResources(Me.ToolStrip, "ToolStrip")
        Me.ToolStrip.Name = "ToolStrip"
        '
        'BackToolStripButton
        '
        Me.BackToolStripButton.Image = My.Resources.Resources.ArrowLeft
        resources.ApplyResources(Me.BackToolStripButton, "BackToolStripButton")
        Me.BackToolStripButton.Name = "BackToolStripButton"
        '
        'ForwardToolStripButton
        '
        Me.ForwardToolStripButton.Image = My.Resources.Resources.ArrowRight
        resources.ApplyResources(Me.ForwardToolStripButton, "ForwardToolStripButton")
        Me.ForwardToolStripButton.Name = "ForwardToolStripButton"
        '
        'tlpAdminMode
        '
        resources.ApplyResources(Me.tlpAdminMode, "tlpAdminMode")
        Me.tlpAdminMode.BackColor = System.Drawing.Color.AntiqueWhite
        Me.tlpAdminMode.Controls.Add(Me.lblAdminMode, 0, 0)
        Me.tlpAdminMode.Controls.Add(Me.lnkExitAdminMode, 0, 1)
        Me.tlpAdminMode.Name = "tlpAdminMode"
        '
        'lblAdminMode
        '
        resources.ApplyResources(Me.lblAdminMode, "lblAdminMode")
        Me.lblAdminMode.Name = "lblAdminMode"
        '
        'lnkExitAdminMode
        '
        Me.lnkExitAdminMode.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkExitAdminMode, "lnkExitAdminMode")
        Me.lnkExitAdminMode.AutoEllipsis = True
        Me.lnkExitAdminMode.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkExitAdminMode.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lnkExitAdminMode.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkExitAdminMode.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkExitAdminMode.Name = "lnkExitAdminMode"
        Me.lnkExitAdminMode.TabStop = True
        Me.lnkExitAdminMode.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'tmrRefreshTrigger
        '
        Me.tmrRefreshTrigger.Interval = 500
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "frmMain"
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel2.ResumeLayout(False)
        CType(Me.spcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcMain.ResumeLayout(False)
        Me.spcLeftContainer.Panel1.ResumeLayout(False)
        Me.spcLeftContainer.Panel2.ResumeLayout(False)
        CType(Me.spcLeftContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcLeftContainer.ResumeLayout(False)
        Me.fplNavigationContainer.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.tlpPanelExpanderLeft.ResumeLayout(False)
        Me.tlpPanelExpanderLeft.PerformLayout()
        Me.fplContentContainer.ResumeLayout(False)
        Me.fplContentContainer.PerformLayout()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        CType(Me.pbxContentImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fplActionsContainer.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.spcActions.Panel1.ResumeLayout(False)
        Me.spcActions.Panel2.ResumeLayout(False)
        CType(Me.spcActions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcActions.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.fplWarning.ResumeLayout(False)
        Me.tlpPanelExpanderRight.ResumeLayout(False)
        Me.tlpPanelExpanderRight.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.cmsDragAndDrop.ResumeLayout(False)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.tlpAdminMode.ResumeLayout(False)
        Me.tlpAdminMode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MenuStrip As EnhancedMenuStrip
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents spcMain As SplitContainer
    Friend WithEvents spcLeftContainer As SplitContainer
    Friend WithEvents ToolStrip As EnhancedToolStrip
End Class
