<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DomainRegistrationList
    Inherits ContentBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DomainRegistrationList))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsActions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVerify = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvDomainRegistrationList = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRegion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatusValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDeviceRegistrationsCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.flpError = New System.Windows.Forms.FlowLayoutPanel()
        Me.pbxError = New System.Windows.Forms.PictureBox()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lnkShowError = New System.Windows.Forms.LinkLabel()
        Me.cmsActions.SuspendLayout()
        CType(Me.dgvDomainRegistrationList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.tlpListHeader.SuspendLayout()
        Me.flpError.SuspendLayout()
        CType(Me.pbxError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsActions
        '
        Me.cmsActions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEdit, Me.tsmVerify, Me.tsmRemove, Me.tsmCopyId, Me.ToolStripSeparator2, Me.tsmAdd})
        Me.cmsActions.Name = "cmsAddresses"
        resources.ApplyResources(Me.cmsActions, "cmsActions")
        '
        'tsmEdit
        '
        resources.ApplyResources(Me.tsmEdit, "tsmEdit")
        Me.tsmEdit.Image = My.Resources.Edit
        Me.tsmEdit.Name = "tsmEdit"
        '
        'tsmVerify
        '
        Me.tsmVerify.Image = My.Resources.BulletGreen
        Me.tsmVerify.Name = "tsmVerify"
        resources.ApplyResources(Me.tsmVerify, "tsmVerify")
        '
        'tsmRemove
        '
        Me.tsmRemove.Image = My.Resources.Delete
        Me.tsmRemove.Name = "tsmRemove"
        resources.ApplyResources(Me.tsmRemove, "tsmRemove")
        '
        'tsmCopyId
        '
        Me.tsmCopyId.Image = My.Resources.Copy
        Me.tsmCopyId.Name = "tsmCopyId"
        resources.ApplyResources(Me.tsmCopyId, "tsmCopyId")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsmAdd
        '
        Me.tsmAdd.Image = My.Resources.Add
        Me.tsmAdd.Name = "tsmAdd"
        resources.ApplyResources(Me.tsmAdd, "tsmAdd")
        '
        'dgvDomainRegistrationList
        '
        Me.dgvDomainRegistrationList.AllowDrop = True
        Me.dgvDomainRegistrationList.AllowUserToAddRows = False
        Me.dgvDomainRegistrationList.AllowUserToDeleteRows = False
        Me.dgvDomainRegistrationList.AllowUserToOrderColumns = True
        Me.dgvDomainRegistrationList.AllowUserToResizeRows = False
        Me.dgvDomainRegistrationList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDomainRegistrationList.BackgroundColor = System.Drawing.Color.White
        Me.dgvDomainRegistrationList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDomainRegistrationList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDomainRegistrationList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDomainRegistrationList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDomainRegistrationList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmStatus, Me.clmName, Me.clmRegion, Me.clmStatusValue, Me.clmDeviceRegistrationsCount})
        resources.ApplyResources(Me.dgvDomainRegistrationList, "dgvDomainRegistrationList")
        Me.dgvDomainRegistrationList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDomainRegistrationList.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDomainRegistrationList.GroupByColumn = Nothing
        Me.dgvDomainRegistrationList.Name = "dgvDomainRegistrationList"
        Me.dgvDomainRegistrationList.ReadOnly = True
        Me.dgvDomainRegistrationList.RowHeadersVisible = False
        Me.dgvDomainRegistrationList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDomainRegistrationList.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        '
        'clmStatus
        '
        Me.clmStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmStatus, "clmStatus")
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.ReadOnly = True
        Me.clmStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmName
        '
        Me.clmName.FillWeight = 35.0!
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmRegion
        '
        Me.clmRegion.FillWeight = 35.0!
        resources.ApplyResources(Me.clmRegion, "clmRegion")
        Me.clmRegion.Name = "clmRegion"
        Me.clmRegion.ReadOnly = True
        '
        'clmStatusValue
        '
        resources.ApplyResources(Me.clmStatusValue, "clmStatusValue")
        Me.clmStatusValue.Name = "clmStatusValue"
        Me.clmStatusValue.ReadOnly = True
        '
        'clmDeviceRegistrationsCount
        '
        Me.clmDeviceRegistrationsCount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDeviceRegistrationsCount, "clmDeviceRegistrationsCount")
        Me.clmDeviceRegistrationsCount.Name = "clmDeviceRegistrationsCount"
        Me.clmDeviceRegistrationsCount.ReadOnly = True
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.dgvDomainRegistrationList, 0, 1)
        Me.tlpContent.Controls.Add(Me.tlpListHeader, 0, 0)
        Me.tlpContent.Controls.Add(Me.flpError, 0, 2)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpListHeader
        '
        resources.ApplyResources(Me.tlpListHeader, "tlpListHeader")
        Me.tlpListHeader.Controls.Add(Me.sbxFilter, 1, 0)
        Me.tlpListHeader.Controls.Add(Me.btnRefresh, 2, 0)
        Me.tlpListHeader.Name = "tlpListHeader"
        '
        'sbxFilter
        '
        Me.sbxFilter.AllowEmptySearch = False
        Me.sbxFilter.AllowInstantSearch = True
        resources.ApplyResources(Me.sbxFilter, "sbxFilter")
        Me.sbxFilter.BackColor = System.Drawing.SystemColors.Window
        Me.sbxFilter.IsFilter = True
        Me.sbxFilter.Name = "sbxFilter"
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
        'DomainRegistrationList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "DomainRegistrationList"
        Me.cmsActions.ResumeLayout(False)
        CType(Me.dgvDomainRegistrationList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpListHeader.ResumeLayout(False)
        Me.flpError.ResumeLayout(False)
        Me.flpError.PerformLayout()
        CType(Me.pbxError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmsActions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgvDomainRegistrationList As UI.GuidKeyDataGridView
    Friend WithEvents tsmVerify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpListHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents sbxFilter As UI.SearchBox
    Friend WithEvents tsmCopyId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRefresh As Button
    Friend WithEvents flpError As FlowLayoutPanel
    Friend WithEvents pbxError As PictureBox
    Friend WithEvents lblError As Label
    Friend WithEvents lnkShowError As LinkLabel
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmStatus As DataGridViewImageColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmRegion As DataGridViewTextBoxColumn
    Friend WithEvents clmStatusValue As DataGridViewTextBoxColumn
    Friend WithEvents clmDeviceRegistrationsCount As DataGridViewTextBoxColumn
End Class
