<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailAddressList
    Inherits ContentBase

    Friend WithEvents cmsAddresses As ContextMenuStrip
    Private components As System.ComponentModel.IContainer
    Friend WithEvents tsmAddressesEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddressesRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAddressGroups As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmAddressGroupsEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddressGroupsRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAddressGroupsAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAddressesAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents dgvAddressList As GuidKeyDataGridView
    Friend WithEvents tlpListHeader As TableLayoutPanel
    Friend WithEvents sbxFilter As SearchBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAddressGroupsCopyId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAddressesCopyId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmContent As DataGridViewTextBoxColumn
    Friend WithEvents clmLanguage As DataGridViewTextBoxColumn
    Friend WithEvents clmTimezone As DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailAddressList))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsAddresses = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddressesEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddressesRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAddressesAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAddressesCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAddressGroups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddressGroupsEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddressGroupsRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAddressGroupsAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAddressGroupsCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvAddressList = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmLanguage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTimezone = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.cmsAddresses.SuspendLayout()
        Me.cmsAddressGroups.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        CType(Me.dgvAddressList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpListHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsAddresses
        '
        Me.cmsAddresses.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddressesEdit, Me.tsmAddressesRemove, Me.ToolStripSeparator2, Me.tsmAddressesAdd, Me.ToolStripSeparator4, Me.tsmAddressesCopyId})
        Me.cmsAddresses.Name = "cmsAddresses"
        resources.ApplyResources(Me.cmsAddresses, "cmsAddresses")
        '
        'tsmAddressesEdit
        '
        resources.ApplyResources(Me.tsmAddressesEdit, "tsmAddressesEdit")
        Me.tsmAddressesEdit.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.EmailEdit
        Me.tsmAddressesEdit.Name = "tsmAddressesEdit"
        '
        'tsmAddressesRemove
        '
        Me.tsmAddressesRemove.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.EmailDelete
        Me.tsmAddressesRemove.Name = "tsmAddressesRemove"
        resources.ApplyResources(Me.tsmAddressesRemove, "tsmAddressesRemove")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsmAddressesAdd
        '
        Me.tsmAddressesAdd.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.EmailAdd
        Me.tsmAddressesAdd.Name = "tsmAddressesAdd"
        resources.ApplyResources(Me.tsmAddressesAdd, "tsmAddressesAdd")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsmAddressesCopyId
        '
        Me.tsmAddressesCopyId.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Copy
        Me.tsmAddressesCopyId.Name = "tsmAddressesCopyId"
        resources.ApplyResources(Me.tsmAddressesCopyId, "tsmAddressesCopyId")
        '
        'cmsAddressGroups
        '
        Me.cmsAddressGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddressGroupsEdit, Me.tsmAddressGroupsRemove, Me.ToolStripSeparator1, Me.tsmAddressGroupsAdd, Me.ToolStripSeparator3, Me.tsmAddressGroupsCopyId})
        Me.cmsAddressGroups.Name = "cmsAddressGroups"
        resources.ApplyResources(Me.cmsAddressGroups, "cmsAddressGroups")
        '
        'tsmAddressGroupsEdit
        '
        resources.ApplyResources(Me.tsmAddressGroupsEdit, "tsmAddressGroupsEdit")
        Me.tsmAddressGroupsEdit.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.EmailPackageEdit
        Me.tsmAddressGroupsEdit.Name = "tsmAddressGroupsEdit"
        '
        'tsmAddressGroupsRemove
        '
        Me.tsmAddressGroupsRemove.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.EmailPackageDelete
        Me.tsmAddressGroupsRemove.Name = "tsmAddressGroupsRemove"
        resources.ApplyResources(Me.tsmAddressGroupsRemove, "tsmAddressGroupsRemove")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsmAddressGroupsAdd
        '
        Me.tsmAddressGroupsAdd.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.EmailPackageAdd
        Me.tsmAddressGroupsAdd.Name = "tsmAddressGroupsAdd"
        resources.ApplyResources(Me.tsmAddressGroupsAdd, "tsmAddressGroupsAdd")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsmAddressGroupsCopyId
        '
        Me.tsmAddressGroupsCopyId.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Copy
        Me.tsmAddressGroupsCopyId.Name = "tsmAddressGroupsCopyId"
        resources.ApplyResources(Me.tsmAddressGroupsCopyId, "tsmAddressGroupsCopyId")
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.dgvAddressList, 0, 1)
        Me.tlpContent.Controls.Add(Me.tlpListHeader, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'dgvAddressList
        '
        Me.dgvAddressList.AllowDrop = True
        Me.dgvAddressList.AllowUserToAddRows = False
        Me.dgvAddressList.AllowUserToDeleteRows = False
        Me.dgvAddressList.AllowUserToOrderColumns = True
        Me.dgvAddressList.AllowUserToResizeRows = False
        Me.dgvAddressList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvAddressList.BackgroundColor = System.Drawing.Color.White
        Me.dgvAddressList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvAddressList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvAddressList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvAddressList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAddressList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmName, Me.clmContent, Me.clmLanguage, Me.clmTimezone, Me.clmDescription, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvAddressList, "dgvAddressList")
        Me.dgvAddressList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvAddressList.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvAddressList.GroupByColumn = Nothing
        Me.dgvAddressList.Name = "dgvAddressList"
        Me.dgvAddressList.ReadOnly = True
        Me.dgvAddressList.RowHeadersVisible = False
        Me.dgvAddressList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAddressList.StandardTab = True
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
        Me.clmContent.FillWeight = 20.0!
        resources.ApplyResources(Me.clmContent, "clmContent")
        Me.clmContent.Name = "clmContent"
        Me.clmContent.ReadOnly = True
        '
        'clmLanguage
        '
        Me.clmLanguage.FillWeight = 20.0!
        resources.ApplyResources(Me.clmLanguage, "clmLanguage")
        Me.clmLanguage.Name = "clmLanguage"
        Me.clmLanguage.ReadOnly = True
        '
        'clmTimezone
        '
        Me.clmTimezone.FillWeight = 20.0!
        resources.ApplyResources(Me.clmTimezone, "clmTimezone")
        Me.clmTimezone.Name = "clmTimezone"
        Me.clmTimezone.ReadOnly = True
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
        'EmailAddressList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "EmailAddressList"
        Me.cmsAddresses.ResumeLayout(False)
        Me.cmsAddressGroups.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        CType(Me.dgvAddressList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpListHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
