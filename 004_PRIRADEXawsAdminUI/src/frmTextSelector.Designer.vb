<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextSelector))
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.frpSourceContainers = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.FramePanel2 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblEmpty = New System.Windows.Forms.Label()
        Me.spcTextSources = New System.Windows.Forms.SplitContainer()
        Me.tlpTextSelection = New System.Windows.Forms.TableLayoutPanel()
        Me.frpTextSelection = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.cbxOverwriteTexts = New System.Windows.Forms.CheckBox()
        Me.pbxSeparator = New System.Windows.Forms.PictureBox()
        Me.lblSelectionTitle = New System.Windows.Forms.Label()
        Me.frpFragmentSelection = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpFragmentSelectionActions = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkSelectAll = New System.Windows.Forms.LinkLabel()
        Me.lnkDeselectAll = New System.Windows.Forms.LinkLabel()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.tvwSourceContainers = New PRIRADEX.aws.Admin.UI.EnhancedTreeView()
        Me.dgvTextSources = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmTextSourceType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTextSourceTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemarkPresentationType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmRemarkPresentationTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTextSourceClientType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmTextSourceClientTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTextSourceTitle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTextSourceStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmTextSourceStatusValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStartTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEndTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTextSourceSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvTextSelection = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmTextApply = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmTextLanguage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTextContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tvwFragments = New PRIRADEX.aws.Admin.UI.EnhancedTreeView()
        Me.sbxSearch = New PRIRADEX.aws.Admin.UI.SearchBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.frpSourceContainers.SuspendLayout()
        Me.FramePanel2.SuspendLayout()
        CType(Me.spcTextSources, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTextSources.Panel1.SuspendLayout()
        Me.spcTextSources.Panel2.SuspendLayout()
        Me.spcTextSources.SuspendLayout()
        Me.tlpTextSelection.SuspendLayout()
        Me.frpTextSelection.SuspendLayout()
        CType(Me.pbxSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frpFragmentSelection.SuspendLayout()
        Me.tlpFragmentSelectionActions.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        CType(Me.dgvTextSources, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTextSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.SplitContainer1, 2)
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.frpSourceContainers)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.FramePanel2)
        '
        'frpSourceContainers
        '
        Me.frpSourceContainers.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpSourceContainers.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpSourceContainers.BorderWidth = 1
        Me.frpSourceContainers.Controls.Add(Me.tvwSourceContainers)
        resources.ApplyResources(Me.frpSourceContainers, "frpSourceContainers")
        Me.frpSourceContainers.Name = "frpSourceContainers"
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.TreeNodeImageList, "TreeNodeImageList")
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'FramePanel2
        '
        Me.FramePanel2.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel2.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel2.BorderWidth = 1
        Me.FramePanel2.Controls.Add(Me.lblEmpty)
        Me.FramePanel2.Controls.Add(Me.spcTextSources)
        resources.ApplyResources(Me.FramePanel2, "FramePanel2")
        Me.FramePanel2.Name = "FramePanel2"
        '
        'lblEmpty
        '
        resources.ApplyResources(Me.lblEmpty, "lblEmpty")
        Me.lblEmpty.BackColor = System.Drawing.Color.White
        Me.lblEmpty.Name = "lblEmpty"
        '
        'spcTextSources
        '
        resources.ApplyResources(Me.spcTextSources, "spcTextSources")
        Me.spcTextSources.Name = "spcTextSources"
        '
        'spcTextSources.Panel1
        '
        Me.spcTextSources.Panel1.Controls.Add(Me.dgvTextSources)
        '
        'spcTextSources.Panel2
        '
        Me.spcTextSources.Panel2.Controls.Add(Me.tlpTextSelection)
        '
        'tlpTextSelection
        '
        Me.tlpTextSelection.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        resources.ApplyResources(Me.tlpTextSelection, "tlpTextSelection")
        Me.tlpTextSelection.Controls.Add(Me.frpTextSelection, 0, 2)
        Me.tlpTextSelection.Controls.Add(Me.cbxOverwriteTexts, 0, 4)
        Me.tlpTextSelection.Controls.Add(Me.pbxSeparator, 0, 0)
        Me.tlpTextSelection.Controls.Add(Me.lblSelectionTitle, 0, 1)
        Me.tlpTextSelection.Controls.Add(Me.frpFragmentSelection, 0, 2)
        Me.tlpTextSelection.Controls.Add(Me.tlpFragmentSelectionActions, 1, 3)
        Me.tlpTextSelection.Name = "tlpTextSelection"
        '
        'frpTextSelection
        '
        Me.frpTextSelection.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpTextSelection.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpTextSelection.BorderWidth = 1
        Me.frpTextSelection.Controls.Add(Me.dgvTextSelection)
        resources.ApplyResources(Me.frpTextSelection, "frpTextSelection")
        Me.frpTextSelection.Name = "frpTextSelection"
        '
        'cbxOverwriteTexts
        '
        resources.ApplyResources(Me.cbxOverwriteTexts, "cbxOverwriteTexts")
        Me.cbxOverwriteTexts.Checked = True
        Me.cbxOverwriteTexts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tlpTextSelection.SetColumnSpan(Me.cbxOverwriteTexts, 2)
        Me.cbxOverwriteTexts.Name = "cbxOverwriteTexts"
        Me.cbxOverwriteTexts.UseVisualStyleBackColor = True
        '
        'pbxSeparator
        '
        Me.pbxSeparator.BackgroundImage = My.Resources.Resources.SubPanelBackgroundHorizontal
        Me.tlpTextSelection.SetColumnSpan(Me.pbxSeparator, 2)
        resources.ApplyResources(Me.pbxSeparator, "pbxSeparator")
        Me.pbxSeparator.Name = "pbxSeparator"
        Me.pbxSeparator.TabStop = False
        '
        'lblSelectionTitle
        '
        resources.ApplyResources(Me.lblSelectionTitle, "lblSelectionTitle")
        Me.tlpTextSelection.SetColumnSpan(Me.lblSelectionTitle, 2)
        Me.lblSelectionTitle.Name = "lblSelectionTitle"
        '
        'frpFragmentSelection
        '
        Me.frpFragmentSelection.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpFragmentSelection.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpFragmentSelection.BorderWidth = 1
        Me.frpFragmentSelection.Controls.Add(Me.tvwFragments)
        resources.ApplyResources(Me.frpFragmentSelection, "frpFragmentSelection")
        Me.frpFragmentSelection.Name = "frpFragmentSelection"
        '
        'tlpFragmentSelectionActions
        '
        resources.ApplyResources(Me.tlpFragmentSelectionActions, "tlpFragmentSelectionActions")
        Me.tlpFragmentSelectionActions.Controls.Add(Me.lnkSelectAll, 1, 0)
        Me.tlpFragmentSelectionActions.Controls.Add(Me.lnkDeselectAll, 2, 0)
        Me.tlpFragmentSelectionActions.Name = "tlpFragmentSelectionActions"
        '
        'lnkSelectAll
        '
        Me.lnkSelectAll.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkSelectAll, "lnkSelectAll")
        Me.lnkSelectAll.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkSelectAll.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkSelectAll.Name = "lnkSelectAll"
        Me.lnkSelectAll.TabStop = True
        Me.lnkSelectAll.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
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
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.sbxSearch, 1, 0)
        Me.tlpContent.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpContent.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Controls.Add(Me.btnApply, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'lblCaption
        '
        resources.ApplyResources(Me.lblCaption, "lblCaption")
        Me.lblCaption.Name = "lblCaption"
        '
        'tvwSourceContainers
        '
        Me.tvwSourceContainers.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tvwSourceContainers, "tvwSourceContainers")
        Me.tvwSourceContainers.DragHighlightColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tvwSourceContainers.FullRowSelect = True
        Me.tvwSourceContainers.HideSelection = False
        Me.tvwSourceContainers.ImageList = Me.TreeNodeImageList
        Me.tvwSourceContainers.Name = "tvwSourceContainers"
        Me.tvwSourceContainers.ShowLines = False
        '
        'dgvTextSources
        '
        Me.dgvTextSources.AllowUserToAddRows = False
        Me.dgvTextSources.AllowUserToDeleteRows = False
        Me.dgvTextSources.AllowUserToOrderColumns = True
        Me.dgvTextSources.AllowUserToResizeRows = False
        Me.dgvTextSources.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTextSources.BackgroundColor = System.Drawing.Color.White
        Me.dgvTextSources.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTextSources.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTextSources.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvTextSources.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTextSources.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTextSourceType, Me.clmId, Me.clmTextSourceTypeValue, Me.clmRemarkPresentationType, Me.clmRemarkPresentationTypeValue, Me.clmTextSourceClientType, Me.clmTextSourceClientTypeValue, Me.clmTextSourceTitle, Me.clmTextSourceStatus, Me.clmTextSourceStatusValue, Me.clmStartTime, Me.clmEndTime, Me.clmTextSourceSource})
        resources.ApplyResources(Me.dgvTextSources, "dgvTextSources")
        Me.dgvTextSources.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvTextSources.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvTextSources.GroupByColumn = Nothing
        Me.dgvTextSources.MultiSelect = False
        Me.dgvTextSources.Name = "dgvTextSources"
        Me.dgvTextSources.ReadOnly = True
        Me.dgvTextSources.RowHeadersVisible = False
        Me.dgvTextSources.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTextSources.StandardTab = True
        '
        'clmTextSourceType
        '
        Me.clmTextSourceType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmTextSourceType.FillWeight = 55.20305!
        resources.ApplyResources(Me.clmTextSourceType, "clmTextSourceType")
        Me.clmTextSourceType.Name = "clmTextSourceType"
        Me.clmTextSourceType.ReadOnly = True
        Me.clmTextSourceType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmTextSourceType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmId
        '
        resources.ApplyResources(Me.clmId, "clmId")
        Me.clmId.Name = "clmId"
        Me.clmId.ReadOnly = True
        '
        'clmTextSourceTypeValue
        '
        resources.ApplyResources(Me.clmTextSourceTypeValue, "clmTextSourceTypeValue")
        Me.clmTextSourceTypeValue.Name = "clmTextSourceTypeValue"
        Me.clmTextSourceTypeValue.ReadOnly = True
        '
        'clmRemarkPresentationType
        '
        Me.clmRemarkPresentationType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRemarkPresentationType, "clmRemarkPresentationType")
        Me.clmRemarkPresentationType.Name = "clmRemarkPresentationType"
        Me.clmRemarkPresentationType.ReadOnly = True
        Me.clmRemarkPresentationType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmRemarkPresentationType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmRemarkPresentationTypeValue
        '
        resources.ApplyResources(Me.clmRemarkPresentationTypeValue, "clmRemarkPresentationTypeValue")
        Me.clmRemarkPresentationTypeValue.Name = "clmRemarkPresentationTypeValue"
        Me.clmRemarkPresentationTypeValue.ReadOnly = True
        '
        'clmTextSourceClientType
        '
        Me.clmTextSourceClientType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTextSourceClientType, "clmTextSourceClientType")
        Me.clmTextSourceClientType.Name = "clmTextSourceClientType"
        Me.clmTextSourceClientType.ReadOnly = True
        Me.clmTextSourceClientType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmTextSourceClientType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmTextSourceClientTypeValue
        '
        resources.ApplyResources(Me.clmTextSourceClientTypeValue, "clmTextSourceClientTypeValue")
        Me.clmTextSourceClientTypeValue.Name = "clmTextSourceClientTypeValue"
        Me.clmTextSourceClientTypeValue.ReadOnly = True
        '
        'clmTextSourceTitle
        '
        Me.clmTextSourceTitle.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmTextSourceTitle.FillWeight = 184.2502!
        resources.ApplyResources(Me.clmTextSourceTitle, "clmTextSourceTitle")
        Me.clmTextSourceTitle.Name = "clmTextSourceTitle"
        Me.clmTextSourceTitle.ReadOnly = True
        '
        'clmTextSourceStatus
        '
        Me.clmTextSourceStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmTextSourceStatus.FillWeight = 55.20305!
        resources.ApplyResources(Me.clmTextSourceStatus, "clmTextSourceStatus")
        Me.clmTextSourceStatus.Name = "clmTextSourceStatus"
        Me.clmTextSourceStatus.ReadOnly = True
        Me.clmTextSourceStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmTextSourceStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmTextSourceStatusValue
        '
        Me.clmTextSourceStatusValue.FillWeight = 15.78812!
        resources.ApplyResources(Me.clmTextSourceStatusValue, "clmTextSourceStatusValue")
        Me.clmTextSourceStatusValue.Name = "clmTextSourceStatusValue"
        Me.clmTextSourceStatusValue.ReadOnly = True
        '
        'clmStartTime
        '
        Me.clmStartTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmStartTime.FillWeight = 279.1878!
        resources.ApplyResources(Me.clmStartTime, "clmStartTime")
        Me.clmStartTime.Name = "clmStartTime"
        Me.clmStartTime.ReadOnly = True
        Me.clmStartTime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmEndTime
        '
        Me.clmEndTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmEndTime.FillWeight = 55.20305!
        resources.ApplyResources(Me.clmEndTime, "clmEndTime")
        Me.clmEndTime.Name = "clmEndTime"
        Me.clmEndTime.ReadOnly = True
        Me.clmEndTime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmTextSourceSource
        '
        Me.clmTextSourceSource.FillWeight = 55.16473!
        resources.ApplyResources(Me.clmTextSourceSource, "clmTextSourceSource")
        Me.clmTextSourceSource.Name = "clmTextSourceSource"
        Me.clmTextSourceSource.ReadOnly = True
        '
        'dgvTextSelection
        '
        Me.dgvTextSelection.AllowUserToAddRows = False
        Me.dgvTextSelection.AllowUserToDeleteRows = False
        Me.dgvTextSelection.AllowUserToOrderColumns = True
        Me.dgvTextSelection.AllowUserToResizeRows = False
        Me.dgvTextSelection.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTextSelection.BackgroundColor = System.Drawing.Color.White
        Me.dgvTextSelection.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTextSelection.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTextSelection.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvTextSelection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTextSelection.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTextApply, Me.clmTextLanguage, Me.clmTextContent})
        resources.ApplyResources(Me.dgvTextSelection, "dgvTextSelection")
        Me.dgvTextSelection.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvTextSelection.GroupByColumn = Nothing
        Me.dgvTextSelection.MultiSelect = False
        Me.dgvTextSelection.Name = "dgvTextSelection"
        Me.dgvTextSelection.RowHeadersVisible = False
        Me.dgvTextSelection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTextSelection.StandardTab = True
        '
        'clmTextApply
        '
        Me.clmTextApply.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmTextApply.FillWeight = 20.30457!
        Me.clmTextApply.Frozen = True
        resources.ApplyResources(Me.clmTextApply, "clmTextApply")
        Me.clmTextApply.Name = "clmTextApply"
        Me.clmTextApply.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'clmTextLanguage
        '
        Me.clmTextLanguage.FillWeight = 75.06531!
        resources.ApplyResources(Me.clmTextLanguage, "clmTextLanguage")
        Me.clmTextLanguage.Name = "clmTextLanguage"
        Me.clmTextLanguage.ReadOnly = True
        '
        'clmTextContent
        '
        Me.clmTextContent.FillWeight = 204.6301!
        resources.ApplyResources(Me.clmTextContent, "clmTextContent")
        Me.clmTextContent.Name = "clmTextContent"
        Me.clmTextContent.ReadOnly = True
        '
        'tvwFragments
        '
        Me.tvwFragments.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tvwFragments, "tvwFragments")
        Me.tvwFragments.DragHighlightColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tvwFragments.FullRowSelect = True
        Me.tvwFragments.HideSelection = False
        Me.tvwFragments.ImageList = Me.TreeNodeImageList
        Me.tvwFragments.Name = "tvwFragments"
        Me.tvwFragments.ShowLines = False
        '
        'sbxSearch
        '
        Me.sbxSearch.AllowEmptySearch = False
        resources.ApplyResources(Me.sbxSearch, "sbxSearch")
        Me.sbxSearch.BackColor = System.Drawing.SystemColors.Window
        Me.sbxSearch.Name = "sbxSearch"
        '
        'frmTextSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MinimizeBox = False
        Me.Name = "frmTextSelector"
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.frpSourceContainers.ResumeLayout(False)
        Me.FramePanel2.ResumeLayout(False)
        Me.FramePanel2.PerformLayout()
        Me.spcTextSources.Panel1.ResumeLayout(False)
        Me.spcTextSources.Panel2.ResumeLayout(False)
        CType(Me.spcTextSources, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTextSources.ResumeLayout(False)
        Me.tlpTextSelection.ResumeLayout(False)
        Me.tlpTextSelection.PerformLayout()
        Me.frpTextSelection.ResumeLayout(False)
        CType(Me.pbxSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frpFragmentSelection.ResumeLayout(False)
        Me.tlpFragmentSelectionActions.ResumeLayout(False)
        Me.tlpFragmentSelectionActions.PerformLayout()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        CType(Me.dgvTextSources, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTextSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents frpSourceContainers As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tvwSourceContainers As EnhancedTreeView
    Friend WithEvents TreeNodeImageList As ImageList
    Friend WithEvents FramePanel2 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents lblEmpty As Label
    Friend WithEvents dgvTextSources As GuidKeyDataGridView
    Friend WithEvents cbxOverwriteTexts As CheckBox
    Friend WithEvents lblCaption As Label
    Friend WithEvents tlpTextSelection As TableLayoutPanel
    Friend WithEvents pbxSeparator As PictureBox
    Friend WithEvents lblSelectionTitle As Label
    Friend WithEvents tvwFragments As EnhancedTreeView
    Friend WithEvents frpFragmentSelection As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents frpTextSelection As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents dgvTextSelection As GuidKeyDataGridView
    Friend WithEvents spcTextSources As SplitContainer
    Friend WithEvents btnApply As Button
    Friend WithEvents clmTextSourceType As DataGridViewImageColumn
    Friend WithEvents clmId As DataGridViewTextBoxColumn
    Friend WithEvents clmTextSourceTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents clmRemarkPresentationType As DataGridViewImageColumn
    Friend WithEvents clmRemarkPresentationTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents clmTextSourceClientType As DataGridViewImageColumn
    Friend WithEvents clmTextSourceClientTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents clmTextSourceTitle As DataGridViewTextBoxColumn
    Friend WithEvents clmTextSourceStatus As DataGridViewImageColumn
    Friend WithEvents clmTextSourceStatusValue As DataGridViewTextBoxColumn
    Friend WithEvents clmStartTime As DataGridViewTextBoxColumn
    Friend WithEvents clmEndTime As DataGridViewTextBoxColumn
    Friend WithEvents clmTextSourceSource As DataGridViewTextBoxColumn
    Friend WithEvents sbxSearch As SearchBox
    Friend WithEvents tlpFragmentSelectionActions As TableLayoutPanel
    Friend WithEvents lnkSelectAll As LinkLabel
    Friend WithEvents lnkDeselectAll As LinkLabel
    Friend WithEvents clmTextApply As DataGridViewCheckBoxColumn
    Friend WithEvents clmTextLanguage As DataGridViewTextBoxColumn
    Friend WithEvents clmTextContent As DataGridViewTextBoxColumn
End Class
