<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RemarkGroupList
    Inherits ContentBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RemarkGroupList))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsRemarkGroups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRemarkGroupsEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarkGroupsRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarkGroupsRestart = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarkGroupsPublish = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarkGroupsCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRemarkGroupsAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvRemarkGroupsList = New Global.PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPublishStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmRemarkGroupTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPublishStatusValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPublishPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New Global.PRIRADEX.aws.Admin.UI.SearchBox()
        Me.cmsRemarkGroups.SuspendLayout()
        CType(Me.dgvRemarkGroupsList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.tlpListHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsRemarkGroups
        '
        Me.cmsRemarkGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRemarkGroupsEdit, Me.tsmRemarkGroupsRemove, Me.tsmRemarkGroupsRestart, Me.tsmRemarkGroupsPublish, Me.tsmRemarkGroupsCopyId, Me.ToolStripSeparator1, Me.tsmRemarkGroupsAdd})
        Me.cmsRemarkGroups.Name = "cmsRemarkGroups"
        resources.ApplyResources(Me.cmsRemarkGroups, "cmsRemarkGroups")
        '
        'tsmRemarkGroupsEdit
        '
        Me.tsmRemarkGroupsEdit.Image = My.Resources.Edit
        Me.tsmRemarkGroupsEdit.Name = "tsmRemarkGroupsEdit"
        resources.ApplyResources(Me.tsmRemarkGroupsEdit, "tsmRemarkGroupsEdit")
        '
        'tsmRemarkGroupsRemove
        '
        Me.tsmRemarkGroupsRemove.Image = My.Resources.Delete
        Me.tsmRemarkGroupsRemove.Name = "tsmRemarkGroupsRemove"
        resources.ApplyResources(Me.tsmRemarkGroupsRemove, "tsmRemarkGroupsRemove")
        '
        'tsmRemarkGroupsRestart
        '
        Me.tsmRemarkGroupsRestart.Image = My.Resources.LocationRestart
        Me.tsmRemarkGroupsRestart.Name = "tsmRemarkGroupsRestart"
        resources.ApplyResources(Me.tsmRemarkGroupsRestart, "tsmRemarkGroupsRestart")
        '
        'tsmRemarkGroupsPublish
        '
        Me.tsmRemarkGroupsPublish.Image = My.Resources.NoteExport
        Me.tsmRemarkGroupsPublish.Name = "tsmRemarkGroupsPublish"
        resources.ApplyResources(Me.tsmRemarkGroupsPublish, "tsmRemarkGroupsPublish")
        '
        'tsmRemarkGroupsCopyId
        '
        Me.tsmRemarkGroupsCopyId.Image = My.Resources.Copy
        Me.tsmRemarkGroupsCopyId.Name = "tsmRemarkGroupsCopyId"
        resources.ApplyResources(Me.tsmRemarkGroupsCopyId, "tsmRemarkGroupsCopyId")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsmRemarkGroupsAdd
        '
        Me.tsmRemarkGroupsAdd.Image = My.Resources.Add
        Me.tsmRemarkGroupsAdd.Name = "tsmRemarkGroupsAdd"
        resources.ApplyResources(Me.tsmRemarkGroupsAdd, "tsmRemarkGroupsAdd")
        '
        'dgvRemarkGroupsList
        '
        Me.dgvRemarkGroupsList.AllowDrop = True
        Me.dgvRemarkGroupsList.AllowUserToAddRows = False
        Me.dgvRemarkGroupsList.AllowUserToDeleteRows = False
        Me.dgvRemarkGroupsList.AllowUserToOrderColumns = True
        Me.dgvRemarkGroupsList.AllowUserToResizeRows = False
        Me.dgvRemarkGroupsList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRemarkGroupsList.BackgroundColor = System.Drawing.Color.White
        Me.dgvRemarkGroupsList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRemarkGroupsList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRemarkGroupsList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRemarkGroupsList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRemarkGroupsList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmPublishStatus, Me.clmRemarkGroupTypeValue, Me.clmPublishStatusValue, Me.clmName, Me.clmPublishPath})
        resources.ApplyResources(Me.dgvRemarkGroupsList, "dgvRemarkGroupsList")
        Me.dgvRemarkGroupsList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRemarkGroupsList.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRemarkGroupsList.GroupByColumn = Nothing
        Me.dgvRemarkGroupsList.Name = "dgvRemarkGroupsList"
        Me.dgvRemarkGroupsList.ReadOnly = True
        Me.dgvRemarkGroupsList.RowHeadersVisible = False
        Me.dgvRemarkGroupsList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRemarkGroupsList.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmPublishStatus
        '
        Me.clmPublishStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmPublishStatus, "clmPublishStatus")
        Me.clmPublishStatus.Name = "clmPublishStatus"
        Me.clmPublishStatus.ReadOnly = True
        Me.clmPublishStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmPublishStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmRemarkGroupTypeValue
        '
        resources.ApplyResources(Me.clmRemarkGroupTypeValue, "clmRemarkGroupTypeValue")
        Me.clmRemarkGroupTypeValue.Name = "clmRemarkGroupTypeValue"
        Me.clmRemarkGroupTypeValue.ReadOnly = True
        '
        'clmPublishStatusValue
        '
        resources.ApplyResources(Me.clmPublishStatusValue, "clmPublishStatusValue")
        Me.clmPublishStatusValue.Name = "clmPublishStatusValue"
        Me.clmPublishStatusValue.ReadOnly = True
        '
        'clmName
        '
        Me.clmName.FillWeight = 51.27907!
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmPublishPath
        '
        Me.clmPublishPath.FillWeight = 119.6512!
        resources.ApplyResources(Me.clmPublishPath, "clmPublishPath")
        Me.clmPublishPath.Name = "clmPublishPath"
        Me.clmPublishPath.ReadOnly = True
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.dgvRemarkGroupsList, 0, 1)
        Me.tlpContent.Controls.Add(Me.tlpListHeader, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpListHeader
        '
        resources.ApplyResources(Me.tlpListHeader, "tlpListHeader")
        Me.tlpListHeader.Controls.Add(Me.sbxFilter, 1, 0)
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
        'RemarkGroupList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "RemarkGroupList"
        Me.cmsRemarkGroups.ResumeLayout(False)
        CType(Me.dgvRemarkGroupsList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpListHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmsRemarkGroups As ContextMenuStrip
    Friend WithEvents tsmRemarkGroupsEdit As ToolStripMenuItem
    Friend WithEvents tsmRemarkGroupsRemove As ToolStripMenuItem
    Friend WithEvents tsmRemarkGroupsRestart As ToolStripMenuItem
    Friend WithEvents tsmRemarkGroupsPublish As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmRemarkGroupsAdd As ToolStripMenuItem
    Friend WithEvents dgvRemarkGroupsList As GuidKeyDataGridView
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmPublishStatus As DataGridViewImageColumn
    Friend WithEvents clmRemarkGroupTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents clmPublishStatusValue As DataGridViewTextBoxColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmPublishPath As DataGridViewTextBoxColumn
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents tlpListHeader As TableLayoutPanel
    Friend WithEvents sbxFilter As SearchBox
    Friend WithEvents tsmRemarkGroupsCopyId As ToolStripMenuItem
End Class
