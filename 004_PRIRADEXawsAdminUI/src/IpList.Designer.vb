<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IpList
    Inherits PRIRADEX.aws.Admin.UI.ContentBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(IpList))
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        cmsAddresses = New ContextMenuStrip(components)
        tsmAddressesEdit = New ToolStripMenuItem()
        tsmAddressesRemove = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        tsmAddressesAdd = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        tsmAddressesCopyId = New ToolStripMenuItem()
        cmsAddressGroups = New ContextMenuStrip(components)
        tsmAddressGroupsEdit = New ToolStripMenuItem()
        tsmAddressGroupsRemove = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        tsmAddressGroupsAdd = New ToolStripMenuItem()
        ToolStripSeparator4 = New ToolStripSeparator()
        tsmAddressGroupsCopyId = New ToolStripMenuItem()
        dgvAddressList = New GuidKeyDataGridView()
        clmID = New DataGridViewTextBoxColumn()
        clmType = New DataGridViewImageColumn()
        clmName = New DataGridViewTextBoxColumn()
        clmContent = New DataGridViewTextBoxColumn()
        clmDescription = New DataGridViewTextBoxColumn()
        clmTypeValue = New DataGridViewTextBoxColumn()
        tlpContent = New TableLayoutPanel()
        tlpListHeader = New TableLayoutPanel()
        sbxFilter = New SearchBox()
        cmsAddresses.SuspendLayout()
        cmsAddressGroups.SuspendLayout()
        CType(dgvAddressList, ComponentModel.ISupportInitialize).BeginInit()
        tlpContent.SuspendLayout()
        tlpListHeader.SuspendLayout()
        SuspendLayout()
        ' 
        ' cmsAddresses
        ' 
        cmsAddresses.Items.AddRange(New ToolStripItem() {tsmAddressesEdit, tsmAddressesRemove, ToolStripSeparator2, tsmAddressesAdd, ToolStripSeparator3, tsmAddressesCopyId})
        cmsAddresses.Name = "cmsAddresses"
        resources.ApplyResources(cmsAddresses, "cmsAddresses")
        ' 
        ' tsmAddressesEdit
        ' 
        resources.ApplyResources(tsmAddressesEdit, "tsmAddressesEdit")
        tsmAddressesEdit.Image = My.Resources.Resources.IpEdit
        tsmAddressesEdit.Name = "tsmAddressesEdit"
        ' 
        ' tsmAddressesRemove
        ' 
        tsmAddressesRemove.Image = My.Resources.Resources.IpDelete
        tsmAddressesRemove.Name = "tsmAddressesRemove"
        resources.ApplyResources(tsmAddressesRemove, "tsmAddressesRemove")
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(ToolStripSeparator2, "ToolStripSeparator2")
        ' 
        ' tsmAddressesAdd
        ' 
        tsmAddressesAdd.Image = My.Resources.Resources.IpAdd
        tsmAddressesAdd.Name = "tsmAddressesAdd"
        resources.ApplyResources(tsmAddressesAdd, "tsmAddressesAdd")
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(ToolStripSeparator3, "ToolStripSeparator3")
        ' 
        ' tsmAddressesCopyId
        ' 
        tsmAddressesCopyId.Image = My.Resources.Resources.Copy
        tsmAddressesCopyId.Name = "tsmAddressesCopyId"
        resources.ApplyResources(tsmAddressesCopyId, "tsmAddressesCopyId")
        ' 
        ' cmsAddressGroups
        ' 
        cmsAddressGroups.Items.AddRange(New ToolStripItem() {tsmAddressGroupsEdit, tsmAddressGroupsRemove, ToolStripSeparator1, tsmAddressGroupsAdd, ToolStripSeparator4, tsmAddressGroupsCopyId})
        cmsAddressGroups.Name = "cmsAddressGroups"
        resources.ApplyResources(cmsAddressGroups, "cmsAddressGroups")
        ' 
        ' tsmAddressGroupsEdit
        ' 
        resources.ApplyResources(tsmAddressGroupsEdit, "tsmAddressGroupsEdit")
        tsmAddressGroupsEdit.Image = My.Resources.Resources.IpPackageEdit
        tsmAddressGroupsEdit.Name = "tsmAddressGroupsEdit"
        ' 
        ' tsmAddressGroupsRemove
        ' 
        tsmAddressGroupsRemove.Image = My.Resources.Resources.IpPackageDelete
        tsmAddressGroupsRemove.Name = "tsmAddressGroupsRemove"
        resources.ApplyResources(tsmAddressGroupsRemove, "tsmAddressGroupsRemove")
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(ToolStripSeparator1, "ToolStripSeparator1")
        ' 
        ' tsmAddressGroupsAdd
        ' 
        tsmAddressGroupsAdd.Image = My.Resources.Resources.IpPackageAdd
        tsmAddressGroupsAdd.Name = "tsmAddressGroupsAdd"
        resources.ApplyResources(tsmAddressGroupsAdd, "tsmAddressGroupsAdd")
        ' 
        ' ToolStripSeparator4
        ' 
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(ToolStripSeparator4, "ToolStripSeparator4")
        ' 
        ' tsmAddressGroupsCopyId
        ' 
        tsmAddressGroupsCopyId.Image = My.Resources.Resources.Copy
        tsmAddressGroupsCopyId.Name = "tsmAddressGroupsCopyId"
        resources.ApplyResources(tsmAddressGroupsCopyId, "tsmAddressGroupsCopyId")
        ' 
        ' dgvAddressList
        ' 
        dgvAddressList.AllowDrop = True
        dgvAddressList.AllowUserToAddRows = False
        dgvAddressList.AllowUserToDeleteRows = False
        dgvAddressList.AllowUserToOrderColumns = True
        dgvAddressList.AllowUserToResizeRows = False
        dgvAddressList.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvAddressList.BackgroundColor = Color.White
        dgvAddressList.BorderStyle = BorderStyle.None
        dgvAddressList.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = SystemColors.Control
        DataGridViewCellStyle1.Font = New Font("Segoe UI", 8.25F)
        DataGridViewCellStyle1.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = DataGridViewTriState.True
        dgvAddressList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        dgvAddressList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvAddressList.Columns.AddRange(New DataGridViewColumn() {clmID, clmType, clmName, clmContent, clmDescription, clmTypeValue})
        resources.ApplyResources(dgvAddressList, "dgvAddressList")
        dgvAddressList.EditMode = DataGridViewEditMode.EditProgrammatically
        dgvAddressList.GridColor = Color.WhiteSmoke
        dgvAddressList.GroupByColumn = Nothing
        dgvAddressList.Name = "dgvAddressList"
        dgvAddressList.ReadOnly = True
        dgvAddressList.RowHeadersVisible = False
        dgvAddressList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvAddressList.StandardTab = True
        ' 
        ' clmID
        ' 
        clmID.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(clmID, "clmID")
        clmID.Name = "clmID"
        clmID.ReadOnly = True
        clmID.Resizable = DataGridViewTriState.[False]
        ' 
        ' clmType
        ' 
        clmType.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(clmType, "clmType")
        clmType.Name = "clmType"
        clmType.ReadOnly = True
        clmType.Resizable = DataGridViewTriState.[False]
        clmType.SortMode = DataGridViewColumnSortMode.Programmatic
        ' 
        ' clmName
        ' 
        clmName.FillWeight = 20F
        resources.ApplyResources(clmName, "clmName")
        clmName.Name = "clmName"
        clmName.ReadOnly = True
        ' 
        ' clmContent
        ' 
        clmContent.FillWeight = 20F
        resources.ApplyResources(clmContent, "clmContent")
        clmContent.Name = "clmContent"
        clmContent.ReadOnly = True
        ' 
        ' clmDescription
        ' 
        clmDescription.FillWeight = 60F
        resources.ApplyResources(clmDescription, "clmDescription")
        clmDescription.Name = "clmDescription"
        clmDescription.ReadOnly = True
        ' 
        ' clmTypeValue
        ' 
        clmTypeValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(clmTypeValue, "clmTypeValue")
        clmTypeValue.Name = "clmTypeValue"
        clmTypeValue.ReadOnly = True
        clmTypeValue.Resizable = DataGridViewTriState.[False]
        ' 
        ' tlpContent
        ' 
        tlpContent.BackColor = SystemColors.Control
        resources.ApplyResources(tlpContent, "tlpContent")
        tlpContent.Controls.Add(dgvAddressList, 0, 1)
        tlpContent.Controls.Add(tlpListHeader, 0, 0)
        tlpContent.Name = "tlpContent"
        ' 
        ' tlpListHeader
        ' 
        resources.ApplyResources(tlpListHeader, "tlpListHeader")
        tlpListHeader.Controls.Add(sbxFilter, 1, 0)
        tlpListHeader.Name = "tlpListHeader"
        ' 
        ' sbxFilter
        ' 
        sbxFilter.AllowEmptySearch = False
        sbxFilter.AllowInstantSearch = True
        resources.ApplyResources(sbxFilter, "sbxFilter")
        sbxFilter.BackColor = SystemColors.Window
        sbxFilter.IsFilter = True
        sbxFilter.Name = "sbxFilter"
        ' 
        ' IpList
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(tlpContent)
        Name = "IpList"
        cmsAddresses.ResumeLayout(False)
        cmsAddressGroups.ResumeLayout(False)
        CType(dgvAddressList, ComponentModel.ISupportInitialize).EndInit()
        tlpContent.ResumeLayout(False)
        tlpContent.PerformLayout()
        tlpListHeader.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents cmsAddresses As ContextMenuStrip
    Friend WithEvents tsmAddressesEdit As ToolStripMenuItem
    Friend WithEvents tsmAddressesRemove As ToolStripMenuItem
    Friend WithEvents cmsAddressGroups As ContextMenuStrip
    Friend WithEvents tsmAddressGroupsEdit As ToolStripMenuItem
    Friend WithEvents tsmAddressGroupsRemove As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmAddressGroupsAdd As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsmAddressesAdd As ToolStripMenuItem
    Friend WithEvents dgvAddressList As GuidKeyDataGridView
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents tlpListHeader As TableLayoutPanel
    Friend WithEvents sbxFilter As SearchBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsmAddressesCopyId As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsmAddressGroupsCopyId As ToolStripMenuItem
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmContent As DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn
End Class
