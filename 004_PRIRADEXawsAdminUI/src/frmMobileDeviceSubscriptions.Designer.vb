<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMobileDeviceSubscriptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMobileDeviceSubscriptions))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.frpSubscribedCategories = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblNoSubscriptions = New System.Windows.Forms.Label()
        Me.tblCategories = New System.Windows.Forms.TableLayoutPanel()
        Me.flpError = New System.Windows.Forms.FlowLayoutPanel()
        Me.pbxError = New System.Windows.Forms.PictureBox()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lnkShowError = New System.Windows.Forms.LinkLabel()
        Me.tblSelectedCategoriesActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.tspSubscribedCatgories = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiAdd = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tmiAddLocked = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmiAddUnlocked = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiRemoveCategory = New System.Windows.Forms.ToolStripButton()
        Me.tmiConvert = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tmiConvertToLocked = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmiConvertToUnlocked = New System.Windows.Forms.ToolStripMenuItem()
        Me.sbxSearch = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.dgvSubscribedCategories = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmForcedValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmForced = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmCategory = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpListFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkShowMore = New System.Windows.Forms.LinkLabel()
        Me.tblDeviceInformationContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.tblDeviceInformationLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRegistrationId = New System.Windows.Forms.Label()
        Me.lblRegistrationIdCaption = New System.Windows.Forms.Label()
        Me.lblPlatformCaption = New System.Windows.Forms.Label()
        Me.lblRegistrationdate = New System.Windows.Forms.Label()
        Me.lblRegistrationdateCaption = New System.Windows.Forms.Label()
        Me.pbxPlatform = New System.Windows.Forms.PictureBox()
        Me.lblDeviceModelCaption = New System.Windows.Forms.Label()
        Me.lblDeviceModel = New System.Windows.Forms.Label()
        Me.tblDeviceInformationRight = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLastActivity = New System.Windows.Forms.Label()
        Me.lblAppVersion = New System.Windows.Forms.Label()
        Me.lblRegistrationMethod = New System.Windows.Forms.Label()
        Me.lblRegistrationMethodCaption = New System.Windows.Forms.Label()
        Me.lblAppVersionCaption = New System.Windows.Forms.Label()
        Me.lblDeviceDescription = New System.Windows.Forms.Label()
        Me.lblLastActivityCaption = New System.Windows.Forms.Label()
        Me.lblDeviceDescriptionCaption = New System.Windows.Forms.Label()
        Me.lblSubscribedCategoriesHeader = New System.Windows.Forms.Label()
        Me.lblDeviceInformationHeader = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.tlpMain.SuspendLayout
        Me.frpSubscribedCategories.SuspendLayout
        Me.tblCategories.SuspendLayout
        Me.flpError.SuspendLayout
        CType(Me.pbxError,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tblSelectedCategoriesActions.SuspendLayout
        Me.tspSubscribedCatgories.SuspendLayout
        CType(Me.dgvSubscribedCategories,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tlpListFooter.SuspendLayout
        Me.tblDeviceInformationContainer.SuspendLayout
        Me.tblDeviceInformationLeft.SuspendLayout
        CType(Me.pbxPlatform,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tblDeviceInformationRight.SuspendLayout
        Me.tlpFormActions.SuspendLayout
        Me.SuspendLayout
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.frpSubscribedCategories, 0, 3)
        Me.tlpMain.Controls.Add(Me.tblDeviceInformationContainer, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblSubscribedCategoriesHeader, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblDeviceInformationHeader, 0, 0)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 4)
        Me.tlpMain.Name = "tlpMain"
        '
        'frpSubscribedCategories
        '
        Me.frpSubscribedCategories.Border = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.frpSubscribedCategories.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpSubscribedCategories.BorderWidth = 1
        Me.frpSubscribedCategories.Controls.Add(Me.lblNoSubscriptions)
        Me.frpSubscribedCategories.Controls.Add(Me.tblCategories)
        resources.ApplyResources(Me.frpSubscribedCategories, "frpSubscribedCategories")
        Me.frpSubscribedCategories.Name = "frpSubscribedCategories"
        '
        'lblNoSubscriptions
        '
        resources.ApplyResources(Me.lblNoSubscriptions, "lblNoSubscriptions")
        Me.lblNoSubscriptions.Name = "lblNoSubscriptions"
        '
        'tblCategories
        '
        resources.ApplyResources(Me.tblCategories, "tblCategories")
        Me.tblCategories.Controls.Add(Me.flpError, 0, 3)
        Me.tblCategories.Controls.Add(Me.tblSelectedCategoriesActions, 0, 0)
        Me.tblCategories.Controls.Add(Me.dgvSubscribedCategories, 0, 1)
        Me.tblCategories.Controls.Add(Me.tlpListFooter, 0, 2)
        Me.tblCategories.Name = "tblCategories"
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
        Me.pbxError.Image = My.Resources.Warning
        Me.pbxError.Name = "pbxError"
        Me.pbxError.TabStop = false
        '
        'lblError
        '
        resources.ApplyResources(Me.lblError, "lblError")
        Me.lblError.Name = "lblError"
        '
        'lnkShowError
        '
        Me.lnkShowError.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(255,Byte),Integer))
        resources.ApplyResources(Me.lnkShowError, "lnkShowError")
        Me.lnkShowError.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.lnkShowError.Name = "lnkShowError"
        Me.lnkShowError.TabStop = true
        Me.lnkShowError.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(255,Byte),Integer))
        '
        'tblSelectedCategoriesActions
        '
        resources.ApplyResources(Me.tblSelectedCategoriesActions, "tblSelectedCategoriesActions")
        Me.tblSelectedCategoriesActions.BackColor = System.Drawing.SystemColors.Control
        Me.tblSelectedCategoriesActions.Controls.Add(Me.btnRefresh, 2, 0)
        Me.tblSelectedCategoriesActions.Controls.Add(Me.tspSubscribedCatgories, 0, 0)
        Me.tblSelectedCategoriesActions.Controls.Add(Me.sbxSearch, 1, 0)
        Me.tblSelectedCategoriesActions.Name = "tblSelectedCategoriesActions"
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.BackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRefresh.FlatAppearance.BorderSize = 0
        Me.btnRefresh.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.Image = My.Resources.Refresh
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'tspSubscribedCatgories
        '
        resources.ApplyResources(Me.tspSubscribedCatgories, "tspSubscribedCatgories")
        Me.tspSubscribedCatgories.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspSubscribedCatgories.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiAdd, Me.ToolStripSeparator1, Me.tmiRemoveCategory, Me.tmiConvert})
        Me.tspSubscribedCatgories.Name = "tspSubscribedCatgories"
        Me.tspSubscribedCatgories.TabStop = true
        '
        'tmiAdd
        '
        Me.tmiAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiAdd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiAddLocked, Me.tmiAddUnlocked})
        resources.ApplyResources(Me.tmiAdd, "tmiAdd")
        Me.tmiAdd.Name = "tmiAdd"
        '
        'tmiAddLocked
        '
        Me.tmiAddLocked.Image = My.Resources.Lock
        Me.tmiAddLocked.Name = "tmiAddLocked"
        resources.ApplyResources(Me.tmiAddLocked, "tmiAddLocked")
        '
        'tmiAddUnlocked
        '
        Me.tmiAddUnlocked.Image = My.Resources.LockOpenGrayscale
        Me.tmiAddUnlocked.Name = "tmiAddUnlocked"
        resources.ApplyResources(Me.tmiAddUnlocked, "tmiAddUnlocked")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tmiRemoveCategory
        '
        Me.tmiRemoveCategory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiRemoveCategory.Name = "tmiRemoveCategory"
        resources.ApplyResources(Me.tmiRemoveCategory, "tmiRemoveCategory")
        '
        'tmiConvert
        '
        Me.tmiConvert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiConvert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiConvertToLocked, Me.tmiConvertToUnlocked})
        resources.ApplyResources(Me.tmiConvert, "tmiConvert")
        Me.tmiConvert.Name = "tmiConvert"
        '
        'tmiConvertToLocked
        '
        Me.tmiConvertToLocked.Image = My.Resources.Lock
        Me.tmiConvertToLocked.Name = "tmiConvertToLocked"
        resources.ApplyResources(Me.tmiConvertToLocked, "tmiConvertToLocked")
        '
        'tmiConvertToUnlocked
        '
        Me.tmiConvertToUnlocked.Image = My.Resources.LockOpenGrayscale
        Me.tmiConvertToUnlocked.Name = "tmiConvertToUnlocked"
        resources.ApplyResources(Me.tmiConvertToUnlocked, "tmiConvertToUnlocked")
        '
        'sbxSearch
        '
        Me.sbxSearch.AllowEmptySearch = true
        resources.ApplyResources(Me.sbxSearch, "sbxSearch")
        Me.sbxSearch.BackColor = System.Drawing.SystemColors.Window
        Me.sbxSearch.Name = "sbxSearch"
        '
        'dgvSubscribedCategories
        '
        Me.dgvSubscribedCategories.AllowUserToAddRows = false
        Me.dgvSubscribedCategories.AllowUserToDeleteRows = false
        Me.dgvSubscribedCategories.AllowUserToOrderColumns = true
        Me.dgvSubscribedCategories.AllowUserToResizeRows = false
        Me.dgvSubscribedCategories.BackgroundColor = System.Drawing.Color.White
        Me.dgvSubscribedCategories.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSubscribedCategories.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSubscribedCategories.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSubscribedCategories.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubscribedCategories.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmForcedValue, Me.clmForced, Me.clmCategory, Me.clmPath, Me.clmDescription})
        resources.ApplyResources(Me.dgvSubscribedCategories, "dgvSubscribedCategories")
        Me.dgvSubscribedCategories.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvSubscribedCategories.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvSubscribedCategories.GroupByColumn = Nothing
        Me.dgvSubscribedCategories.Name = "dgvSubscribedCategories"
        Me.dgvSubscribedCategories.ReadOnly = true
        Me.dgvSubscribedCategories.RowHeadersVisible = false
        Me.dgvSubscribedCategories.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSubscribedCategories.StandardTab = true
        '
        'clmID
        '
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = true
        '
        'clmForcedValue
        '
        resources.ApplyResources(Me.clmForcedValue, "clmForcedValue")
        Me.clmForcedValue.Name = "clmForcedValue"
        Me.clmForcedValue.ReadOnly = true
        '
        'clmForced
        '
        Me.clmForced.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.NullValue = "System.Drawing.Bitmap"
        Me.clmForced.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.clmForced, "clmForced")
        Me.clmForced.Name = "clmForced"
        Me.clmForced.ReadOnly = true
        Me.clmForced.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmForced.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmCategory
        '
        Me.clmCategory.FillWeight = 109.6296!
        resources.ApplyResources(Me.clmCategory, "clmCategory")
        Me.clmCategory.Name = "clmCategory"
        Me.clmCategory.ReadOnly = true
        '
        'clmPath
        '
        Me.clmPath.FillWeight = 99.39747!
        resources.ApplyResources(Me.clmPath, "clmPath")
        Me.clmPath.Name = "clmPath"
        Me.clmPath.ReadOnly = true
        '
        'clmDescription
        '
        Me.clmDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmDescription.FillWeight = 152.2633!
        resources.ApplyResources(Me.clmDescription, "clmDescription")
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = true
        '
        'tlpListFooter
        '
        resources.ApplyResources(Me.tlpListFooter, "tlpListFooter")
        Me.tlpListFooter.BackColor = System.Drawing.SystemColors.Control
        Me.tlpListFooter.Controls.Add(Me.lnkShowMore, 1, 0)
        Me.tlpListFooter.Name = "tlpListFooter"
        '
        'lnkShowMore
        '
        Me.lnkShowMore.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(255,Byte),Integer))
        resources.ApplyResources(Me.lnkShowMore, "lnkShowMore")
        Me.lnkShowMore.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.lnkShowMore.Name = "lnkShowMore"
        Me.lnkShowMore.TabStop = true
        Me.lnkShowMore.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(255,Byte),Integer))
        '
        'tblDeviceInformationContainer
        '
        resources.ApplyResources(Me.tblDeviceInformationContainer, "tblDeviceInformationContainer")
        Me.tblDeviceInformationContainer.Controls.Add(Me.tblDeviceInformationLeft, 0, 0)
        Me.tblDeviceInformationContainer.Controls.Add(Me.tblDeviceInformationRight, 1, 0)
        Me.tblDeviceInformationContainer.Name = "tblDeviceInformationContainer"
        '
        'tblDeviceInformationLeft
        '
        resources.ApplyResources(Me.tblDeviceInformationLeft, "tblDeviceInformationLeft")
        Me.tblDeviceInformationLeft.Controls.Add(Me.lblRegistrationId, 1, 0)
        Me.tblDeviceInformationLeft.Controls.Add(Me.lblRegistrationIdCaption, 0, 0)
        Me.tblDeviceInformationLeft.Controls.Add(Me.lblPlatformCaption, 0, 1)
        Me.tblDeviceInformationLeft.Controls.Add(Me.lblRegistrationdate, 1, 2)
        Me.tblDeviceInformationLeft.Controls.Add(Me.lblRegistrationdateCaption, 0, 2)
        Me.tblDeviceInformationLeft.Controls.Add(Me.pbxPlatform, 1, 1)
        Me.tblDeviceInformationLeft.Controls.Add(Me.lblDeviceModelCaption, 0, 3)
        Me.tblDeviceInformationLeft.Controls.Add(Me.lblDeviceModel, 1, 3)
        Me.tblDeviceInformationLeft.Name = "tblDeviceInformationLeft"
        '
        'lblRegistrationId
        '
        resources.ApplyResources(Me.lblRegistrationId, "lblRegistrationId")
        Me.lblRegistrationId.Name = "lblRegistrationId"
        '
        'lblRegistrationIdCaption
        '
        resources.ApplyResources(Me.lblRegistrationIdCaption, "lblRegistrationIdCaption")
        Me.lblRegistrationIdCaption.Name = "lblRegistrationIdCaption"
        '
        'lblPlatformCaption
        '
        resources.ApplyResources(Me.lblPlatformCaption, "lblPlatformCaption")
        Me.lblPlatformCaption.Name = "lblPlatformCaption"
        '
        'lblRegistrationdate
        '
        resources.ApplyResources(Me.lblRegistrationdate, "lblRegistrationdate")
        Me.lblRegistrationdate.Name = "lblRegistrationdate"
        '
        'lblRegistrationdateCaption
        '
        resources.ApplyResources(Me.lblRegistrationdateCaption, "lblRegistrationdateCaption")
        Me.lblRegistrationdateCaption.Name = "lblRegistrationdateCaption"
        '
        'pbxPlatform
        '
        Me.pbxPlatform.Image = My.Resources.DeviceAndroid
        resources.ApplyResources(Me.pbxPlatform, "pbxPlatform")
        Me.pbxPlatform.Name = "pbxPlatform"
        Me.pbxPlatform.TabStop = false
        '
        'lblDeviceModelCaption
        '
        resources.ApplyResources(Me.lblDeviceModelCaption, "lblDeviceModelCaption")
        Me.lblDeviceModelCaption.Name = "lblDeviceModelCaption"
        '
        'lblDeviceModel
        '
        Me.lblDeviceModel.AutoEllipsis = true
        resources.ApplyResources(Me.lblDeviceModel, "lblDeviceModel")
        Me.lblDeviceModel.Name = "lblDeviceModel"
        '
        'tblDeviceInformationRight
        '
        resources.ApplyResources(Me.tblDeviceInformationRight, "tblDeviceInformationRight")
        Me.tblDeviceInformationRight.Controls.Add(Me.lblLastActivity, 1, 2)
        Me.tblDeviceInformationRight.Controls.Add(Me.lblAppVersion, 1, 1)
        Me.tblDeviceInformationRight.Controls.Add(Me.lblRegistrationMethod, 1, 0)
        Me.tblDeviceInformationRight.Controls.Add(Me.lblRegistrationMethodCaption, 0, 0)
        Me.tblDeviceInformationRight.Controls.Add(Me.lblAppVersionCaption, 0, 1)
        Me.tblDeviceInformationRight.Controls.Add(Me.lblDeviceDescription, 1, 3)
        Me.tblDeviceInformationRight.Controls.Add(Me.lblLastActivityCaption, 0, 2)
        Me.tblDeviceInformationRight.Controls.Add(Me.lblDeviceDescriptionCaption, 0, 3)
        Me.tblDeviceInformationRight.Name = "tblDeviceInformationRight"
        '
        'lblLastActivity
        '
        resources.ApplyResources(Me.lblLastActivity, "lblLastActivity")
        Me.lblLastActivity.Name = "lblLastActivity"
        '
        'lblAppVersion
        '
        resources.ApplyResources(Me.lblAppVersion, "lblAppVersion")
        Me.lblAppVersion.Name = "lblAppVersion"
        '
        'lblRegistrationMethod
        '
        Me.lblRegistrationMethod.AutoEllipsis = true
        resources.ApplyResources(Me.lblRegistrationMethod, "lblRegistrationMethod")
        Me.lblRegistrationMethod.Name = "lblRegistrationMethod"
        '
        'lblRegistrationMethodCaption
        '
        resources.ApplyResources(Me.lblRegistrationMethodCaption, "lblRegistrationMethodCaption")
        Me.lblRegistrationMethodCaption.Name = "lblRegistrationMethodCaption"
        '
        'lblAppVersionCaption
        '
        resources.ApplyResources(Me.lblAppVersionCaption, "lblAppVersionCaption")
        Me.lblAppVersionCaption.Name = "lblAppVersionCaption"
        '
        'lblDeviceDescription
        '
        Me.lblDeviceDescription.AutoEllipsis = true
        resources.ApplyResources(Me.lblDeviceDescription, "lblDeviceDescription")
        Me.lblDeviceDescription.Name = "lblDeviceDescription"
        '
        'lblLastActivityCaption
        '
        resources.ApplyResources(Me.lblLastActivityCaption, "lblLastActivityCaption")
        Me.lblLastActivityCaption.Name = "lblLastActivityCaption"
        '
        'lblDeviceDescriptionCaption
        '
        resources.ApplyResources(Me.lblDeviceDescriptionCaption, "lblDeviceDescriptionCaption")
        Me.lblDeviceDescriptionCaption.Name = "lblDeviceDescriptionCaption"
        '
        'lblSubscribedCategoriesHeader
        '
        resources.ApplyResources(Me.lblSubscribedCategoriesHeader, "lblSubscribedCategoriesHeader")
        Me.lblSubscribedCategoriesHeader.Name = "lblSubscribedCategoriesHeader"
        '
        'lblDeviceInformationHeader
        '
        resources.ApplyResources(Me.lblDeviceInformationHeader, "lblDeviceInformationHeader")
        Me.lblDeviceInformationHeader.Name = "lblDeviceInformationHeader"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFormActions.Controls.Add(Me.btnClose, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = true
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.DeviceSubscriptions
        '
        'frmMobileDeviceSubscriptions
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpMain)
        Me.MinimizeBox = false
        Me.Name = "frmMobileDeviceSubscriptions"
        Me.ShowInTaskbar = false
        Me.tlpMain.ResumeLayout(false)
        Me.tlpMain.PerformLayout
        Me.frpSubscribedCategories.ResumeLayout(false)
        Me.frpSubscribedCategories.PerformLayout
        Me.tblCategories.ResumeLayout(false)
        Me.tblCategories.PerformLayout
        Me.flpError.ResumeLayout(false)
        Me.flpError.PerformLayout
        CType(Me.pbxError,System.ComponentModel.ISupportInitialize).EndInit
        Me.tblSelectedCategoriesActions.ResumeLayout(false)
        Me.tblSelectedCategoriesActions.PerformLayout
        Me.tspSubscribedCatgories.ResumeLayout(false)
        Me.tspSubscribedCatgories.PerformLayout
        CType(Me.dgvSubscribedCategories,System.ComponentModel.ISupportInitialize).EndInit
        Me.tlpListFooter.ResumeLayout(false)
        Me.tlpListFooter.PerformLayout
        Me.tblDeviceInformationContainer.ResumeLayout(false)
        Me.tblDeviceInformationContainer.PerformLayout
        Me.tblDeviceInformationLeft.ResumeLayout(false)
        Me.tblDeviceInformationLeft.PerformLayout
        CType(Me.pbxPlatform,System.ComponentModel.ISupportInitialize).EndInit
        Me.tblDeviceInformationRight.ResumeLayout(false)
        Me.tblDeviceInformationRight.PerformLayout
        Me.tlpFormActions.ResumeLayout(false)
        Me.tlpFormActions.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents sbxSearch As PRIRADEX.aws.Admin.UI.SearchBox
    Friend WithEvents tblCategories As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvSubscribedCategories As PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
    Friend WithEvents tspSubscribedCatgories As PRIRADEX.aws.Admin.UI.EnhancedToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmiRemoveCategory As System.Windows.Forms.ToolStripButton
    Friend WithEvents tblSelectedCategoriesActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents frpSubscribedCategories As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents lblRegistrationIdCaption As System.Windows.Forms.Label
    Friend WithEvents lblRegistrationId As System.Windows.Forms.Label
    Friend WithEvents lblRegistrationMethodCaption As System.Windows.Forms.Label
    Friend WithEvents lblRegistrationMethod As System.Windows.Forms.Label
    Friend WithEvents lblPlatformCaption As System.Windows.Forms.Label
    Friend WithEvents lblAppVersionCaption As System.Windows.Forms.Label
    Friend WithEvents lblAppVersion As System.Windows.Forms.Label
    Friend WithEvents lblRegistrationdateCaption As System.Windows.Forms.Label
    Friend WithEvents lblRegistrationdate As System.Windows.Forms.Label
    Friend WithEvents lblLastActivityCaption As System.Windows.Forms.Label
    Friend WithEvents lblLastActivity As System.Windows.Forms.Label
    Friend WithEvents lblDeviceDescriptionCaption As System.Windows.Forms.Label
    Friend WithEvents lblDeviceDescription As System.Windows.Forms.Label
    Friend WithEvents tblDeviceInformationContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tblDeviceInformationLeft As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tblDeviceInformationRight As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbxPlatform As System.Windows.Forms.PictureBox
    Friend WithEvents lblDeviceModelCaption As System.Windows.Forms.Label
    Friend WithEvents lblDeviceModel As System.Windows.Forms.Label
    Friend WithEvents lblSubscribedCategoriesHeader As System.Windows.Forms.Label
    Friend WithEvents lblDeviceInformationHeader As System.Windows.Forms.Label
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmForcedValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmForced As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmCategory As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tmiConvert As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tmiConvertToLocked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiConvertToUnlocked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiAdd As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tmiAddLocked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiAddUnlocked As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tlpListFooter As System.Windows.Forms.TableLayoutPanel
    Private WithEvents lnkShowMore As System.Windows.Forms.LinkLabel
    Private WithEvents flpError As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents pbxError As System.Windows.Forms.PictureBox
    Private WithEvents lblError As System.Windows.Forms.Label
    Private WithEvents lnkShowError As System.Windows.Forms.LinkLabel
    Private WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
    Friend WithEvents lblNoSubscriptions As System.Windows.Forms.Label
End Class
