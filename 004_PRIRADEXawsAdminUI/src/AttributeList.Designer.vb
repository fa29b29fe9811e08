<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AttributeList
    Inherits ContentBase

    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttributeList))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsAttributes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAttributesEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAttributesRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAttributesAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAttributesCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAttributeGroups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAttributeGroupsEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAttributeGroupsRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAttributeGroupsAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAttributeGroupsCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvAttributeList = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.cmsAttributes.SuspendLayout()
        Me.cmsAttributeGroups.SuspendLayout()
        CType(Me.dgvAttributeList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.tlpListHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsAttributes
        '
        Me.cmsAttributes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAttributesEdit, Me.tsmAttributesRemove, Me.ToolStripSeparator2, Me.tsmAttributesAdd, Me.ToolStripSeparator3, Me.tsmAttributesCopyId})
        Me.cmsAttributes.Name = "cmsAddresses"
        resources.ApplyResources(Me.cmsAttributes, "cmsAttributes")
        '
        'tsmAttributesEdit
        '
        resources.ApplyResources(Me.tsmAttributesEdit, "tsmAttributesEdit")
        Me.tsmAttributesEdit.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.AttributeEdit
        Me.tsmAttributesEdit.Name = "tsmAttributesEdit"
        '
        'tsmAttributesRemove
        '
        Me.tsmAttributesRemove.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.AttributeDelete
        Me.tsmAttributesRemove.Name = "tsmAttributesRemove"
        resources.ApplyResources(Me.tsmAttributesRemove, "tsmAttributesRemove")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsmAttributesAdd
        '
        Me.tsmAttributesAdd.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.AttributeAdd
        Me.tsmAttributesAdd.Name = "tsmAttributesAdd"
        resources.ApplyResources(Me.tsmAttributesAdd, "tsmAttributesAdd")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsmAttributesCopyId
        '
        Me.tsmAttributesCopyId.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Copy
        Me.tsmAttributesCopyId.Name = "tsmAttributesCopyId"
        resources.ApplyResources(Me.tsmAttributesCopyId, "tsmAttributesCopyId")
        '
        'cmsAttributeGroups
        '
        Me.cmsAttributeGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAttributeGroupsEdit, Me.tsmAttributeGroupsRemove, Me.ToolStripSeparator1, Me.tsmAttributeGroupsAdd, Me.ToolStripSeparator4, Me.tsmAttributeGroupsCopyId})
        Me.cmsAttributeGroups.Name = "cmsAddressGroups"
        resources.ApplyResources(Me.cmsAttributeGroups, "cmsAttributeGroups")
        '
        'tsmAttributeGroupsEdit
        '
        resources.ApplyResources(Me.tsmAttributeGroupsEdit, "tsmAttributeGroupsEdit")
        Me.tsmAttributeGroupsEdit.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.AttributePackageEdit
        Me.tsmAttributeGroupsEdit.Name = "tsmAttributeGroupsEdit"
        '
        'tsmAttributeGroupsRemove
        '
        Me.tsmAttributeGroupsRemove.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.AttributePackageDelete
        Me.tsmAttributeGroupsRemove.Name = "tsmAttributeGroupsRemove"
        resources.ApplyResources(Me.tsmAttributeGroupsRemove, "tsmAttributeGroupsRemove")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsmAttributeGroupsAdd
        '
        Me.tsmAttributeGroupsAdd.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.AttributePackageAdd
        Me.tsmAttributeGroupsAdd.Name = "tsmAttributeGroupsAdd"
        resources.ApplyResources(Me.tsmAttributeGroupsAdd, "tsmAttributeGroupsAdd")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsmAttributeGroupsCopyId
        '
        Me.tsmAttributeGroupsCopyId.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Copy
        Me.tsmAttributeGroupsCopyId.Name = "tsmAttributeGroupsCopyId"
        resources.ApplyResources(Me.tsmAttributeGroupsCopyId, "tsmAttributeGroupsCopyId")
        '
        'dgvAttributeList
        '
        Me.dgvAttributeList.AllowDrop = True
        Me.dgvAttributeList.AllowUserToAddRows = False
        Me.dgvAttributeList.AllowUserToDeleteRows = False
        Me.dgvAttributeList.AllowUserToOrderColumns = True
        Me.dgvAttributeList.AllowUserToResizeRows = False
        Me.dgvAttributeList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvAttributeList.BackgroundColor = System.Drawing.Color.White
        Me.dgvAttributeList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvAttributeList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAttributeList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvAttributeList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAttributeList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmName, Me.clmContent, Me.clmSource, Me.clmDescription, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvAttributeList, "dgvAttributeList")
        Me.dgvAttributeList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvAttributeList.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvAttributeList.GroupByColumn = Nothing
        Me.dgvAttributeList.Name = "dgvAttributeList"
        Me.dgvAttributeList.ReadOnly = True
        Me.dgvAttributeList.RowHeadersVisible = False
        Me.dgvAttributeList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAttributeList.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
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
        Me.clmName.FillWeight = 20.0!
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmContent
        '
        Me.clmContent.FillWeight = 30.0!
        resources.ApplyResources(Me.clmContent, "clmContent")
        Me.clmContent.Name = "clmContent"
        Me.clmContent.ReadOnly = True
        '
        'clmSource
        '
        Me.clmSource.FillWeight = 20.0!
        resources.ApplyResources(Me.clmSource, "clmSource")
        Me.clmSource.Name = "clmSource"
        Me.clmSource.ReadOnly = True
        '
        'clmDescription
        '
        Me.clmDescription.FillWeight = 20.0!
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
        Me.clmTypeValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.dgvAttributeList, 0, 1)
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
        'AttributeList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "AttributeList"
        Me.cmsAttributes.ResumeLayout(False)
        Me.cmsAttributeGroups.ResumeLayout(False)
        CType(Me.dgvAttributeList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpListHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmsAttributes As ContextMenuStrip
    Friend WithEvents tsmAttributesEdit As ToolStripMenuItem
    Friend WithEvents tsmAttributesRemove As ToolStripMenuItem
    Friend WithEvents cmsAttributeGroups As ContextMenuStrip
    Friend WithEvents tsmAttributeGroupsEdit As ToolStripMenuItem
    Friend WithEvents tsmAttributeGroupsRemove As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmAttributeGroupsAdd As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsmAttributesAdd As ToolStripMenuItem
    Friend WithEvents dgvAttributeList As PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents tlpListHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents sbxFilter As PRIRADEX.aws.Admin.UI.SearchBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsmAttributesCopyId As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsmAttributeGroupsCopyId As ToolStripMenuItem
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmContent As DataGridViewTextBoxColumn
    Friend WithEvents clmSource As DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn
End Class
