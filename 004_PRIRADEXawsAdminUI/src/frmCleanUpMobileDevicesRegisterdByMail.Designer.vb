Imports PRIRADEX.aws.Admin.UI.WPF
Imports PRIRADEX.aws.Admin.Core
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCleanUpMobileDevicesRegisterdByMail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCleanUpMobileDevicesRegisterdByMail))
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.wzcWizard = New PRIRADEX.aws.Admin.UI.EnhancedTabControl()
        Me.tabDomainSelection = New System.Windows.Forms.TabPage()
        Me.tlpDomainSelection = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDomainSelectionDescription = New System.Windows.Forms.Label()
        Me.frpDomains = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.dgvDomains = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmDomainID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDomainSelected = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmDomainName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDomainRegion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDomainDeviceRegistrationsCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tabDirectroyServicesSelection = New System.Windows.Forms.TabPage()
        Me.tlpDirectoryServicesSelection = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDirectoryServiceSettingsDescription = New System.Windows.Forms.Label()
        Me.frpDirectoryServicesSelection = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lpLoadingDirectoryServices = New PRIRADEX.aws.Admin.UI.LoadingPanel()
        Me.tlpDirectoryServiceSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.tspDirectoryServiceSettings = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiEditDirectoryServiceSettings = New System.Windows.Forms.ToolStripButton()
        Me.dgvDirectoryServicesSelection = New PRIRADEX.aws.Admin.UI.StringKeyDataGridView()
        Me.clmDirectoryServiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryServiceSelected = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmDirectoryServiceServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryServiceEntryPoint = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryServiceAttribute = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tabRegistrations = New System.Windows.Forms.TabPage()
        Me.tlpRegistrations = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRegistrationSelectionDescription = New System.Windows.Forms.Label()
        Me.tlpRegistrationSelectionActions = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkSelectUsersNotFound = New System.Windows.Forms.LinkLabel()
        Me.lnkDeselectAll = New System.Windows.Forms.LinkLabel()
        Me.lnkSelectNotFoundAndDisabled = New System.Windows.Forms.LinkLabel()
        Me.frpRegistrations = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpRegistrationsList = New System.Windows.Forms.TableLayoutPanel()
        Me.flpError = New System.Windows.Forms.FlowLayoutPanel()
        Me.pbxError = New System.Windows.Forms.PictureBox()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lnkShowError = New System.Windows.Forms.LinkLabel()
        Me.tlpListFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDurationWarning = New System.Windows.Forms.Label()
        Me.pbxWarning = New System.Windows.Forms.PictureBox()
        Me.lblValidating = New System.Windows.Forms.Label()
        Me.lblLoadingMore = New System.Windows.Forms.Label()
        Me.pgbQuery = New System.Windows.Forms.ProgressBar()
        Me.ehRegistrations = New System.Windows.Forms.Integration.ElementHost()
        Me.lblNoDevices = New System.Windows.Forms.Label()
        Me.pnlRegistrations = New System.Windows.Forms.Panel()
        Me.tlpMain.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.wzcWizard.SuspendLayout()
        Me.tabDomainSelection.SuspendLayout()
        Me.tlpDomainSelection.SuspendLayout()
        Me.frpDomains.SuspendLayout()
        CType(Me.dgvDomains, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDirectroyServicesSelection.SuspendLayout()
        Me.tlpDirectoryServicesSelection.SuspendLayout()
        Me.frpDirectoryServicesSelection.SuspendLayout()
        Me.tlpDirectoryServiceSettings.SuspendLayout()
        Me.tspDirectoryServiceSettings.SuspendLayout()
        CType(Me.dgvDirectoryServicesSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRegistrations.SuspendLayout()
        Me.tlpRegistrations.SuspendLayout()
        Me.tlpRegistrationSelectionActions.SuspendLayout()
        Me.frpRegistrations.SuspendLayout()
        Me.tlpRegistrationsList.SuspendLayout()
        Me.flpError.SuspendLayout()
        CType(Me.pbxError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpListFooter.SuspendLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRegistrations.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpMain.Controls.Add(Me.wzcWizard, 0, 1)
        Me.tlpMain.Name = "tlpMain"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Controls.Add(Me.btnNext, 2, 0)
        Me.tlpFormActions.Controls.Add(Me.btnBack, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnRemove, 3, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 4, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.CleanUpMobileDevicesRegisteredByMailDomainSelection
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Name = "btnBack"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'wzcWizard
        '
        Me.wzcWizard.Controls.Add(Me.tabDomainSelection)
        Me.wzcWizard.Controls.Add(Me.tabDirectroyServicesSelection)
        Me.wzcWizard.Controls.Add(Me.tabRegistrations)
        resources.ApplyResources(Me.wzcWizard, "wzcWizard")
        Me.wzcWizard.Name = "wzcWizard"
        Me.wzcWizard.SelectedIndex = 0
        Me.wzcWizard.TabHeadersVisible = False
        Me.wzcWizard.TabStop = False
        '
        'tabDomainSelection
        '
        Me.tabDomainSelection.Controls.Add(Me.tlpDomainSelection)
        resources.ApplyResources(Me.tabDomainSelection, "tabDomainSelection")
        Me.tabDomainSelection.Name = "tabDomainSelection"
        '
        'tlpDomainSelection
        '
        resources.ApplyResources(Me.tlpDomainSelection, "tlpDomainSelection")
        Me.tlpDomainSelection.Controls.Add(Me.lblDomainSelectionDescription, 0, 0)
        Me.tlpDomainSelection.Controls.Add(Me.frpDomains, 0, 1)
        Me.tlpDomainSelection.Name = "tlpDomainSelection"
        '
        'lblDomainSelectionDescription
        '
        resources.ApplyResources(Me.lblDomainSelectionDescription, "lblDomainSelectionDescription")
        Me.lblDomainSelectionDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblDomainSelectionDescription.Name = "lblDomainSelectionDescription"
        '
        'frpDomains
        '
        Me.frpDomains.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.frpDomains.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpDomains.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpDomains.BorderWidth = 0
        Me.frpDomains.Controls.Add(Me.dgvDomains)
        resources.ApplyResources(Me.frpDomains, "frpDomains")
        Me.frpDomains.Name = "frpDomains"
        '
        'dgvDomains
        '
        Me.dgvDomains.AllowUserToAddRows = False
        Me.dgvDomains.AllowUserToDeleteRows = False
        Me.dgvDomains.AllowUserToOrderColumns = True
        Me.dgvDomains.AllowUserToResizeRows = False
        Me.dgvDomains.BackgroundColor = System.Drawing.Color.White
        Me.dgvDomains.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDomains.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDomains.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvDomains.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDomains.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDomainID, Me.clmDomainSelected, Me.clmDomainName, Me.clmDomainRegion, Me.clmDomainDeviceRegistrationsCount})
        resources.ApplyResources(Me.dgvDomains, "dgvDomains")
        Me.dgvDomains.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDomains.GroupByColumn = Nothing
        Me.dgvDomains.Name = "dgvDomains"
        Me.dgvDomains.RowHeadersVisible = False
        Me.dgvDomains.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDomains.StandardTab = True
        '
        'clmDomainID
        '
        resources.ApplyResources(Me.clmDomainID, "clmDomainID")
        Me.clmDomainID.Name = "clmDomainID"
        '
        'clmDomainSelected
        '
        Me.clmDomainSelected.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDomainSelected, "clmDomainSelected")
        Me.clmDomainSelected.Name = "clmDomainSelected"
        Me.clmDomainSelected.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmDomainName
        '
        Me.clmDomainName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.clmDomainName, "clmDomainName")
        Me.clmDomainName.Name = "clmDomainName"
        Me.clmDomainName.ReadOnly = True
        '
        'clmDomainRegion
        '
        Me.clmDomainRegion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDomainRegion, "clmDomainRegion")
        Me.clmDomainRegion.Name = "clmDomainRegion"
        Me.clmDomainRegion.ReadOnly = True
        '
        'clmDomainDeviceRegistrationsCount
        '
        Me.clmDomainDeviceRegistrationsCount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDomainDeviceRegistrationsCount, "clmDomainDeviceRegistrationsCount")
        Me.clmDomainDeviceRegistrationsCount.Name = "clmDomainDeviceRegistrationsCount"
        Me.clmDomainDeviceRegistrationsCount.ReadOnly = True
        '
        'tabDirectroyServicesSelection
        '
        Me.tabDirectroyServicesSelection.BackColor = System.Drawing.SystemColors.Control
        Me.tabDirectroyServicesSelection.Controls.Add(Me.tlpDirectoryServicesSelection)
        resources.ApplyResources(Me.tabDirectroyServicesSelection, "tabDirectroyServicesSelection")
        Me.tabDirectroyServicesSelection.Name = "tabDirectroyServicesSelection"
        '
        'tlpDirectoryServicesSelection
        '
        resources.ApplyResources(Me.tlpDirectoryServicesSelection, "tlpDirectoryServicesSelection")
        Me.tlpDirectoryServicesSelection.Controls.Add(Me.lblDirectoryServiceSettingsDescription, 0, 0)
        Me.tlpDirectoryServicesSelection.Controls.Add(Me.frpDirectoryServicesSelection, 0, 1)
        Me.tlpDirectoryServicesSelection.Name = "tlpDirectoryServicesSelection"
        '
        'lblDirectoryServiceSettingsDescription
        '
        resources.ApplyResources(Me.lblDirectoryServiceSettingsDescription, "lblDirectoryServiceSettingsDescription")
        Me.lblDirectoryServiceSettingsDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblDirectoryServiceSettingsDescription.Name = "lblDirectoryServiceSettingsDescription"
        '
        'frpDirectoryServicesSelection
        '
        Me.frpDirectoryServicesSelection.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.frpDirectoryServicesSelection.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpDirectoryServicesSelection.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpDirectoryServicesSelection.BorderWidth = 0
        Me.frpDirectoryServicesSelection.Controls.Add(Me.lpLoadingDirectoryServices)
        Me.frpDirectoryServicesSelection.Controls.Add(Me.tlpDirectoryServiceSettings)
        resources.ApplyResources(Me.frpDirectoryServicesSelection, "frpDirectoryServicesSelection")
        Me.frpDirectoryServicesSelection.Name = "frpDirectoryServicesSelection"
        '
        'lpLoadingDirectoryServices
        '
        resources.ApplyResources(Me.lpLoadingDirectoryServices, "lpLoadingDirectoryServices")
        Me.lpLoadingDirectoryServices.BackColor = System.Drawing.SystemColors.Window
        Me.lpLoadingDirectoryServices.BorderColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.lpLoadingDirectoryServices.BorderWidth = 1
        Me.lpLoadingDirectoryServices.Name = "lpLoadingDirectoryServices"
        '
        'tlpDirectoryServiceSettings
        '
        resources.ApplyResources(Me.tlpDirectoryServiceSettings, "tlpDirectoryServiceSettings")
        Me.tlpDirectoryServiceSettings.Controls.Add(Me.tspDirectoryServiceSettings, 0, 0)
        Me.tlpDirectoryServiceSettings.Controls.Add(Me.dgvDirectoryServicesSelection, 0, 1)
        Me.tlpDirectoryServiceSettings.Name = "tlpDirectoryServiceSettings"
        '
        'tspDirectoryServiceSettings
        '
        resources.ApplyResources(Me.tspDirectoryServiceSettings, "tspDirectoryServiceSettings")
        Me.tspDirectoryServiceSettings.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspDirectoryServiceSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiEditDirectoryServiceSettings})
        Me.tspDirectoryServiceSettings.Name = "tspDirectoryServiceSettings"
        Me.tspDirectoryServiceSettings.TabStop = True
        '
        'tmiEditDirectoryServiceSettings
        '
        Me.tmiEditDirectoryServiceSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiEditDirectoryServiceSettings, "tmiEditDirectoryServiceSettings")
        Me.tmiEditDirectoryServiceSettings.Name = "tmiEditDirectoryServiceSettings"
        '
        'dgvDirectoryServicesSelection
        '
        Me.dgvDirectoryServicesSelection.AllowUserToAddRows = False
        Me.dgvDirectoryServicesSelection.AllowUserToDeleteRows = False
        Me.dgvDirectoryServicesSelection.AllowUserToOrderColumns = True
        Me.dgvDirectoryServicesSelection.AllowUserToResizeRows = False
        Me.dgvDirectoryServicesSelection.BackgroundColor = System.Drawing.Color.White
        Me.dgvDirectoryServicesSelection.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDirectoryServicesSelection.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDirectoryServicesSelection.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvDirectoryServicesSelection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDirectoryServicesSelection.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDirectoryServiceID, Me.clmDirectoryServiceSelected, Me.clmDirectoryServiceServer, Me.clmDirectoryServiceEntryPoint, Me.clmDirectoryServiceAttribute})
        resources.ApplyResources(Me.dgvDirectoryServicesSelection, "dgvDirectoryServicesSelection")
        Me.dgvDirectoryServicesSelection.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDirectoryServicesSelection.GroupByColumn = Nothing
        Me.dgvDirectoryServicesSelection.Name = "dgvDirectoryServicesSelection"
        Me.dgvDirectoryServicesSelection.RowHeadersVisible = False
        Me.dgvDirectoryServicesSelection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDirectoryServicesSelection.StandardTab = True
        '
        'clmDirectoryServiceID
        '
        resources.ApplyResources(Me.clmDirectoryServiceID, "clmDirectoryServiceID")
        Me.clmDirectoryServiceID.Name = "clmDirectoryServiceID"
        '
        'clmDirectoryServiceSelected
        '
        Me.clmDirectoryServiceSelected.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDirectoryServiceSelected, "clmDirectoryServiceSelected")
        Me.clmDirectoryServiceSelected.Name = "clmDirectoryServiceSelected"
        Me.clmDirectoryServiceSelected.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmDirectoryServiceServer
        '
        Me.clmDirectoryServiceServer.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.clmDirectoryServiceServer, "clmDirectoryServiceServer")
        Me.clmDirectoryServiceServer.Name = "clmDirectoryServiceServer"
        Me.clmDirectoryServiceServer.ReadOnly = True
        '
        'clmDirectoryServiceEntryPoint
        '
        Me.clmDirectoryServiceEntryPoint.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDirectoryServiceEntryPoint, "clmDirectoryServiceEntryPoint")
        Me.clmDirectoryServiceEntryPoint.Name = "clmDirectoryServiceEntryPoint"
        Me.clmDirectoryServiceEntryPoint.ReadOnly = True
        '
        'clmDirectoryServiceAttribute
        '
        Me.clmDirectoryServiceAttribute.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDirectoryServiceAttribute, "clmDirectoryServiceAttribute")
        Me.clmDirectoryServiceAttribute.Name = "clmDirectoryServiceAttribute"
        Me.clmDirectoryServiceAttribute.ReadOnly = True
        '
        'tabRegistrations
        '
        Me.tabRegistrations.BackColor = System.Drawing.SystemColors.Control
        Me.tabRegistrations.Controls.Add(Me.tlpRegistrations)
        resources.ApplyResources(Me.tabRegistrations, "tabRegistrations")
        Me.tabRegistrations.Name = "tabRegistrations"
        '
        'tlpRegistrations
        '
        resources.ApplyResources(Me.tlpRegistrations, "tlpRegistrations")
        Me.tlpRegistrations.Controls.Add(Me.lblRegistrationSelectionDescription, 0, 0)
        Me.tlpRegistrations.Controls.Add(Me.tlpRegistrationSelectionActions, 0, 2)
        Me.tlpRegistrations.Controls.Add(Me.frpRegistrations, 0, 1)
        Me.tlpRegistrations.Name = "tlpRegistrations"
        '
        'lblRegistrationSelectionDescription
        '
        resources.ApplyResources(Me.lblRegistrationSelectionDescription, "lblRegistrationSelectionDescription")
        Me.lblRegistrationSelectionDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblRegistrationSelectionDescription.Name = "lblRegistrationSelectionDescription"
        '
        'tlpRegistrationSelectionActions
        '
        resources.ApplyResources(Me.tlpRegistrationSelectionActions, "tlpRegistrationSelectionActions")
        Me.tlpRegistrationSelectionActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpRegistrationSelectionActions.Controls.Add(Me.lnkSelectUsersNotFound, 2, 0)
        Me.tlpRegistrationSelectionActions.Controls.Add(Me.lnkDeselectAll, 3, 0)
        Me.tlpRegistrationSelectionActions.Controls.Add(Me.lnkSelectNotFoundAndDisabled, 1, 0)
        Me.tlpRegistrationSelectionActions.Name = "tlpRegistrationSelectionActions"
        '
        'lnkSelectUsersNotFound
        '
        Me.lnkSelectUsersNotFound.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkSelectUsersNotFound, "lnkSelectUsersNotFound")
        Me.lnkSelectUsersNotFound.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkSelectUsersNotFound.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkSelectUsersNotFound.Name = "lnkSelectUsersNotFound"
        Me.lnkSelectUsersNotFound.TabStop = True
        Me.lnkSelectUsersNotFound.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lnkDeselectAll
        '
        Me.lnkDeselectAll.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkDeselectAll, "lnkDeselectAll")
        Me.lnkDeselectAll.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDeselectAll.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkDeselectAll.Name = "lnkDeselectAll"
        Me.lnkDeselectAll.TabStop = True
        Me.lnkDeselectAll.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lnkSelectNotFoundAndDisabled
        '
        Me.lnkSelectNotFoundAndDisabled.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkSelectNotFoundAndDisabled, "lnkSelectNotFoundAndDisabled")
        Me.lnkSelectNotFoundAndDisabled.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkSelectNotFoundAndDisabled.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkSelectNotFoundAndDisabled.Name = "lnkSelectNotFoundAndDisabled"
        Me.lnkSelectNotFoundAndDisabled.TabStop = True
        Me.lnkSelectNotFoundAndDisabled.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'frpRegistrations
        '
        Me.frpRegistrations.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.frpRegistrations.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpRegistrations.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpRegistrations.BorderWidth = 0
        Me.frpRegistrations.Controls.Add(Me.tlpRegistrationsList)
        resources.ApplyResources(Me.frpRegistrations, "frpRegistrations")
        Me.frpRegistrations.Name = "frpRegistrations"
        '
        'tlpRegistrationsList
        '
        resources.ApplyResources(Me.tlpRegistrationsList, "tlpRegistrationsList")
        Me.tlpRegistrationsList.Controls.Add(Me.flpError, 0, 2)
        Me.tlpRegistrationsList.Controls.Add(Me.tlpListFooter, 0, 1)
        Me.tlpRegistrationsList.Controls.Add(Me.pnlRegistrations, 0, 0)
        Me.tlpRegistrationsList.Name = "tlpRegistrationsList"
        '
        'flpError
        '
        resources.ApplyResources(Me.flpError, "flpError")
        Me.flpError.BackColor = System.Drawing.Color.Pink
        Me.flpError.Controls.Add(Me.pbxError)
        Me.flpError.Controls.Add(Me.lblError)
        Me.flpError.Controls.Add(Me.lnkShowError)
        Me.flpError.Name = "flpError"
        '
        'pbxError
        '
        resources.ApplyResources(Me.pbxError, "pbxError")
        Me.pbxError.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Warning
        Me.pbxError.Name = "pbxError"
        Me.pbxError.TabStop = False
        '
        'lblError
        '
        resources.ApplyResources(Me.lblError, "lblError")
        Me.lblError.Name = "lblError"
        '
        'lnkShowError
        '
        Me.lnkShowError.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkShowError, "lnkShowError")
        Me.lnkShowError.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkShowError.Name = "lnkShowError"
        Me.lnkShowError.TabStop = True
        Me.lnkShowError.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'tlpListFooter
        '
        resources.ApplyResources(Me.tlpListFooter, "tlpListFooter")
        Me.tlpListFooter.BackColor = System.Drawing.SystemColors.Control
        Me.tlpListFooter.Controls.Add(Me.lblDurationWarning, 0, 0)
        Me.tlpListFooter.Controls.Add(Me.pbxWarning, 0, 0)
        Me.tlpListFooter.Controls.Add(Me.lblValidating, 4, 0)
        Me.tlpListFooter.Controls.Add(Me.lblLoadingMore, 3, 0)
        Me.tlpListFooter.Controls.Add(Me.pgbQuery, 6, 0)
        Me.tlpListFooter.Name = "tlpListFooter"
        '
        'lblDurationWarning
        '
        resources.ApplyResources(Me.lblDurationWarning, "lblDurationWarning")
        Me.lblDurationWarning.Name = "lblDurationWarning"
        Me.lblDurationWarning.TabStop = True
        '
        'pbxWarning
        '
        resources.ApplyResources(Me.pbxWarning, "pbxWarning")
        Me.pbxWarning.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Warning
        Me.pbxWarning.Name = "pbxWarning"
        Me.pbxWarning.TabStop = False
        '
        'lblValidating
        '
        resources.ApplyResources(Me.lblValidating, "lblValidating")
        Me.lblValidating.Name = "lblValidating"
        Me.lblValidating.TabStop = True
        '
        'lblLoadingMore
        '
        resources.ApplyResources(Me.lblLoadingMore, "lblLoadingMore")
        Me.lblLoadingMore.Name = "lblLoadingMore"
        Me.lblLoadingMore.TabStop = True
        '
        'pgbQuery
        '
        resources.ApplyResources(Me.pgbQuery, "pgbQuery")
        Me.pgbQuery.Name = "pgbQuery"
        Me.pgbQuery.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'ehRegistrations
        '
        resources.ApplyResources(Me.ehRegistrations, "ehRegistrations")
        Me.ehRegistrations.Name = "ehRegistrations"
        Me.ehRegistrations.Child = Nothing
        '
        'lblNoDevices
        '
        resources.ApplyResources(Me.lblNoDevices, "lblNoDevices")
        Me.lblNoDevices.BackColor = System.Drawing.Color.White
        Me.lblNoDevices.Name = "lblNoDevices"
        '
        'pnlRegistrations
        '
        Me.pnlRegistrations.Controls.Add(Me.lblNoDevices)
        Me.pnlRegistrations.Controls.Add(Me.ehRegistrations)
        resources.ApplyResources(Me.pnlRegistrations, "pnlRegistrations")
        Me.pnlRegistrations.Name = "pnlRegistrations"
        '
        'frmCleanUpMobileDevicesRegisterdByMail
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.MinimizeBox = False
        Me.Name = "frmCleanUpMobileDevicesRegisterdByMail"
        Me.ShowInTaskbar = False
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.wzcWizard.ResumeLayout(False)
        Me.tabDomainSelection.ResumeLayout(False)
        Me.tlpDomainSelection.ResumeLayout(False)
        Me.tlpDomainSelection.PerformLayout()
        Me.frpDomains.ResumeLayout(False)
        CType(Me.dgvDomains, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDirectroyServicesSelection.ResumeLayout(False)
        Me.tlpDirectoryServicesSelection.ResumeLayout(False)
        Me.tlpDirectoryServicesSelection.PerformLayout()
        Me.frpDirectoryServicesSelection.ResumeLayout(False)
        Me.frpDirectoryServicesSelection.PerformLayout()
        Me.tlpDirectoryServiceSettings.ResumeLayout(False)
        Me.tlpDirectoryServiceSettings.PerformLayout()
        Me.tspDirectoryServiceSettings.ResumeLayout(False)
        Me.tspDirectoryServiceSettings.PerformLayout()
        CType(Me.dgvDirectoryServicesSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRegistrations.ResumeLayout(False)
        Me.tlpRegistrations.ResumeLayout(False)
        Me.tlpRegistrations.PerformLayout()
        Me.tlpRegistrationSelectionActions.ResumeLayout(False)
        Me.tlpRegistrationSelectionActions.PerformLayout()
        Me.frpRegistrations.ResumeLayout(False)
        Me.tlpRegistrationsList.ResumeLayout(False)
        Me.tlpRegistrationsList.PerformLayout()
        Me.flpError.ResumeLayout(False)
        Me.flpError.PerformLayout()
        CType(Me.pbxError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpListFooter.ResumeLayout(False)
        Me.tlpListFooter.PerformLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRegistrations.ResumeLayout(False)
        Me.pnlRegistrations.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpMain As Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFormActions As Windows.Forms.TableLayoutPanel
    Friend WithEvents btnRemove As Windows.Forms.Button
    Friend WithEvents wzcWizard As EnhancedTabControl
    Friend WithEvents tabDomainSelection As Windows.Forms.TabPage
    Friend WithEvents tabDirectroyServicesSelection As Windows.Forms.TabPage
    Friend WithEvents btnBack As Windows.Forms.Button
    Friend WithEvents tlpDomainSelection As Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvDomains As UI.GuidKeyDataGridView
    Friend WithEvents btnNext As Windows.Forms.Button
    Friend WithEvents frpDomains As Utils.UI.Forms.FramePanel
    Friend WithEvents tlpDirectoryServicesSelection As Windows.Forms.TableLayoutPanel
    Friend WithEvents frpDirectoryServicesSelection As Utils.UI.Forms.FramePanel
    Friend WithEvents dgvDirectoryServicesSelection As UI.StringKeyDataGridView
    Friend WithEvents clmDomainID As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDomainSelected As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents clmDomainName As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDomainRegion As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDomainDeviceRegistrationsCount As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryServiceID As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryServiceSelected As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents clmDirectoryServiceServer As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryServiceEntryPoint As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryServiceAttribute As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tabRegistrations As Windows.Forms.TabPage
    Friend WithEvents tlpRegistrations As Windows.Forms.TableLayoutPanel
    Friend WithEvents frpRegistrations As Utils.UI.Forms.FramePanel
    Friend WithEvents tlpRegistrationsList As Windows.Forms.TableLayoutPanel
    Private WithEvents tlpListFooter As Windows.Forms.TableLayoutPanel
    Private WithEvents lblLoadingMore As Windows.Forms.Label
    Private WithEvents flpError As Windows.Forms.FlowLayoutPanel
    Private WithEvents pbxError As Windows.Forms.PictureBox
    Private WithEvents lblError As Windows.Forms.Label
    Private WithEvents lnkShowError As Windows.Forms.LinkLabel
    Friend WithEvents pgbQuery As Windows.Forms.ProgressBar
    Friend WithEvents tlpDirectoryServiceSettings As Windows.Forms.TableLayoutPanel
    Friend WithEvents tspDirectoryServiceSettings As EnhancedToolStrip
    Friend WithEvents tmiEditDirectoryServiceSettings As Windows.Forms.ToolStripButton
    Friend WithEvents btnCancel As Windows.Forms.Button
    Friend WithEvents tlpRegistrationSelectionActions As Windows.Forms.TableLayoutPanel
    Friend WithEvents lnkSelectUsersNotFound As Windows.Forms.LinkLabel
    Friend WithEvents lnkDeselectAll As Windows.Forms.LinkLabel
    Friend WithEvents lnkSelectNotFoundAndDisabled As Windows.Forms.LinkLabel
    Private WithEvents lblValidating As Windows.Forms.Label
    Friend WithEvents lblDomainSelectionDescription As Windows.Forms.Label
    Friend WithEvents lblDirectoryServiceSettingsDescription As Windows.Forms.Label
    Friend WithEvents lblRegistrationSelectionDescription As Windows.Forms.Label
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents lpLoadingDirectoryServices As LoadingPanel
    Friend WithEvents ehRegistrations As System.Windows.Forms.Integration.ElementHost
    Private WithEvents lblDurationWarning As Label
    Private WithEvents pbxWarning As PictureBox
    Friend WithEvents pnlRegistrations As Panel
    Friend WithEvents lblNoDevices As System.Windows.Forms.Label
End Class
