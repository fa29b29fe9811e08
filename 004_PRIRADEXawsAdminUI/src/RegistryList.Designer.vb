<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistryList
    Inherits PRIRADEX.aws.Admin.UI.ContentBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistryList))
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsRegistryEntries = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRegistryEntryEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRegistryEntryRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRegistryEntryAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRegistryEntryCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsRegistryGroups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRegistryGroupEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRegistryGroupRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRegistryGroupAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRegistryGroupCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvRegistryList = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.cmsRegistryEntries.SuspendLayout()
        Me.cmsRegistryGroups.SuspendLayout()
        CType(Me.dgvRegistryList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpListHeader.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsRegistryEntries
        '
        Me.cmsRegistryEntries.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRegistryEntryEdit, Me.tsmRegistryEntryRemove, Me.ToolStripSeparator1, Me.tsmRegistryEntryAdd, Me.ToolStripSeparator2, Me.tsmRegistryEntryCopyId})
        Me.cmsRegistryEntries.Name = "cmsRegistryEntries"
        resources.ApplyResources(Me.cmsRegistryEntries, "cmsRegistryEntries")
        '
        'tsmRegistryEntryEdit
        '
        resources.ApplyResources(Me.tsmRegistryEntryEdit, "tsmRegistryEntryEdit")
        Me.tsmRegistryEntryEdit.Image = My.Resources.Resources.RegistryEdit
        Me.tsmRegistryEntryEdit.Name = "tsmRegistryEntryEdit"
        '
        'tsmRegistryEntryRemove
        '
        Me.tsmRegistryEntryRemove.Image = My.Resources.Resources.RegistryRemove
        Me.tsmRegistryEntryRemove.Name = "tsmRegistryEntryRemove"
        resources.ApplyResources(Me.tsmRegistryEntryRemove, "tsmRegistryEntryRemove")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsmRegistryEntryAdd
        '
        Me.tsmRegistryEntryAdd.Image = My.Resources.Resources.RegistryAdd
        Me.tsmRegistryEntryAdd.Name = "tsmRegistryEntryAdd"
        resources.ApplyResources(Me.tsmRegistryEntryAdd, "tsmRegistryEntryAdd")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsmRegistryEntryCopyId
        '
        Me.tsmRegistryEntryCopyId.Image = My.Resources.Resources.Copy
        Me.tsmRegistryEntryCopyId.Name = "tsmRegistryEntryCopyId"
        resources.ApplyResources(Me.tsmRegistryEntryCopyId, "tsmRegistryEntryCopyId")
        '
        'cmsRegistryGroups
        '
        Me.cmsRegistryGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRegistryGroupEdit, Me.tsmRegistryGroupRemove, Me.ToolStripSeparator3, Me.tsmRegistryGroupAdd, Me.ToolStripSeparator4, Me.tsmRegistryGroupCopyId})
        Me.cmsRegistryGroups.Name = "cmsRegistryGroups"
        resources.ApplyResources(Me.cmsRegistryGroups, "cmsRegistryGroups")
        '
        'tsmRegistryGroupEdit
        '
        resources.ApplyResources(Me.tsmRegistryGroupEdit, "tsmRegistryGroupEdit")
        Me.tsmRegistryGroupEdit.Image = My.Resources.Resources.RegistryPackageEdit
        Me.tsmRegistryGroupEdit.Name = "tsmRegistryGroupEdit"
        '
        'tsmRegistryGroupRemove
        '
        Me.tsmRegistryGroupRemove.Image = My.Resources.Resources.RegistryPackageRemove
        Me.tsmRegistryGroupRemove.Name = "tsmRegistryGroupRemove"
        resources.ApplyResources(Me.tsmRegistryGroupRemove, "tsmRegistryGroupRemove")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsmRegistryGroupAdd
        '
        Me.tsmRegistryGroupAdd.Image = My.Resources.Resources.RegistryPackageAdd
        Me.tsmRegistryGroupAdd.Name = "tsmRegistryGroupAdd"
        resources.ApplyResources(Me.tsmRegistryGroupAdd, "tsmRegistryGroupAdd")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsmRegistryGroupCopyId
        '
        Me.tsmRegistryGroupCopyId.Image = My.Resources.Resources.Copy
        Me.tsmRegistryGroupCopyId.Name = "tsmRegistryGroupCopyId"
        resources.ApplyResources(Me.tsmRegistryGroupCopyId, "tsmRegistryGroupCopyId")
        '
        'dgvRegistryList
        '
        Me.dgvRegistryList.AllowDrop = True
        Me.dgvRegistryList.AllowUserToAddRows = False
        Me.dgvRegistryList.AllowUserToDeleteRows = False
        Me.dgvRegistryList.AllowUserToOrderColumns = True
        Me.dgvRegistryList.AllowUserToResizeRows = False
        Me.dgvRegistryList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRegistryList.BackgroundColor = System.Drawing.Color.White
        Me.dgvRegistryList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRegistryList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegistryList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgvRegistryList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegistryList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmName, Me.clmPath, Me.clmContent, Me.clmDescription, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvRegistryList, "dgvRegistryList")
        Me.dgvRegistryList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRegistryList.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRegistryList.GroupByColumn = Nothing
        Me.dgvRegistryList.Name = "dgvRegistryList"
        Me.dgvRegistryList.ReadOnly = True
        Me.dgvRegistryList.RowHeadersVisible = False
        Me.dgvRegistryList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRegistryList.StandardTab = True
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
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmPath
        '
        resources.ApplyResources(Me.clmPath, "clmPath")
        Me.clmPath.Name = "clmPath"
        Me.clmPath.ReadOnly = True
        '
        'clmContent
        '
        resources.ApplyResources(Me.clmContent, "clmContent")
        Me.clmContent.Name = "clmContent"
        Me.clmContent.ReadOnly = True
        '
        'clmDescription
        '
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
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.tlpListHeader, 0, 0)
        Me.tlpContent.Controls.Add(Me.dgvRegistryList, 0, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'RegistryList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "RegistryList"
        Me.cmsRegistryEntries.ResumeLayout(False)
        Me.cmsRegistryGroups.ResumeLayout(False)
        CType(Me.dgvRegistryList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpListHeader.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmsRegistryEntries As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsRegistryGroups As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmRegistryEntryEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRegistryEntryRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmRegistryEntryAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmRegistryEntryCopyId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRegistryGroupEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRegistryGroupRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmRegistryGroupAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmRegistryGroupCopyId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgvRegistryList As PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmContent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tlpListHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents sbxFilter As PRIRADEX.aws.Admin.UI.SearchBox
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
End Class
