<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailContentSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailContentSelector))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSendMail = New System.Windows.Forms.Button()
        Me.rdbRemark = New System.Windows.Forms.RadioButton()
        Me.rdbWarning = New System.Windows.Forms.RadioButton()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.rdbStatusUpdate = New System.Windows.Forms.RadioButton()
        Me.rdbResolveMessage = New System.Windows.Forms.RadioButton()
        Me.tlpContentSelection = New System.Windows.Forms.TableLayoutPanel()
        Me.frpRecipients = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpRecipients = New System.Windows.Forms.TableLayoutPanel()
        Me.lvwRecipients = New PRIRADEX.Utils.UI.Forms.ListView()
        Me.clmRecipient = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmAlreadyReceived = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblSelectionDesc = New System.Windows.Forms.Label()
        Me.frpSelection = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.flpRemarkFragmentSelection = New System.Windows.Forms.FlowLayoutPanel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.frpContentSelectionSeparator = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblRecipientDesc = New System.Windows.Forms.Label()
        Me.lblSelectionTitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tlpConent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpRemarks = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlRemarks = New System.Windows.Forms.Panel()
        Me.lblNoRemarks = New System.Windows.Forms.Label()
        Me.lvwRemarks = New PRIRADEX.Utils.UI.Forms.ListView()
        Me.clmRemarkReason = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmRecipients = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSelectedContent = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmRemarkLastModified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imlRemarks = New System.Windows.Forms.ImageList(Me.components)
        Me.frpMain = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tmrDeselectionDelay = New System.Windows.Forms.Timer(Me.components)
        Me.tspRecipients = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiAddRecipient = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiRemoveRecipient = New System.Windows.Forms.ToolStripButton()
        Me.tmiDetails = New System.Windows.Forms.ToolStripButton()
        Me.tmiPreview = New System.Windows.Forms.ToolStripButton()
        Me.dgvSelection = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTimeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmMessage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContentSelection.SuspendLayout()
        Me.frpRecipients.SuspendLayout()
        Me.tlpRecipients.SuspendLayout()
        Me.frpSelection.SuspendLayout()
        Me.flpRemarkFragmentSelection.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tlpConent.SuspendLayout()
        Me.tlpRemarks.SuspendLayout()
        Me.pnlRemarks.SuspendLayout()
        Me.frpMain.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.tspRecipients.SuspendLayout()
        CType(Me.dgvSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSendMail
        '
        resources.ApplyResources(Me.btnSendMail, "btnSendMail")
        Me.btnSendMail.BackColor = System.Drawing.SystemColors.Control
        Me.btnSendMail.Name = "btnSendMail"
        Me.btnSendMail.UseVisualStyleBackColor = True
        '
        'rdbRemark
        '
        resources.ApplyResources(Me.rdbRemark, "rdbRemark")
        Me.rdbRemark.Name = "rdbRemark"
        Me.rdbRemark.UseVisualStyleBackColor = False
        '
        'rdbWarning
        '
        resources.ApplyResources(Me.rdbWarning, "rdbWarning")
        Me.rdbWarning.Name = "rdbWarning"
        Me.rdbWarning.UseVisualStyleBackColor = True
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'rdbStatusUpdate
        '
        resources.ApplyResources(Me.rdbStatusUpdate, "rdbStatusUpdate")
        Me.rdbStatusUpdate.Name = "rdbStatusUpdate"
        Me.rdbStatusUpdate.UseVisualStyleBackColor = True
        '
        'rdbResolveMessage
        '
        resources.ApplyResources(Me.rdbResolveMessage, "rdbResolveMessage")
        Me.rdbResolveMessage.Name = "rdbResolveMessage"
        Me.rdbResolveMessage.UseVisualStyleBackColor = True
        '
        'tlpContentSelection
        '
        Me.tlpContentSelection.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        resources.ApplyResources(Me.tlpContentSelection, "tlpContentSelection")
        Me.tlpContentSelection.Controls.Add(Me.frpRecipients, 3, 3)
        Me.tlpContentSelection.Controls.Add(Me.lblSelectionDesc, 0, 2)
        Me.tlpContentSelection.Controls.Add(Me.frpSelection, 1, 3)
        Me.tlpContentSelection.Controls.Add(Me.flpRemarkFragmentSelection, 0, 3)
        Me.tlpContentSelection.Controls.Add(Me.PictureBox3, 0, 0)
        Me.tlpContentSelection.Controls.Add(Me.frpContentSelectionSeparator, 2, 2)
        Me.tlpContentSelection.Controls.Add(Me.lblRecipientDesc, 3, 2)
        Me.tlpContentSelection.Controls.Add(Me.lblSelectionTitle, 0, 1)
        Me.tlpContentSelection.Name = "tlpContentSelection"
        '
        'frpRecipients
        '
        Me.frpRecipients.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.frpRecipients.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpRecipients.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpRecipients.BorderWidth = 0
        Me.frpRecipients.Controls.Add(Me.tlpRecipients)
        resources.ApplyResources(Me.frpRecipients, "frpRecipients")
        Me.frpRecipients.Name = "frpRecipients"
        '
        'tlpRecipients
        '
        resources.ApplyResources(Me.tlpRecipients, "tlpRecipients")
        Me.tlpRecipients.Controls.Add(Me.lvwRecipients, 0, 1)
        Me.tlpRecipients.Controls.Add(Me.tspRecipients, 0, 0)
        Me.tlpRecipients.Name = "tlpRecipients"
        '
        'lvwRecipients
        '
        Me.lvwRecipients.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwRecipients.CheckBoxes = True
        Me.lvwRecipients.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmRecipient, Me.clmAlreadyReceived})
        resources.ApplyResources(Me.lvwRecipients, "lvwRecipients")
        Me.lvwRecipients.FullRowSelect = True
        Me.lvwRecipients.HideSelection = False
        Me.lvwRecipients.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("lvwRecipients.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRecipients.Items1"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRecipients.Items2"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRecipients.Items3"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRecipients.Items4"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRecipients.Items5"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRecipients.Items6"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRecipients.Items7"), System.Windows.Forms.ListViewItem)})
        Me.lvwRecipients.Name = "lvwRecipients"
        Me.lvwRecipients.ShowItemToolTips = True
        Me.lvwRecipients.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwRecipients.UseCompatibleStateImageBehavior = False
        Me.lvwRecipients.View = System.Windows.Forms.View.Details
        '
        'clmRecipient
        '
        resources.ApplyResources(Me.clmRecipient, "clmRecipient")
        '
        'clmAlreadyReceived
        '
        resources.ApplyResources(Me.clmAlreadyReceived, "clmAlreadyReceived")
        '
        'lblSelectionDesc
        '
        resources.ApplyResources(Me.lblSelectionDesc, "lblSelectionDesc")
        Me.tlpContentSelection.SetColumnSpan(Me.lblSelectionDesc, 2)
        Me.lblSelectionDesc.Name = "lblSelectionDesc"
        '
        'frpSelection
        '
        Me.frpSelection.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.frpSelection.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpSelection.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpSelection.BorderWidth = 0
        Me.frpSelection.Controls.Add(Me.dgvSelection)
        resources.ApplyResources(Me.frpSelection, "frpSelection")
        Me.frpSelection.Name = "frpSelection"
        '
        'flpRemarkFragmentSelection
        '
        resources.ApplyResources(Me.flpRemarkFragmentSelection, "flpRemarkFragmentSelection")
        Me.flpRemarkFragmentSelection.Controls.Add(Me.rdbRemark)
        Me.flpRemarkFragmentSelection.Controls.Add(Me.rdbWarning)
        Me.flpRemarkFragmentSelection.Controls.Add(Me.rdbStatusUpdate)
        Me.flpRemarkFragmentSelection.Controls.Add(Me.rdbResolveMessage)
        Me.flpRemarkFragmentSelection.Name = "flpRemarkFragmentSelection"
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = My.Resources.Resources.SubPanelBackgroundHorizontal
        Me.tlpContentSelection.SetColumnSpan(Me.PictureBox3, 4)
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'frpContentSelectionSeparator
        '
        resources.ApplyResources(Me.frpContentSelectionSeparator, "frpContentSelectionSeparator")
        Me.frpContentSelectionSeparator.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.frpContentSelectionSeparator.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpContentSelectionSeparator.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpContentSelectionSeparator.BorderWidth = 0
        Me.frpContentSelectionSeparator.Name = "frpContentSelectionSeparator"
        Me.tlpContentSelection.SetRowSpan(Me.frpContentSelectionSeparator, 2)
        '
        'lblRecipientDesc
        '
        resources.ApplyResources(Me.lblRecipientDesc, "lblRecipientDesc")
        Me.lblRecipientDesc.Name = "lblRecipientDesc"
        '
        'lblSelectionTitle
        '
        resources.ApplyResources(Me.lblSelectionTitle, "lblSelectionTitle")
        Me.tlpContentSelection.SetColumnSpan(Me.lblSelectionTitle, 4)
        Me.lblSelectionTitle.Name = "lblSelectionTitle"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lnkHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnSendMail)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'tlpConent
        '
        resources.ApplyResources(Me.tlpConent, "tlpConent")
        Me.tlpConent.Controls.Add(Me.tlpRemarks, 0, 0)
        Me.tlpConent.Controls.Add(Me.tlpContentSelection, 0, 1)
        Me.tlpConent.Name = "tlpConent"
        '
        'tlpRemarks
        '
        Me.tlpRemarks.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.tlpRemarks, "tlpRemarks")
        Me.tlpRemarks.Controls.Add(Me.pnlRemarks, 0, 0)
        Me.tlpRemarks.Name = "tlpRemarks"
        '
        'pnlRemarks
        '
        Me.pnlRemarks.Controls.Add(Me.lblNoRemarks)
        Me.pnlRemarks.Controls.Add(Me.lvwRemarks)
        resources.ApplyResources(Me.pnlRemarks, "pnlRemarks")
        Me.pnlRemarks.Name = "pnlRemarks"
        '
        'lblNoRemarks
        '
        resources.ApplyResources(Me.lblNoRemarks, "lblNoRemarks")
        Me.lblNoRemarks.Name = "lblNoRemarks"
        '
        'lvwRemarks
        '
        Me.lvwRemarks.AllowColumnReorder = True
        Me.lvwRemarks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwRemarks.CheckBoxes = True
        Me.lvwRemarks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmRemarkReason, Me.clmRecipients, Me.clmSelectedContent, Me.clmRemarkLastModified})
        resources.ApplyResources(Me.lvwRemarks, "lvwRemarks")
        Me.lvwRemarks.FullRowSelect = True
        Me.lvwRemarks.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {CType(resources.GetObject("lvwRemarks.Groups"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("lvwRemarks.Groups1"), System.Windows.Forms.ListViewGroup)})
        Me.lvwRemarks.HideSelection = False
        Me.lvwRemarks.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("lvwRemarks.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRemarks.Items1"), System.Windows.Forms.ListViewItem)})
        Me.lvwRemarks.MultiSelect = False
        Me.lvwRemarks.Name = "lvwRemarks"
        Me.lvwRemarks.ShowItemToolTips = True
        Me.lvwRemarks.SmallImageList = Me.imlRemarks
        Me.lvwRemarks.UseCompatibleStateImageBehavior = False
        Me.lvwRemarks.View = System.Windows.Forms.View.Details
        '
        'clmRemarkReason
        '
        resources.ApplyResources(Me.clmRemarkReason, "clmRemarkReason")
        '
        'clmRecipients
        '
        resources.ApplyResources(Me.clmRecipients, "clmRecipients")
        '
        'clmSelectedContent
        '
        resources.ApplyResources(Me.clmSelectedContent, "clmSelectedContent")
        '
        'clmRemarkLastModified
        '
        resources.ApplyResources(Me.clmRemarkLastModified, "clmRemarkLastModified")
        '
        'imlRemarks
        '
        Me.imlRemarks.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        resources.ApplyResources(Me.imlRemarks, "imlRemarks")
        Me.imlRemarks.TransparentColor = System.Drawing.Color.Transparent
        '
        'frpMain
        '
        resources.ApplyResources(Me.frpMain, "frpMain")
        Me.frpMain.BackColor = System.Drawing.SystemColors.Control
        Me.frpMain.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpMain.BorderColor = System.Drawing.SystemColors.Control
        Me.frpMain.BorderWidth = 1
        Me.frpMain.Controls.Add(Me.tlpConent)
        Me.frpMain.Name = "frpMain"
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.frpMain, 0, 0)
        Me.tlpMain.Name = "tlpMain"
        '
        'tmrDeselectionDelay
        '
        '
        'tspRecipients
        '
        Me.tspRecipients.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspRecipients.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiAddRecipient, Me.ToolStripSeparator1, Me.tmiRemoveRecipient, Me.tmiDetails, Me.tmiPreview})
        resources.ApplyResources(Me.tspRecipients, "tspRecipients")
        Me.tspRecipients.Name = "tspRecipients"
        Me.tspRecipients.Stretch = True
        Me.tspRecipients.TabStop = True
        '
        'tmiAddRecipient
        '
        Me.tmiAddRecipient.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiAddRecipient, "tmiAddRecipient")
        Me.tmiAddRecipient.Name = "tmiAddRecipient"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tmiRemoveRecipient
        '
        Me.tmiRemoveRecipient.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiRemoveRecipient, "tmiRemoveRecipient")
        Me.tmiRemoveRecipient.Name = "tmiRemoveRecipient"
        '
        'tmiDetails
        '
        Me.tmiDetails.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiDetails, "tmiDetails")
        Me.tmiDetails.Name = "tmiDetails"
        '
        'tmiPreview
        '
        Me.tmiPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiPreview, "tmiPreview")
        Me.tmiPreview.Name = "tmiPreview"
        '
        'dgvSelection
        '
        Me.dgvSelection.AllowUserToAddRows = False
        Me.dgvSelection.AllowUserToDeleteRows = False
        Me.dgvSelection.AllowUserToResizeRows = False
        Me.dgvSelection.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSelection.BackgroundColor = System.Drawing.Color.White
        Me.dgvSelection.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSelection.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelection.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSelection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSelection.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmType, Me.clmObject, Me.clmTimeValue, Me.clmMessage, Me.clmTime})
        resources.ApplyResources(Me.dgvSelection, "dgvSelection")
        Me.dgvSelection.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvSelection.GroupByColumn = Nothing
        Me.dgvSelection.MultiSelect = False
        Me.dgvSelection.Name = "dgvSelection"
        Me.dgvSelection.ReadOnly = True
        Me.dgvSelection.RowHeadersVisible = False
        Me.dgvSelection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSelection.StandardTab = True
        '
        'clmType
        '
        Me.clmType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmType.FillWeight = 20.30457!
        resources.ApplyResources(Me.clmType, "clmType")
        Me.clmType.Image = My.Resources.Resources.RemarkTypeWarningSmall
        Me.clmType.Name = "clmType"
        Me.clmType.ReadOnly = True
        Me.clmType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmObject
        '
        resources.ApplyResources(Me.clmObject, "clmObject")
        Me.clmObject.Name = "clmObject"
        Me.clmObject.ReadOnly = True
        '
        'clmTimeValue
        '
        resources.ApplyResources(Me.clmTimeValue, "clmTimeValue")
        Me.clmTimeValue.Name = "clmTimeValue"
        Me.clmTimeValue.ReadOnly = True
        '
        'clmMessage
        '
        Me.clmMessage.FillWeight = 90.5553!
        resources.ApplyResources(Me.clmMessage, "clmMessage")
        Me.clmMessage.Name = "clmMessage"
        Me.clmMessage.ReadOnly = True
        '
        'clmTime
        '
        Me.clmTime.FillWeight = 36.89291!
        resources.ApplyResources(Me.clmTime, "clmTime")
        Me.clmTime.Name = "clmTime"
        Me.clmTime.ReadOnly = True
        Me.clmTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.NotifyExternalRecipients
        '
        'frmEmailContentSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "frmEmailContentSelector"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContentSelection.ResumeLayout(False)
        Me.tlpContentSelection.PerformLayout()
        Me.frpRecipients.ResumeLayout(False)
        Me.tlpRecipients.ResumeLayout(False)
        Me.tlpRecipients.PerformLayout()
        Me.frpSelection.ResumeLayout(False)
        Me.flpRemarkFragmentSelection.ResumeLayout(False)
        Me.flpRemarkFragmentSelection.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tlpConent.ResumeLayout(False)
        Me.tlpRemarks.ResumeLayout(False)
        Me.pnlRemarks.ResumeLayout(False)
        Me.pnlRemarks.PerformLayout()
        Me.frpMain.ResumeLayout(False)
        Me.tlpMain.ResumeLayout(False)
        Me.tspRecipients.ResumeLayout(False)
        Me.tspRecipients.PerformLayout()
        CType(Me.dgvSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSendMail As System.Windows.Forms.Button
    Friend WithEvents rdbRemark As System.Windows.Forms.RadioButton
    Friend WithEvents rdbWarning As System.Windows.Forms.RadioButton
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents rdbResolveMessage As System.Windows.Forms.RadioButton
    Friend WithEvents rdbStatusUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents tlpContentSelection As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvSelection As GuidKeyDataGridView
    Friend WithEvents flpRemarkFragmentSelection As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tlpConent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvwRemarks As PRIRADEX.Utils.UI.Forms.ListView
    Friend WithEvents clmRemarkReason As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmRecipients As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSelectedContent As System.Windows.Forms.ColumnHeader
    Friend WithEvents imlRemarks As System.Windows.Forms.ImageList
    Friend WithEvents tlpRemarks As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvwRecipients As PRIRADEX.Utils.UI.Forms.ListView
    Friend WithEvents clmRecipient As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmAlreadyReceived As System.Windows.Forms.ColumnHeader
    Friend WithEvents frpMain As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents frpRecipients As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents frpSelection As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tlpRecipients As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tspRecipients As EnhancedToolStrip
    Friend WithEvents tmiPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents tmiDetails As System.Windows.Forms.ToolStripButton
    Friend WithEvents tmrDeselectionDelay As System.Windows.Forms.Timer
    Friend WithEvents clmType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmObject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTimeValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMessage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tmiAddRecipient As System.Windows.Forms.ToolStripButton
    Friend WithEvents tmiRemoveRecipient As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlRemarks As System.Windows.Forms.Panel
    Friend WithEvents lblNoRemarks As System.Windows.Forms.Label
    Friend WithEvents lblSelectionTitle As System.Windows.Forms.Label
    Friend WithEvents lblSelectionDesc As System.Windows.Forms.Label
    Friend WithEvents frpContentSelectionSeparator As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents lblRecipientDesc As System.Windows.Forms.Label
    Friend WithEvents clmRemarkLastModified As System.Windows.Forms.ColumnHeader

End Class
