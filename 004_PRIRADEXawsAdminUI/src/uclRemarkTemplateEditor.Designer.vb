<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uclRemarkTemplateEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uclRemarkTemplateEditor))
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.txtNotice = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtKey = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tlpRemarkTemplateEditor = New System.Windows.Forms.TableLayoutPanel()
        Me.tbcRemark = New PRIRADEX.aws.Admin.UI.EnhancedTabControl()
        Me.tabAddRemark = New System.Windows.Forms.TabPage()
        Me.frpAddDesktopRemark = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpAddDesktopRemark = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkCopyMobileRemark = New System.Windows.Forms.LinkLabel()
        Me.lblNoDesktopRemarkAdded = New System.Windows.Forms.Label()
        Me.lnkAddRemark = New System.Windows.Forms.LinkLabel()
        Me.tabEditRemark = New System.Windows.Forms.TabPage()
        Me.frpEditDesktopRemark = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpDesktopRemarkDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRemarkRestrictionsRegistry = New System.Windows.Forms.Label()
        Me.lblRemarkRestrictionsRegistryCaption = New System.Windows.Forms.Label()
        Me.lblEmailRecipients = New System.Windows.Forms.Label()
        Me.lblRemarkRestrictionsDirectoryServiceAttributesCaption = New System.Windows.Forms.Label()
        Me.lblRemarkApplications = New System.Windows.Forms.Label()
        Me.lblRemarkWarnings = New System.Windows.Forms.Label()
        Me.lblRemarkTypeCaption = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblRemarkWarningsCaption = New System.Windows.Forms.Label()
        Me.lblRemarkReasonCaption = New System.Windows.Forms.Label()
        Me.lblRemarkDurationCaption = New System.Windows.Forms.Label()
        Me.lblRemarkType = New System.Windows.Forms.Label()
        Me.lblRemarkRestrictionsDirectoryServiceObjects = New System.Windows.Forms.Label()
        Me.lblRemarkRestrictionsDirectoryServiceObjectsCaption = New System.Windows.Forms.Label()
        Me.lblRemarkReason = New System.Windows.Forms.Label()
        Me.lblRemarkDuration = New System.Windows.Forms.Label()
        Me.lblRemarkPresentationTypeCaption = New System.Windows.Forms.Label()
        Me.lblRemarkPresentationType = New System.Windows.Forms.Label()
        Me.lblRemarkApplicationsCaption = New System.Windows.Forms.Label()
        Me.lblRemarkRestrictionsNetworkCaption = New System.Windows.Forms.Label()
        Me.lblRemarkRestrictionsNetwork = New System.Windows.Forms.Label()
        Me.lblRemarkRestrictionsDirectoryServiceAttributes = New System.Windows.Forms.Label()
        Me.lblRemarkStatusUpdatesCaption = New System.Windows.Forms.Label()
        Me.lblRemarkStatusUpdates = New System.Windows.Forms.Label()
        Me.lblRemarkResolveMessageCaption = New System.Windows.Forms.Label()
        Me.lblRemarkResolveMessage = New System.Windows.Forms.Label()
        Me.lblEmailRecipientsCaption = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.flpEditDesktopRemarkActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.lnkRemoveDesktopRemark = New System.Windows.Forms.LinkLabel()
        Me.lnkEditRemark = New System.Windows.Forms.LinkLabel()
        Me.lblMobileRemark = New System.Windows.Forms.Label()
        Me.tbcMobileRemark = New PRIRADEX.aws.Admin.UI.EnhancedTabControl()
        Me.tabAddMobileRemark = New System.Windows.Forms.TabPage()
        Me.frpAddMobileRemark = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpAddMobileRemark = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkCopyDesktopRemark = New System.Windows.Forms.LinkLabel()
        Me.lblNoMobileRemarkAdded = New System.Windows.Forms.Label()
        Me.lnkAddMobileRemark = New System.Windows.Forms.LinkLabel()
        Me.tabEditMobileRemark = New System.Windows.Forms.TabPage()
        Me.frpEditMobileRemark = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpMobileRemarkDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.flpEditMobileRemarkActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.lnkRemoveMobileRemark = New System.Windows.Forms.LinkLabel()
        Me.lnkEditMobileRemark = New System.Windows.Forms.LinkLabel()
        Me.lblMobileRemarkDetailsCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkRestrictionsRegistrationOptions = New System.Windows.Forms.Label()
        Me.lblMobileRemarkTypeCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkRestrictionsCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkReasonCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkDurationCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkType = New System.Windows.Forms.Label()
        Me.lblMobileRemarkReason = New System.Windows.Forms.Label()
        Me.lblMobileRemarkDuration = New System.Windows.Forms.Label()
        Me.lblMobileRemarkRestrictionsRegistrationOptionsCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkRestrictionsCategoriesCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkRestrictionsCategories = New System.Windows.Forms.Label()
        Me.lblMobileRemarkStatusUpdatesCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkStatusUpdates = New System.Windows.Forms.Label()
        Me.lblMobileRemarkResolveMessageCaption = New System.Windows.Forms.Label()
        Me.lblMobileRemarkResolveMessage = New System.Windows.Forms.Label()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpRemarkTemplateEditor.SuspendLayout()
        Me.tbcRemark.SuspendLayout()
        Me.tabAddRemark.SuspendLayout()
        Me.frpAddDesktopRemark.SuspendLayout()
        Me.tlpAddDesktopRemark.SuspendLayout()
        Me.tabEditRemark.SuspendLayout()
        Me.frpEditDesktopRemark.SuspendLayout()
        Me.tlpDesktopRemarkDetails.SuspendLayout()
        Me.flpEditDesktopRemarkActions.SuspendLayout()
        Me.tbcMobileRemark.SuspendLayout()
        Me.tabAddMobileRemark.SuspendLayout()
        Me.frpAddMobileRemark.SuspendLayout()
        Me.tlpAddMobileRemark.SuspendLayout()
        Me.tabEditMobileRemark.SuspendLayout()
        Me.frpEditMobileRemark.SuspendLayout()
        Me.tlpMobileRemarkDetails.SuspendLayout()
        Me.flpEditMobileRemarkActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.errProvider.SetError(Me.lblRemark, resources.GetString("lblRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemark, CType(resources.GetObject("lblRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemark, CType(resources.GetObject("lblRemark.IconPadding"), Integer))
        Me.lblRemark.Name = "lblRemark"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.errProvider.SetError(Me.lblName, resources.GetString("lblName.Error"))
        Me.errProvider.SetIconAlignment(Me.lblName, CType(resources.GetObject("lblName.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblName, CType(resources.GetObject("lblName.IconPadding"), Integer))
        Me.lblName.Name = "lblName"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.errProvider.SetError(Me.txtName, resources.GetString("txtName.Error"))
        Me.errProvider.SetIconAlignment(Me.txtName, CType(resources.GetObject("txtName.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtName, CType(resources.GetObject("txtName.IconPadding"), Integer))
        Me.txtName.Name = "txtName"
        '
        'lblNotice
        '
        resources.ApplyResources(Me.lblNotice, "lblNotice")
        Me.errProvider.SetError(Me.lblNotice, resources.GetString("lblNotice.Error"))
        Me.errProvider.SetIconAlignment(Me.lblNotice, CType(resources.GetObject("lblNotice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblNotice, CType(resources.GetObject("lblNotice.IconPadding"), Integer))
        Me.lblNotice.Name = "lblNotice"
        '
        'txtNotice
        '
        Me.txtNotice.AcceptsReturn = True
        resources.ApplyResources(Me.txtNotice, "txtNotice")
        Me.errProvider.SetError(Me.txtNotice, resources.GetString("txtNotice.Error"))
        Me.errProvider.SetIconAlignment(Me.txtNotice, CType(resources.GetObject("txtNotice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtNotice, CType(resources.GetObject("txtNotice.IconPadding"), Integer))
        Me.txtNotice.Name = "txtNotice"
        '
        'lblKey
        '
        resources.ApplyResources(Me.lblKey, "lblKey")
        Me.errProvider.SetError(Me.lblKey, resources.GetString("lblKey.Error"))
        Me.errProvider.SetIconAlignment(Me.lblKey, CType(resources.GetObject("lblKey.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblKey, CType(resources.GetObject("lblKey.IconPadding"), Integer))
        Me.lblKey.Name = "lblKey"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.tlpRemarkTemplateEditor.SetColumnSpan(Me.lblDescription, 2)
        Me.errProvider.SetError(Me.lblDescription, resources.GetString("lblDescription.Error"))
        Me.errProvider.SetIconAlignment(Me.lblDescription, CType(resources.GetObject("lblDescription.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblDescription, CType(resources.GetObject("lblDescription.IconPadding"), Integer))
        Me.lblDescription.Name = "lblDescription"
        '
        'txtKey
        '
        resources.ApplyResources(Me.txtKey, "txtKey")
        Me.errProvider.SetError(Me.txtKey, resources.GetString("txtKey.Error"))
        Me.errProvider.SetIconAlignment(Me.txtKey, CType(resources.GetObject("txtKey.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtKey, CType(resources.GetObject("txtKey.IconPadding"), Integer))
        Me.txtKey.Name = "txtKey"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'tlpRemarkTemplateEditor
        '
        resources.ApplyResources(Me.tlpRemarkTemplateEditor, "tlpRemarkTemplateEditor")
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.lblDescription, 0, 0)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.tbcRemark, 1, 2)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.lblKey, 0, 1)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.lblRemark, 1, 1)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.txtKey, 0, 2)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.txtNotice, 0, 6)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.lblNotice, 0, 5)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.txtName, 0, 4)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.lblName, 0, 3)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.lblMobileRemark, 2, 1)
        Me.tlpRemarkTemplateEditor.Controls.Add(Me.tbcMobileRemark, 3, 2)
        Me.errProvider.SetError(Me.tlpRemarkTemplateEditor, resources.GetString("tlpRemarkTemplateEditor.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpRemarkTemplateEditor, CType(resources.GetObject("tlpRemarkTemplateEditor.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpRemarkTemplateEditor, CType(resources.GetObject("tlpRemarkTemplateEditor.IconPadding"), Integer))
        Me.tlpRemarkTemplateEditor.Name = "tlpRemarkTemplateEditor"
        '
        'tbcRemark
        '
        resources.ApplyResources(Me.tbcRemark, "tbcRemark")
        Me.tbcRemark.Controls.Add(Me.tabAddRemark)
        Me.tbcRemark.Controls.Add(Me.tabEditRemark)
        Me.errProvider.SetError(Me.tbcRemark, resources.GetString("tbcRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.tbcRemark, CType(resources.GetObject("tbcRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tbcRemark, CType(resources.GetObject("tbcRemark.IconPadding"), Integer))
        Me.tbcRemark.Name = "tbcRemark"
        Me.tlpRemarkTemplateEditor.SetRowSpan(Me.tbcRemark, 5)
        Me.tbcRemark.SelectedIndex = 0
        Me.tbcRemark.TabHeadersVisible = False
        Me.tbcRemark.TabStop = False
        '
        'tabAddRemark
        '
        resources.ApplyResources(Me.tabAddRemark, "tabAddRemark")
        Me.tabAddRemark.BackColor = System.Drawing.SystemColors.Window
        Me.tabAddRemark.Controls.Add(Me.frpAddDesktopRemark)
        Me.errProvider.SetError(Me.tabAddRemark, resources.GetString("tabAddRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.tabAddRemark, CType(resources.GetObject("tabAddRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tabAddRemark, CType(resources.GetObject("tabAddRemark.IconPadding"), Integer))
        Me.tabAddRemark.Name = "tabAddRemark"
        '
        'frpAddDesktopRemark
        '
        resources.ApplyResources(Me.frpAddDesktopRemark, "frpAddDesktopRemark")
        Me.frpAddDesktopRemark.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpAddDesktopRemark.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpAddDesktopRemark.BorderWidth = 1
        Me.frpAddDesktopRemark.Controls.Add(Me.tlpAddDesktopRemark)
        Me.errProvider.SetError(Me.frpAddDesktopRemark, resources.GetString("frpAddDesktopRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.frpAddDesktopRemark, CType(resources.GetObject("frpAddDesktopRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.frpAddDesktopRemark, CType(resources.GetObject("frpAddDesktopRemark.IconPadding"), Integer))
        Me.frpAddDesktopRemark.Name = "frpAddDesktopRemark"
        '
        'tlpAddDesktopRemark
        '
        resources.ApplyResources(Me.tlpAddDesktopRemark, "tlpAddDesktopRemark")
        Me.tlpAddDesktopRemark.BackColor = System.Drawing.Color.Transparent
        Me.tlpAddDesktopRemark.Controls.Add(Me.lnkCopyMobileRemark, 0, 3)
        Me.tlpAddDesktopRemark.Controls.Add(Me.lblNoDesktopRemarkAdded, 0, 0)
        Me.tlpAddDesktopRemark.Controls.Add(Me.lnkAddRemark, 0, 1)
        Me.errProvider.SetError(Me.tlpAddDesktopRemark, resources.GetString("tlpAddDesktopRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpAddDesktopRemark, CType(resources.GetObject("tlpAddDesktopRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpAddDesktopRemark, CType(resources.GetObject("tlpAddDesktopRemark.IconPadding"), Integer))
        Me.tlpAddDesktopRemark.Name = "tlpAddDesktopRemark"
        '
        'lnkCopyMobileRemark
        '
        resources.ApplyResources(Me.lnkCopyMobileRemark, "lnkCopyMobileRemark")
        Me.lnkCopyMobileRemark.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.errProvider.SetError(Me.lnkCopyMobileRemark, resources.GetString("lnkCopyMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkCopyMobileRemark, CType(resources.GetObject("lnkCopyMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkCopyMobileRemark, CType(resources.GetObject("lnkCopyMobileRemark.IconPadding"), Integer))
        Me.lnkCopyMobileRemark.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkCopyMobileRemark.Name = "lnkCopyMobileRemark"
        Me.lnkCopyMobileRemark.TabStop = True
        Me.lnkCopyMobileRemark.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lblNoDesktopRemarkAdded
        '
        resources.ApplyResources(Me.lblNoDesktopRemarkAdded, "lblNoDesktopRemarkAdded")
        Me.errProvider.SetError(Me.lblNoDesktopRemarkAdded, resources.GetString("lblNoDesktopRemarkAdded.Error"))
        Me.errProvider.SetIconAlignment(Me.lblNoDesktopRemarkAdded, CType(resources.GetObject("lblNoDesktopRemarkAdded.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblNoDesktopRemarkAdded, CType(resources.GetObject("lblNoDesktopRemarkAdded.IconPadding"), Integer))
        Me.lblNoDesktopRemarkAdded.Name = "lblNoDesktopRemarkAdded"
        '
        'lnkAddRemark
        '
        resources.ApplyResources(Me.lnkAddRemark, "lnkAddRemark")
        Me.lnkAddRemark.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.errProvider.SetError(Me.lnkAddRemark, resources.GetString("lnkAddRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkAddRemark, CType(resources.GetObject("lnkAddRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkAddRemark, CType(resources.GetObject("lnkAddRemark.IconPadding"), Integer))
        Me.lnkAddRemark.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkAddRemark.Name = "lnkAddRemark"
        Me.lnkAddRemark.TabStop = True
        Me.lnkAddRemark.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'tabEditRemark
        '
        resources.ApplyResources(Me.tabEditRemark, "tabEditRemark")
        Me.tabEditRemark.BackColor = System.Drawing.SystemColors.Window
        Me.tabEditRemark.Controls.Add(Me.frpEditDesktopRemark)
        Me.errProvider.SetError(Me.tabEditRemark, resources.GetString("tabEditRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.tabEditRemark, CType(resources.GetObject("tabEditRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tabEditRemark, CType(resources.GetObject("tabEditRemark.IconPadding"), Integer))
        Me.tabEditRemark.Name = "tabEditRemark"
        '
        'frpEditDesktopRemark
        '
        resources.ApplyResources(Me.frpEditDesktopRemark, "frpEditDesktopRemark")
        Me.frpEditDesktopRemark.BackColor = System.Drawing.SystemColors.Control
        Me.frpEditDesktopRemark.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpEditDesktopRemark.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpEditDesktopRemark.BorderWidth = 1
        Me.frpEditDesktopRemark.Controls.Add(Me.tlpDesktopRemarkDetails)
        Me.errProvider.SetError(Me.frpEditDesktopRemark, resources.GetString("frpEditDesktopRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.frpEditDesktopRemark, CType(resources.GetObject("frpEditDesktopRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.frpEditDesktopRemark, CType(resources.GetObject("frpEditDesktopRemark.IconPadding"), Integer))
        Me.frpEditDesktopRemark.Name = "frpEditDesktopRemark"
        '
        'tlpDesktopRemarkDetails
        '
        resources.ApplyResources(Me.tlpDesktopRemarkDetails, "tlpDesktopRemarkDetails")
        Me.tlpDesktopRemarkDetails.BackColor = System.Drawing.Color.Transparent
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkRestrictionsRegistry, 1, 15)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkRestrictionsRegistryCaption, 0, 15)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblEmailRecipients, 1, 8)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkRestrictionsDirectoryServiceAttributesCaption, 0, 13)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkApplications, 1, 10)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkWarnings, 1, 5)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkTypeCaption, 0, 1)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.Label9, 0, 9)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkWarningsCaption, 0, 5)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkReasonCaption, 0, 2)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkDurationCaption, 0, 3)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkType, 1, 1)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkRestrictionsDirectoryServiceObjects, 1, 12)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkRestrictionsDirectoryServiceObjectsCaption, 0, 12)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkReason, 1, 2)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkDuration, 1, 3)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkPresentationTypeCaption, 0, 4)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkPresentationType, 1, 4)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkApplicationsCaption, 0, 10)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkRestrictionsNetworkCaption, 0, 11)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkRestrictionsNetwork, 1, 11)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkRestrictionsDirectoryServiceAttributes, 1, 13)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkStatusUpdatesCaption, 0, 6)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkStatusUpdates, 1, 6)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkResolveMessageCaption, 0, 7)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblRemarkResolveMessage, 1, 7)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.lblEmailRecipientsCaption, 0, 8)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.Label11, 0, 0)
        Me.tlpDesktopRemarkDetails.Controls.Add(Me.flpEditDesktopRemarkActions, 0, 17)
        Me.errProvider.SetError(Me.tlpDesktopRemarkDetails, resources.GetString("tlpDesktopRemarkDetails.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpDesktopRemarkDetails, CType(resources.GetObject("tlpDesktopRemarkDetails.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpDesktopRemarkDetails, CType(resources.GetObject("tlpDesktopRemarkDetails.IconPadding"), Integer))
        Me.tlpDesktopRemarkDetails.Name = "tlpDesktopRemarkDetails"
        '
        'lblRemarkRestrictionsRegistry
        '
        resources.ApplyResources(Me.lblRemarkRestrictionsRegistry, "lblRemarkRestrictionsRegistry")
        Me.lblRemarkRestrictionsRegistry.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblRemarkRestrictionsRegistry, resources.GetString("lblRemarkRestrictionsRegistry.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkRestrictionsRegistry, CType(resources.GetObject("lblRemarkRestrictionsRegistry.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkRestrictionsRegistry, CType(resources.GetObject("lblRemarkRestrictionsRegistry.IconPadding"), Integer))
        Me.lblRemarkRestrictionsRegistry.Name = "lblRemarkRestrictionsRegistry"
        '
        'lblRemarkRestrictionsRegistryCaption
        '
        resources.ApplyResources(Me.lblRemarkRestrictionsRegistryCaption, "lblRemarkRestrictionsRegistryCaption")
        Me.errProvider.SetError(Me.lblRemarkRestrictionsRegistryCaption, resources.GetString("lblRemarkRestrictionsRegistryCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkRestrictionsRegistryCaption, CType(resources.GetObject("lblRemarkRestrictionsRegistryCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkRestrictionsRegistryCaption, CType(resources.GetObject("lblRemarkRestrictionsRegistryCaption.IconPadding"), Integer))
        Me.lblRemarkRestrictionsRegistryCaption.Name = "lblRemarkRestrictionsRegistryCaption"
        '
        'lblEmailRecipients
        '
        resources.ApplyResources(Me.lblEmailRecipients, "lblEmailRecipients")
        Me.errProvider.SetError(Me.lblEmailRecipients, resources.GetString("lblEmailRecipients.Error"))
        Me.errProvider.SetIconAlignment(Me.lblEmailRecipients, CType(resources.GetObject("lblEmailRecipients.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblEmailRecipients, CType(resources.GetObject("lblEmailRecipients.IconPadding"), Integer))
        Me.lblEmailRecipients.Name = "lblEmailRecipients"
        '
        'lblRemarkRestrictionsDirectoryServiceAttributesCaption
        '
        resources.ApplyResources(Me.lblRemarkRestrictionsDirectoryServiceAttributesCaption, "lblRemarkRestrictionsDirectoryServiceAttributesCaption")
        Me.errProvider.SetError(Me.lblRemarkRestrictionsDirectoryServiceAttributesCaption, resources.GetString("lblRemarkRestrictionsDirectoryServiceAttributesCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkRestrictionsDirectoryServiceAttributesCaption, CType(resources.GetObject("lblRemarkRestrictionsDirectoryServiceAttributesCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkRestrictionsDirectoryServiceAttributesCaption, CType(resources.GetObject("lblRemarkRestrictionsDirectoryServiceAttributesCaption.IconPadding"), Integer))
        Me.lblRemarkRestrictionsDirectoryServiceAttributesCaption.Name = "lblRemarkRestrictionsDirectoryServiceAttributesCaption"
        '
        'lblRemarkApplications
        '
        resources.ApplyResources(Me.lblRemarkApplications, "lblRemarkApplications")
        Me.lblRemarkApplications.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblRemarkApplications, resources.GetString("lblRemarkApplications.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkApplications, CType(resources.GetObject("lblRemarkApplications.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkApplications, CType(resources.GetObject("lblRemarkApplications.IconPadding"), Integer))
        Me.lblRemarkApplications.Name = "lblRemarkApplications"
        '
        'lblRemarkWarnings
        '
        resources.ApplyResources(Me.lblRemarkWarnings, "lblRemarkWarnings")
        Me.lblRemarkWarnings.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblRemarkWarnings, resources.GetString("lblRemarkWarnings.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkWarnings, CType(resources.GetObject("lblRemarkWarnings.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkWarnings, CType(resources.GetObject("lblRemarkWarnings.IconPadding"), Integer))
        Me.lblRemarkWarnings.Name = "lblRemarkWarnings"
        '
        'lblRemarkTypeCaption
        '
        resources.ApplyResources(Me.lblRemarkTypeCaption, "lblRemarkTypeCaption")
        Me.errProvider.SetError(Me.lblRemarkTypeCaption, resources.GetString("lblRemarkTypeCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkTypeCaption, CType(resources.GetObject("lblRemarkTypeCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkTypeCaption, CType(resources.GetObject("lblRemarkTypeCaption.IconPadding"), Integer))
        Me.lblRemarkTypeCaption.Name = "lblRemarkTypeCaption"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.tlpDesktopRemarkDetails.SetColumnSpan(Me.Label9, 2)
        Me.errProvider.SetError(Me.Label9, resources.GetString("Label9.Error"))
        Me.errProvider.SetIconAlignment(Me.Label9, CType(resources.GetObject("Label9.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.Label9, CType(resources.GetObject("Label9.IconPadding"), Integer))
        Me.Label9.Name = "Label9"
        '
        'lblRemarkWarningsCaption
        '
        resources.ApplyResources(Me.lblRemarkWarningsCaption, "lblRemarkWarningsCaption")
        Me.errProvider.SetError(Me.lblRemarkWarningsCaption, resources.GetString("lblRemarkWarningsCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkWarningsCaption, CType(resources.GetObject("lblRemarkWarningsCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkWarningsCaption, CType(resources.GetObject("lblRemarkWarningsCaption.IconPadding"), Integer))
        Me.lblRemarkWarningsCaption.Name = "lblRemarkWarningsCaption"
        '
        'lblRemarkReasonCaption
        '
        resources.ApplyResources(Me.lblRemarkReasonCaption, "lblRemarkReasonCaption")
        Me.errProvider.SetError(Me.lblRemarkReasonCaption, resources.GetString("lblRemarkReasonCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkReasonCaption, CType(resources.GetObject("lblRemarkReasonCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkReasonCaption, CType(resources.GetObject("lblRemarkReasonCaption.IconPadding"), Integer))
        Me.lblRemarkReasonCaption.Name = "lblRemarkReasonCaption"
        '
        'lblRemarkDurationCaption
        '
        resources.ApplyResources(Me.lblRemarkDurationCaption, "lblRemarkDurationCaption")
        Me.errProvider.SetError(Me.lblRemarkDurationCaption, resources.GetString("lblRemarkDurationCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkDurationCaption, CType(resources.GetObject("lblRemarkDurationCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkDurationCaption, CType(resources.GetObject("lblRemarkDurationCaption.IconPadding"), Integer))
        Me.lblRemarkDurationCaption.Name = "lblRemarkDurationCaption"
        '
        'lblRemarkType
        '
        resources.ApplyResources(Me.lblRemarkType, "lblRemarkType")
        Me.errProvider.SetError(Me.lblRemarkType, resources.GetString("lblRemarkType.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkType, CType(resources.GetObject("lblRemarkType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkType, CType(resources.GetObject("lblRemarkType.IconPadding"), Integer))
        Me.lblRemarkType.Name = "lblRemarkType"
        '
        'lblRemarkRestrictionsDirectoryServiceObjects
        '
        resources.ApplyResources(Me.lblRemarkRestrictionsDirectoryServiceObjects, "lblRemarkRestrictionsDirectoryServiceObjects")
        Me.lblRemarkRestrictionsDirectoryServiceObjects.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblRemarkRestrictionsDirectoryServiceObjects, resources.GetString("lblRemarkRestrictionsDirectoryServiceObjects.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkRestrictionsDirectoryServiceObjects, CType(resources.GetObject("lblRemarkRestrictionsDirectoryServiceObjects.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkRestrictionsDirectoryServiceObjects, CType(resources.GetObject("lblRemarkRestrictionsDirectoryServiceObjects.IconPadding"), Integer))
        Me.lblRemarkRestrictionsDirectoryServiceObjects.Name = "lblRemarkRestrictionsDirectoryServiceObjects"
        '
        'lblRemarkRestrictionsDirectoryServiceObjectsCaption
        '
        resources.ApplyResources(Me.lblRemarkRestrictionsDirectoryServiceObjectsCaption, "lblRemarkRestrictionsDirectoryServiceObjectsCaption")
        Me.errProvider.SetError(Me.lblRemarkRestrictionsDirectoryServiceObjectsCaption, resources.GetString("lblRemarkRestrictionsDirectoryServiceObjectsCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkRestrictionsDirectoryServiceObjectsCaption, CType(resources.GetObject("lblRemarkRestrictionsDirectoryServiceObjectsCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkRestrictionsDirectoryServiceObjectsCaption, CType(resources.GetObject("lblRemarkRestrictionsDirectoryServiceObjectsCaption.IconPadding"), Integer))
        Me.lblRemarkRestrictionsDirectoryServiceObjectsCaption.Name = "lblRemarkRestrictionsDirectoryServiceObjectsCaption"
        '
        'lblRemarkReason
        '
        resources.ApplyResources(Me.lblRemarkReason, "lblRemarkReason")
        Me.lblRemarkReason.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblRemarkReason, resources.GetString("lblRemarkReason.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkReason, CType(resources.GetObject("lblRemarkReason.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkReason, CType(resources.GetObject("lblRemarkReason.IconPadding"), Integer))
        Me.lblRemarkReason.Name = "lblRemarkReason"
        '
        'lblRemarkDuration
        '
        resources.ApplyResources(Me.lblRemarkDuration, "lblRemarkDuration")
        Me.errProvider.SetError(Me.lblRemarkDuration, resources.GetString("lblRemarkDuration.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkDuration, CType(resources.GetObject("lblRemarkDuration.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkDuration, CType(resources.GetObject("lblRemarkDuration.IconPadding"), Integer))
        Me.lblRemarkDuration.Name = "lblRemarkDuration"
        '
        'lblRemarkPresentationTypeCaption
        '
        resources.ApplyResources(Me.lblRemarkPresentationTypeCaption, "lblRemarkPresentationTypeCaption")
        Me.errProvider.SetError(Me.lblRemarkPresentationTypeCaption, resources.GetString("lblRemarkPresentationTypeCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkPresentationTypeCaption, CType(resources.GetObject("lblRemarkPresentationTypeCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkPresentationTypeCaption, CType(resources.GetObject("lblRemarkPresentationTypeCaption.IconPadding"), Integer))
        Me.lblRemarkPresentationTypeCaption.Name = "lblRemarkPresentationTypeCaption"
        '
        'lblRemarkPresentationType
        '
        resources.ApplyResources(Me.lblRemarkPresentationType, "lblRemarkPresentationType")
        Me.lblRemarkPresentationType.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblRemarkPresentationType, resources.GetString("lblRemarkPresentationType.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkPresentationType, CType(resources.GetObject("lblRemarkPresentationType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkPresentationType, CType(resources.GetObject("lblRemarkPresentationType.IconPadding"), Integer))
        Me.lblRemarkPresentationType.Name = "lblRemarkPresentationType"
        '
        'lblRemarkApplicationsCaption
        '
        resources.ApplyResources(Me.lblRemarkApplicationsCaption, "lblRemarkApplicationsCaption")
        Me.errProvider.SetError(Me.lblRemarkApplicationsCaption, resources.GetString("lblRemarkApplicationsCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkApplicationsCaption, CType(resources.GetObject("lblRemarkApplicationsCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkApplicationsCaption, CType(resources.GetObject("lblRemarkApplicationsCaption.IconPadding"), Integer))
        Me.lblRemarkApplicationsCaption.Name = "lblRemarkApplicationsCaption"
        '
        'lblRemarkRestrictionsNetworkCaption
        '
        resources.ApplyResources(Me.lblRemarkRestrictionsNetworkCaption, "lblRemarkRestrictionsNetworkCaption")
        Me.errProvider.SetError(Me.lblRemarkRestrictionsNetworkCaption, resources.GetString("lblRemarkRestrictionsNetworkCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkRestrictionsNetworkCaption, CType(resources.GetObject("lblRemarkRestrictionsNetworkCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkRestrictionsNetworkCaption, CType(resources.GetObject("lblRemarkRestrictionsNetworkCaption.IconPadding"), Integer))
        Me.lblRemarkRestrictionsNetworkCaption.Name = "lblRemarkRestrictionsNetworkCaption"
        '
        'lblRemarkRestrictionsNetwork
        '
        resources.ApplyResources(Me.lblRemarkRestrictionsNetwork, "lblRemarkRestrictionsNetwork")
        Me.lblRemarkRestrictionsNetwork.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblRemarkRestrictionsNetwork, resources.GetString("lblRemarkRestrictionsNetwork.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkRestrictionsNetwork, CType(resources.GetObject("lblRemarkRestrictionsNetwork.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkRestrictionsNetwork, CType(resources.GetObject("lblRemarkRestrictionsNetwork.IconPadding"), Integer))
        Me.lblRemarkRestrictionsNetwork.Name = "lblRemarkRestrictionsNetwork"
        '
        'lblRemarkRestrictionsDirectoryServiceAttributes
        '
        resources.ApplyResources(Me.lblRemarkRestrictionsDirectoryServiceAttributes, "lblRemarkRestrictionsDirectoryServiceAttributes")
        Me.lblRemarkRestrictionsDirectoryServiceAttributes.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblRemarkRestrictionsDirectoryServiceAttributes, resources.GetString("lblRemarkRestrictionsDirectoryServiceAttributes.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkRestrictionsDirectoryServiceAttributes, CType(resources.GetObject("lblRemarkRestrictionsDirectoryServiceAttributes.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkRestrictionsDirectoryServiceAttributes, CType(resources.GetObject("lblRemarkRestrictionsDirectoryServiceAttributes.IconPadding"), Integer))
        Me.lblRemarkRestrictionsDirectoryServiceAttributes.Name = "lblRemarkRestrictionsDirectoryServiceAttributes"
        '
        'lblRemarkStatusUpdatesCaption
        '
        resources.ApplyResources(Me.lblRemarkStatusUpdatesCaption, "lblRemarkStatusUpdatesCaption")
        Me.errProvider.SetError(Me.lblRemarkStatusUpdatesCaption, resources.GetString("lblRemarkStatusUpdatesCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkStatusUpdatesCaption, CType(resources.GetObject("lblRemarkStatusUpdatesCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkStatusUpdatesCaption, CType(resources.GetObject("lblRemarkStatusUpdatesCaption.IconPadding"), Integer))
        Me.lblRemarkStatusUpdatesCaption.Name = "lblRemarkStatusUpdatesCaption"
        '
        'lblRemarkStatusUpdates
        '
        resources.ApplyResources(Me.lblRemarkStatusUpdates, "lblRemarkStatusUpdates")
        Me.errProvider.SetError(Me.lblRemarkStatusUpdates, resources.GetString("lblRemarkStatusUpdates.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkStatusUpdates, CType(resources.GetObject("lblRemarkStatusUpdates.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkStatusUpdates, CType(resources.GetObject("lblRemarkStatusUpdates.IconPadding"), Integer))
        Me.lblRemarkStatusUpdates.Name = "lblRemarkStatusUpdates"
        '
        'lblRemarkResolveMessageCaption
        '
        resources.ApplyResources(Me.lblRemarkResolveMessageCaption, "lblRemarkResolveMessageCaption")
        Me.errProvider.SetError(Me.lblRemarkResolveMessageCaption, resources.GetString("lblRemarkResolveMessageCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkResolveMessageCaption, CType(resources.GetObject("lblRemarkResolveMessageCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkResolveMessageCaption, CType(resources.GetObject("lblRemarkResolveMessageCaption.IconPadding"), Integer))
        Me.lblRemarkResolveMessageCaption.Name = "lblRemarkResolveMessageCaption"
        '
        'lblRemarkResolveMessage
        '
        resources.ApplyResources(Me.lblRemarkResolveMessage, "lblRemarkResolveMessage")
        Me.errProvider.SetError(Me.lblRemarkResolveMessage, resources.GetString("lblRemarkResolveMessage.Error"))
        Me.errProvider.SetIconAlignment(Me.lblRemarkResolveMessage, CType(resources.GetObject("lblRemarkResolveMessage.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblRemarkResolveMessage, CType(resources.GetObject("lblRemarkResolveMessage.IconPadding"), Integer))
        Me.lblRemarkResolveMessage.Name = "lblRemarkResolveMessage"
        '
        'lblEmailRecipientsCaption
        '
        resources.ApplyResources(Me.lblEmailRecipientsCaption, "lblEmailRecipientsCaption")
        Me.errProvider.SetError(Me.lblEmailRecipientsCaption, resources.GetString("lblEmailRecipientsCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblEmailRecipientsCaption, CType(resources.GetObject("lblEmailRecipientsCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblEmailRecipientsCaption, CType(resources.GetObject("lblEmailRecipientsCaption.IconPadding"), Integer))
        Me.lblEmailRecipientsCaption.Name = "lblEmailRecipientsCaption"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.errProvider.SetError(Me.Label11, resources.GetString("Label11.Error"))
        Me.errProvider.SetIconAlignment(Me.Label11, CType(resources.GetObject("Label11.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.Label11, CType(resources.GetObject("Label11.IconPadding"), Integer))
        Me.Label11.Name = "Label11"
        '
        'flpEditDesktopRemarkActions
        '
        resources.ApplyResources(Me.flpEditDesktopRemarkActions, "flpEditDesktopRemarkActions")
        Me.tlpDesktopRemarkDetails.SetColumnSpan(Me.flpEditDesktopRemarkActions, 2)
        Me.flpEditDesktopRemarkActions.Controls.Add(Me.lnkRemoveDesktopRemark)
        Me.flpEditDesktopRemarkActions.Controls.Add(Me.lnkEditRemark)
        Me.errProvider.SetError(Me.flpEditDesktopRemarkActions, resources.GetString("flpEditDesktopRemarkActions.Error"))
        Me.errProvider.SetIconAlignment(Me.flpEditDesktopRemarkActions, CType(resources.GetObject("flpEditDesktopRemarkActions.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.flpEditDesktopRemarkActions, CType(resources.GetObject("flpEditDesktopRemarkActions.IconPadding"), Integer))
        Me.flpEditDesktopRemarkActions.Name = "flpEditDesktopRemarkActions"
        '
        'lnkRemoveDesktopRemark
        '
        resources.ApplyResources(Me.lnkRemoveDesktopRemark, "lnkRemoveDesktopRemark")
        Me.lnkRemoveDesktopRemark.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.errProvider.SetError(Me.lnkRemoveDesktopRemark, resources.GetString("lnkRemoveDesktopRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkRemoveDesktopRemark, CType(resources.GetObject("lnkRemoveDesktopRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkRemoveDesktopRemark, CType(resources.GetObject("lnkRemoveDesktopRemark.IconPadding"), Integer))
        Me.lnkRemoveDesktopRemark.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkRemoveDesktopRemark.Name = "lnkRemoveDesktopRemark"
        Me.lnkRemoveDesktopRemark.TabStop = True
        Me.lnkRemoveDesktopRemark.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lnkEditRemark
        '
        resources.ApplyResources(Me.lnkEditRemark, "lnkEditRemark")
        Me.lnkEditRemark.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.errProvider.SetError(Me.lnkEditRemark, resources.GetString("lnkEditRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkEditRemark, CType(resources.GetObject("lnkEditRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkEditRemark, CType(resources.GetObject("lnkEditRemark.IconPadding"), Integer))
        Me.lnkEditRemark.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkEditRemark.Name = "lnkEditRemark"
        Me.lnkEditRemark.TabStop = True
        Me.lnkEditRemark.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lblMobileRemark
        '
        resources.ApplyResources(Me.lblMobileRemark, "lblMobileRemark")
        Me.errProvider.SetError(Me.lblMobileRemark, resources.GetString("lblMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemark, CType(resources.GetObject("lblMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemark, CType(resources.GetObject("lblMobileRemark.IconPadding"), Integer))
        Me.lblMobileRemark.Name = "lblMobileRemark"
        '
        'tbcMobileRemark
        '
        resources.ApplyResources(Me.tbcMobileRemark, "tbcMobileRemark")
        Me.tbcMobileRemark.Controls.Add(Me.tabAddMobileRemark)
        Me.tbcMobileRemark.Controls.Add(Me.tabEditMobileRemark)
        Me.errProvider.SetError(Me.tbcMobileRemark, resources.GetString("tbcMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.tbcMobileRemark, CType(resources.GetObject("tbcMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tbcMobileRemark, CType(resources.GetObject("tbcMobileRemark.IconPadding"), Integer))
        Me.tbcMobileRemark.Name = "tbcMobileRemark"
        Me.tlpRemarkTemplateEditor.SetRowSpan(Me.tbcMobileRemark, 5)
        Me.tbcMobileRemark.SelectedIndex = 0
        Me.tbcMobileRemark.TabHeadersVisible = False
        Me.tbcMobileRemark.TabStop = False
        '
        'tabAddMobileRemark
        '
        resources.ApplyResources(Me.tabAddMobileRemark, "tabAddMobileRemark")
        Me.tabAddMobileRemark.BackColor = System.Drawing.SystemColors.Window
        Me.tabAddMobileRemark.Controls.Add(Me.frpAddMobileRemark)
        Me.errProvider.SetError(Me.tabAddMobileRemark, resources.GetString("tabAddMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.tabAddMobileRemark, CType(resources.GetObject("tabAddMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tabAddMobileRemark, CType(resources.GetObject("tabAddMobileRemark.IconPadding"), Integer))
        Me.tabAddMobileRemark.Name = "tabAddMobileRemark"
        '
        'frpAddMobileRemark
        '
        resources.ApplyResources(Me.frpAddMobileRemark, "frpAddMobileRemark")
        Me.frpAddMobileRemark.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpAddMobileRemark.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpAddMobileRemark.BorderWidth = 1
        Me.frpAddMobileRemark.Controls.Add(Me.tlpAddMobileRemark)
        Me.errProvider.SetError(Me.frpAddMobileRemark, resources.GetString("frpAddMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.frpAddMobileRemark, CType(resources.GetObject("frpAddMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.frpAddMobileRemark, CType(resources.GetObject("frpAddMobileRemark.IconPadding"), Integer))
        Me.frpAddMobileRemark.Name = "frpAddMobileRemark"
        '
        'tlpAddMobileRemark
        '
        resources.ApplyResources(Me.tlpAddMobileRemark, "tlpAddMobileRemark")
        Me.tlpAddMobileRemark.BackColor = System.Drawing.Color.Transparent
        Me.tlpAddMobileRemark.Controls.Add(Me.lnkCopyDesktopRemark, 0, 3)
        Me.tlpAddMobileRemark.Controls.Add(Me.lblNoMobileRemarkAdded, 0, 0)
        Me.tlpAddMobileRemark.Controls.Add(Me.lnkAddMobileRemark, 0, 1)
        Me.errProvider.SetError(Me.tlpAddMobileRemark, resources.GetString("tlpAddMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpAddMobileRemark, CType(resources.GetObject("tlpAddMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpAddMobileRemark, CType(resources.GetObject("tlpAddMobileRemark.IconPadding"), Integer))
        Me.tlpAddMobileRemark.Name = "tlpAddMobileRemark"
        '
        'lnkCopyDesktopRemark
        '
        resources.ApplyResources(Me.lnkCopyDesktopRemark, "lnkCopyDesktopRemark")
        Me.lnkCopyDesktopRemark.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.errProvider.SetError(Me.lnkCopyDesktopRemark, resources.GetString("lnkCopyDesktopRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkCopyDesktopRemark, CType(resources.GetObject("lnkCopyDesktopRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkCopyDesktopRemark, CType(resources.GetObject("lnkCopyDesktopRemark.IconPadding"), Integer))
        Me.lnkCopyDesktopRemark.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkCopyDesktopRemark.Name = "lnkCopyDesktopRemark"
        Me.lnkCopyDesktopRemark.TabStop = True
        Me.lnkCopyDesktopRemark.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lblNoMobileRemarkAdded
        '
        resources.ApplyResources(Me.lblNoMobileRemarkAdded, "lblNoMobileRemarkAdded")
        Me.errProvider.SetError(Me.lblNoMobileRemarkAdded, resources.GetString("lblNoMobileRemarkAdded.Error"))
        Me.errProvider.SetIconAlignment(Me.lblNoMobileRemarkAdded, CType(resources.GetObject("lblNoMobileRemarkAdded.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblNoMobileRemarkAdded, CType(resources.GetObject("lblNoMobileRemarkAdded.IconPadding"), Integer))
        Me.lblNoMobileRemarkAdded.Name = "lblNoMobileRemarkAdded"
        '
        'lnkAddMobileRemark
        '
        resources.ApplyResources(Me.lnkAddMobileRemark, "lnkAddMobileRemark")
        Me.lnkAddMobileRemark.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.errProvider.SetError(Me.lnkAddMobileRemark, resources.GetString("lnkAddMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkAddMobileRemark, CType(resources.GetObject("lnkAddMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkAddMobileRemark, CType(resources.GetObject("lnkAddMobileRemark.IconPadding"), Integer))
        Me.lnkAddMobileRemark.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkAddMobileRemark.Name = "lnkAddMobileRemark"
        Me.lnkAddMobileRemark.TabStop = True
        Me.lnkAddMobileRemark.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'tabEditMobileRemark
        '
        resources.ApplyResources(Me.tabEditMobileRemark, "tabEditMobileRemark")
        Me.tabEditMobileRemark.BackColor = System.Drawing.SystemColors.Window
        Me.tabEditMobileRemark.Controls.Add(Me.frpEditMobileRemark)
        Me.errProvider.SetError(Me.tabEditMobileRemark, resources.GetString("tabEditMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.tabEditMobileRemark, CType(resources.GetObject("tabEditMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tabEditMobileRemark, CType(resources.GetObject("tabEditMobileRemark.IconPadding"), Integer))
        Me.tabEditMobileRemark.Name = "tabEditMobileRemark"
        '
        'frpEditMobileRemark
        '
        resources.ApplyResources(Me.frpEditMobileRemark, "frpEditMobileRemark")
        Me.frpEditMobileRemark.BackColor = System.Drawing.SystemColors.Control
        Me.frpEditMobileRemark.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpEditMobileRemark.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpEditMobileRemark.BorderWidth = 1
        Me.frpEditMobileRemark.Controls.Add(Me.tlpMobileRemarkDetails)
        Me.errProvider.SetError(Me.frpEditMobileRemark, resources.GetString("frpEditMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.frpEditMobileRemark, CType(resources.GetObject("frpEditMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.frpEditMobileRemark, CType(resources.GetObject("frpEditMobileRemark.IconPadding"), Integer))
        Me.frpEditMobileRemark.Name = "frpEditMobileRemark"
        '
        'tlpMobileRemarkDetails
        '
        resources.ApplyResources(Me.tlpMobileRemarkDetails, "tlpMobileRemarkDetails")
        Me.tlpMobileRemarkDetails.BackColor = System.Drawing.Color.Transparent
        Me.tlpMobileRemarkDetails.Controls.Add(Me.flpEditMobileRemarkActions, 0, 10)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkDetailsCaption, 0, 0)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkRestrictionsRegistrationOptions, 1, 7)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkTypeCaption, 0, 1)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkRestrictionsCaption, 0, 6)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkReasonCaption, 0, 2)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkDurationCaption, 0, 3)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkType, 1, 1)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkReason, 1, 2)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkDuration, 1, 3)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkRestrictionsRegistrationOptionsCaption, 0, 7)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkRestrictionsCategoriesCaption, 0, 8)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkRestrictionsCategories, 1, 8)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkStatusUpdatesCaption, 0, 4)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkStatusUpdates, 1, 4)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkResolveMessageCaption, 0, 5)
        Me.tlpMobileRemarkDetails.Controls.Add(Me.lblMobileRemarkResolveMessage, 1, 5)
        Me.errProvider.SetError(Me.tlpMobileRemarkDetails, resources.GetString("tlpMobileRemarkDetails.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpMobileRemarkDetails, CType(resources.GetObject("tlpMobileRemarkDetails.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpMobileRemarkDetails, CType(resources.GetObject("tlpMobileRemarkDetails.IconPadding"), Integer))
        Me.tlpMobileRemarkDetails.Name = "tlpMobileRemarkDetails"
        '
        'flpEditMobileRemarkActions
        '
        resources.ApplyResources(Me.flpEditMobileRemarkActions, "flpEditMobileRemarkActions")
        Me.tlpMobileRemarkDetails.SetColumnSpan(Me.flpEditMobileRemarkActions, 2)
        Me.flpEditMobileRemarkActions.Controls.Add(Me.lnkRemoveMobileRemark)
        Me.flpEditMobileRemarkActions.Controls.Add(Me.lnkEditMobileRemark)
        Me.errProvider.SetError(Me.flpEditMobileRemarkActions, resources.GetString("flpEditMobileRemarkActions.Error"))
        Me.errProvider.SetIconAlignment(Me.flpEditMobileRemarkActions, CType(resources.GetObject("flpEditMobileRemarkActions.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.flpEditMobileRemarkActions, CType(resources.GetObject("flpEditMobileRemarkActions.IconPadding"), Integer))
        Me.flpEditMobileRemarkActions.Name = "flpEditMobileRemarkActions"
        '
        'lnkRemoveMobileRemark
        '
        resources.ApplyResources(Me.lnkRemoveMobileRemark, "lnkRemoveMobileRemark")
        Me.lnkRemoveMobileRemark.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.errProvider.SetError(Me.lnkRemoveMobileRemark, resources.GetString("lnkRemoveMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkRemoveMobileRemark, CType(resources.GetObject("lnkRemoveMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkRemoveMobileRemark, CType(resources.GetObject("lnkRemoveMobileRemark.IconPadding"), Integer))
        Me.lnkRemoveMobileRemark.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkRemoveMobileRemark.Name = "lnkRemoveMobileRemark"
        Me.lnkRemoveMobileRemark.TabStop = True
        Me.lnkRemoveMobileRemark.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lnkEditMobileRemark
        '
        resources.ApplyResources(Me.lnkEditMobileRemark, "lnkEditMobileRemark")
        Me.lnkEditMobileRemark.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.errProvider.SetError(Me.lnkEditMobileRemark, resources.GetString("lnkEditMobileRemark.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkEditMobileRemark, CType(resources.GetObject("lnkEditMobileRemark.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkEditMobileRemark, CType(resources.GetObject("lnkEditMobileRemark.IconPadding"), Integer))
        Me.lnkEditMobileRemark.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkEditMobileRemark.Name = "lnkEditMobileRemark"
        Me.lnkEditMobileRemark.TabStop = True
        Me.lnkEditMobileRemark.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lblMobileRemarkDetailsCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkDetailsCaption, "lblMobileRemarkDetailsCaption")
        Me.errProvider.SetError(Me.lblMobileRemarkDetailsCaption, resources.GetString("lblMobileRemarkDetailsCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkDetailsCaption, CType(resources.GetObject("lblMobileRemarkDetailsCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkDetailsCaption, CType(resources.GetObject("lblMobileRemarkDetailsCaption.IconPadding"), Integer))
        Me.lblMobileRemarkDetailsCaption.Name = "lblMobileRemarkDetailsCaption"
        '
        'lblMobileRemarkRestrictionsRegistrationOptions
        '
        resources.ApplyResources(Me.lblMobileRemarkRestrictionsRegistrationOptions, "lblMobileRemarkRestrictionsRegistrationOptions")
        Me.lblMobileRemarkRestrictionsRegistrationOptions.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblMobileRemarkRestrictionsRegistrationOptions, resources.GetString("lblMobileRemarkRestrictionsRegistrationOptions.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkRestrictionsRegistrationOptions, CType(resources.GetObject("lblMobileRemarkRestrictionsRegistrationOptions.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkRestrictionsRegistrationOptions, CType(resources.GetObject("lblMobileRemarkRestrictionsRegistrationOptions.IconPadding"), Integer))
        Me.lblMobileRemarkRestrictionsRegistrationOptions.Name = "lblMobileRemarkRestrictionsRegistrationOptions"
        '
        'lblMobileRemarkTypeCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkTypeCaption, "lblMobileRemarkTypeCaption")
        Me.errProvider.SetError(Me.lblMobileRemarkTypeCaption, resources.GetString("lblMobileRemarkTypeCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkTypeCaption, CType(resources.GetObject("lblMobileRemarkTypeCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkTypeCaption, CType(resources.GetObject("lblMobileRemarkTypeCaption.IconPadding"), Integer))
        Me.lblMobileRemarkTypeCaption.Name = "lblMobileRemarkTypeCaption"
        '
        'lblMobileRemarkRestrictionsCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkRestrictionsCaption, "lblMobileRemarkRestrictionsCaption")
        Me.tlpMobileRemarkDetails.SetColumnSpan(Me.lblMobileRemarkRestrictionsCaption, 2)
        Me.errProvider.SetError(Me.lblMobileRemarkRestrictionsCaption, resources.GetString("lblMobileRemarkRestrictionsCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkRestrictionsCaption, CType(resources.GetObject("lblMobileRemarkRestrictionsCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkRestrictionsCaption, CType(resources.GetObject("lblMobileRemarkRestrictionsCaption.IconPadding"), Integer))
        Me.lblMobileRemarkRestrictionsCaption.Name = "lblMobileRemarkRestrictionsCaption"
        '
        'lblMobileRemarkReasonCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkReasonCaption, "lblMobileRemarkReasonCaption")
        Me.errProvider.SetError(Me.lblMobileRemarkReasonCaption, resources.GetString("lblMobileRemarkReasonCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkReasonCaption, CType(resources.GetObject("lblMobileRemarkReasonCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkReasonCaption, CType(resources.GetObject("lblMobileRemarkReasonCaption.IconPadding"), Integer))
        Me.lblMobileRemarkReasonCaption.Name = "lblMobileRemarkReasonCaption"
        '
        'lblMobileRemarkDurationCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkDurationCaption, "lblMobileRemarkDurationCaption")
        Me.errProvider.SetError(Me.lblMobileRemarkDurationCaption, resources.GetString("lblMobileRemarkDurationCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkDurationCaption, CType(resources.GetObject("lblMobileRemarkDurationCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkDurationCaption, CType(resources.GetObject("lblMobileRemarkDurationCaption.IconPadding"), Integer))
        Me.lblMobileRemarkDurationCaption.Name = "lblMobileRemarkDurationCaption"
        '
        'lblMobileRemarkType
        '
        resources.ApplyResources(Me.lblMobileRemarkType, "lblMobileRemarkType")
        Me.errProvider.SetError(Me.lblMobileRemarkType, resources.GetString("lblMobileRemarkType.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkType, CType(resources.GetObject("lblMobileRemarkType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkType, CType(resources.GetObject("lblMobileRemarkType.IconPadding"), Integer))
        Me.lblMobileRemarkType.Name = "lblMobileRemarkType"
        '
        'lblMobileRemarkReason
        '
        resources.ApplyResources(Me.lblMobileRemarkReason, "lblMobileRemarkReason")
        Me.lblMobileRemarkReason.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblMobileRemarkReason, resources.GetString("lblMobileRemarkReason.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkReason, CType(resources.GetObject("lblMobileRemarkReason.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkReason, CType(resources.GetObject("lblMobileRemarkReason.IconPadding"), Integer))
        Me.lblMobileRemarkReason.Name = "lblMobileRemarkReason"
        '
        'lblMobileRemarkDuration
        '
        resources.ApplyResources(Me.lblMobileRemarkDuration, "lblMobileRemarkDuration")
        Me.errProvider.SetError(Me.lblMobileRemarkDuration, resources.GetString("lblMobileRemarkDuration.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkDuration, CType(resources.GetObject("lblMobileRemarkDuration.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkDuration, CType(resources.GetObject("lblMobileRemarkDuration.IconPadding"), Integer))
        Me.lblMobileRemarkDuration.Name = "lblMobileRemarkDuration"
        '
        'lblMobileRemarkRestrictionsRegistrationOptionsCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkRestrictionsRegistrationOptionsCaption, "lblMobileRemarkRestrictionsRegistrationOptionsCaption")
        Me.errProvider.SetError(Me.lblMobileRemarkRestrictionsRegistrationOptionsCaption, resources.GetString("lblMobileRemarkRestrictionsRegistrationOptionsCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkRestrictionsRegistrationOptionsCaption, CType(resources.GetObject("lblMobileRemarkRestrictionsRegistrationOptionsCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkRestrictionsRegistrationOptionsCaption, CType(resources.GetObject("lblMobileRemarkRestrictionsRegistrationOptionsCaption.IconPadding"), Integer))
        Me.lblMobileRemarkRestrictionsRegistrationOptionsCaption.Name = "lblMobileRemarkRestrictionsRegistrationOptionsCaption"
        '
        'lblMobileRemarkRestrictionsCategoriesCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkRestrictionsCategoriesCaption, "lblMobileRemarkRestrictionsCategoriesCaption")
        Me.errProvider.SetError(Me.lblMobileRemarkRestrictionsCategoriesCaption, resources.GetString("lblMobileRemarkRestrictionsCategoriesCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkRestrictionsCategoriesCaption, CType(resources.GetObject("lblMobileRemarkRestrictionsCategoriesCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkRestrictionsCategoriesCaption, CType(resources.GetObject("lblMobileRemarkRestrictionsCategoriesCaption.IconPadding"), Integer))
        Me.lblMobileRemarkRestrictionsCategoriesCaption.Name = "lblMobileRemarkRestrictionsCategoriesCaption"
        '
        'lblMobileRemarkRestrictionsCategories
        '
        resources.ApplyResources(Me.lblMobileRemarkRestrictionsCategories, "lblMobileRemarkRestrictionsCategories")
        Me.lblMobileRemarkRestrictionsCategories.AutoEllipsis = True
        Me.errProvider.SetError(Me.lblMobileRemarkRestrictionsCategories, resources.GetString("lblMobileRemarkRestrictionsCategories.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkRestrictionsCategories, CType(resources.GetObject("lblMobileRemarkRestrictionsCategories.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkRestrictionsCategories, CType(resources.GetObject("lblMobileRemarkRestrictionsCategories.IconPadding"), Integer))
        Me.lblMobileRemarkRestrictionsCategories.Name = "lblMobileRemarkRestrictionsCategories"
        '
        'lblMobileRemarkStatusUpdatesCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkStatusUpdatesCaption, "lblMobileRemarkStatusUpdatesCaption")
        Me.errProvider.SetError(Me.lblMobileRemarkStatusUpdatesCaption, resources.GetString("lblMobileRemarkStatusUpdatesCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkStatusUpdatesCaption, CType(resources.GetObject("lblMobileRemarkStatusUpdatesCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkStatusUpdatesCaption, CType(resources.GetObject("lblMobileRemarkStatusUpdatesCaption.IconPadding"), Integer))
        Me.lblMobileRemarkStatusUpdatesCaption.Name = "lblMobileRemarkStatusUpdatesCaption"
        '
        'lblMobileRemarkStatusUpdates
        '
        resources.ApplyResources(Me.lblMobileRemarkStatusUpdates, "lblMobileRemarkStatusUpdates")
        Me.errProvider.SetError(Me.lblMobileRemarkStatusUpdates, resources.GetString("lblMobileRemarkStatusUpdates.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkStatusUpdates, CType(resources.GetObject("lblMobileRemarkStatusUpdates.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkStatusUpdates, CType(resources.GetObject("lblMobileRemarkStatusUpdates.IconPadding"), Integer))
        Me.lblMobileRemarkStatusUpdates.Name = "lblMobileRemarkStatusUpdates"
        '
        'lblMobileRemarkResolveMessageCaption
        '
        resources.ApplyResources(Me.lblMobileRemarkResolveMessageCaption, "lblMobileRemarkResolveMessageCaption")
        Me.errProvider.SetError(Me.lblMobileRemarkResolveMessageCaption, resources.GetString("lblMobileRemarkResolveMessageCaption.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkResolveMessageCaption, CType(resources.GetObject("lblMobileRemarkResolveMessageCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkResolveMessageCaption, CType(resources.GetObject("lblMobileRemarkResolveMessageCaption.IconPadding"), Integer))
        Me.lblMobileRemarkResolveMessageCaption.Name = "lblMobileRemarkResolveMessageCaption"
        '
        'lblMobileRemarkResolveMessage
        '
        resources.ApplyResources(Me.lblMobileRemarkResolveMessage, "lblMobileRemarkResolveMessage")
        Me.errProvider.SetError(Me.lblMobileRemarkResolveMessage, resources.GetString("lblMobileRemarkResolveMessage.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMobileRemarkResolveMessage, CType(resources.GetObject("lblMobileRemarkResolveMessage.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMobileRemarkResolveMessage, CType(resources.GetObject("lblMobileRemarkResolveMessage.IconPadding"), Integer))
        Me.lblMobileRemarkResolveMessage.Name = "lblMobileRemarkResolveMessage"
        '
        'uclRemarkTemplateEditor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.tlpRemarkTemplateEditor)
        Me.errProvider.SetError(Me, resources.GetString("$this.Error"))
        Me.errProvider.SetIconAlignment(Me, CType(resources.GetObject("$this.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me, CType(resources.GetObject("$this.IconPadding"), Integer))
        Me.Name = "uclRemarkTemplateEditor"
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpRemarkTemplateEditor.ResumeLayout(False)
        Me.tlpRemarkTemplateEditor.PerformLayout()
        Me.tbcRemark.ResumeLayout(False)
        Me.tabAddRemark.ResumeLayout(False)
        Me.frpAddDesktopRemark.ResumeLayout(False)
        Me.tlpAddDesktopRemark.ResumeLayout(False)
        Me.tlpAddDesktopRemark.PerformLayout()
        Me.tabEditRemark.ResumeLayout(False)
        Me.frpEditDesktopRemark.ResumeLayout(False)
        Me.tlpDesktopRemarkDetails.ResumeLayout(False)
        Me.tlpDesktopRemarkDetails.PerformLayout()
        Me.flpEditDesktopRemarkActions.ResumeLayout(False)
        Me.flpEditDesktopRemarkActions.PerformLayout()
        Me.tbcMobileRemark.ResumeLayout(False)
        Me.tabAddMobileRemark.ResumeLayout(False)
        Me.frpAddMobileRemark.ResumeLayout(False)
        Me.tlpAddMobileRemark.ResumeLayout(False)
        Me.tlpAddMobileRemark.PerformLayout()
        Me.tabEditMobileRemark.ResumeLayout(False)
        Me.frpEditMobileRemark.ResumeLayout(False)
        Me.tlpMobileRemarkDetails.ResumeLayout(False)
        Me.tlpMobileRemarkDetails.PerformLayout()
        Me.flpEditMobileRemarkActions.ResumeLayout(False)
        Me.flpEditMobileRemarkActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frpAddDesktopRemark As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tbcRemark As PRIRADEX.aws.Admin.UI.EnhancedTabControl
    Friend WithEvents tabEditRemark As System.Windows.Forms.TabPage
    Friend WithEvents lnkEditRemark As System.Windows.Forms.LinkLabel
    Friend WithEvents lblRemarkWarnings As System.Windows.Forms.Label
    Friend WithEvents lblRemarkWarningsCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkRestrictionsDirectoryServiceObjects As System.Windows.Forms.Label
    Friend WithEvents lblRemarkRestrictionsDirectoryServiceObjectsCaption As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblRemarkRestrictionsNetwork As System.Windows.Forms.Label
    Friend WithEvents lblRemarkRestrictionsNetworkCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkApplications As System.Windows.Forms.Label
    Friend WithEvents lblRemarkApplicationsCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkTypeCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkType As System.Windows.Forms.Label
    Friend WithEvents lblRemarkPresentationType As System.Windows.Forms.Label
    Friend WithEvents lblRemarkReason As System.Windows.Forms.Label
    Friend WithEvents lblRemarkDurationCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkPresentationTypeCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkDuration As System.Windows.Forms.Label
    Friend WithEvents lblRemarkReasonCaption As System.Windows.Forms.Label
    Friend WithEvents tabAddRemark As System.Windows.Forms.TabPage
    Friend WithEvents lblRemark As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As EnhancedTextBox
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents txtNotice As EnhancedTextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtKey As EnhancedTextBox
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents tlpDesktopRemarkDetails As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblRemarkRestrictionsDirectoryServiceAttributesCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkRestrictionsDirectoryServiceAttributes As System.Windows.Forms.Label
    Friend WithEvents lblRemarkStatusUpdatesCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkStatusUpdates As System.Windows.Forms.Label
    Friend WithEvents lblRemarkResolveMessageCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkResolveMessage As System.Windows.Forms.Label
    Friend WithEvents lblEmailRecipientsCaption As System.Windows.Forms.Label
    Friend WithEvents lblEmailRecipients As System.Windows.Forms.Label
    Friend WithEvents tlpRemarkTemplateEditor As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents frpAddMobileRemark As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tbcMobileRemark As PRIRADEX.aws.Admin.UI.EnhancedTabControl
    Friend WithEvents tabAddMobileRemark As System.Windows.Forms.TabPage
    Friend WithEvents lnkAddMobileRemark As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNoMobileRemarkAdded As System.Windows.Forms.Label
    Friend WithEvents tabEditMobileRemark As System.Windows.Forms.TabPage
    Friend WithEvents frpEditMobileRemark As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents lnkEditMobileRemark As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpMobileRemarkDetails As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblMobileRemarkDetailsCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkRestrictionsRegistrationOptions As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkTypeCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkRestrictionsCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkReasonCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkDurationCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkType As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkReason As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkDuration As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkRestrictionsRegistrationOptionsCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkRestrictionsCategoriesCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkRestrictionsCategories As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkStatusUpdatesCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkStatusUpdates As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkResolveMessageCaption As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemarkResolveMessage As System.Windows.Forms.Label
    Friend WithEvents lblMobileRemark As System.Windows.Forms.Label
    Friend WithEvents lblRemarkRestrictionsRegistry As System.Windows.Forms.Label
    Friend WithEvents lblRemarkRestrictionsRegistryCaption As System.Windows.Forms.Label
    Friend WithEvents tlpAddDesktopRemark As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblNoDesktopRemarkAdded As System.Windows.Forms.Label
    Friend WithEvents lnkAddRemark As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpAddMobileRemark As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents frpEditDesktopRemark As Utils.UI.Forms.FramePanel
    Friend WithEvents flpEditDesktopRemarkActions As FlowLayoutPanel
    Friend WithEvents lnkRemoveDesktopRemark As LinkLabel
    Friend WithEvents flpEditMobileRemarkActions As FlowLayoutPanel
    Friend WithEvents lnkRemoveMobileRemark As LinkLabel
    Friend WithEvents lnkCopyDesktopRemark As LinkLabel
    Friend WithEvents lnkCopyMobileRemark As LinkLabel
End Class
