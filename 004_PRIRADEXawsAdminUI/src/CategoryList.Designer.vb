<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CategoryList
    Inherits PRIRADEX.aws.Admin.UI.ContentBase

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
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CategoryList))
        Me.dgvContent = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmNotice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeImageValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsContent = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEditItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemoveItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAddCategoryGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSubscriptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.flpError = New System.Windows.Forms.FlowLayoutPanel()
        Me.pbxError = New System.Windows.Forms.PictureBox()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lnkShowError = New System.Windows.Forms.LinkLabel()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        CType(Me.dgvContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsContent.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.flpError.SuspendLayout()
        CType(Me.pbxError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpListHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvContent
        '
        Me.dgvContent.AllowUserToAddRows = False
        Me.dgvContent.AllowUserToDeleteRows = False
        Me.dgvContent.AllowUserToOrderColumns = True
        Me.dgvContent.AllowUserToResizeRows = False
        Me.dgvContent.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvContent.BackgroundColor = System.Drawing.Color.White
        Me.dgvContent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvContent.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvContent.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvContent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvContent.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTypeImage, Me.clmName, Me.clmDescription, Me.clmNotice, Me.clmTypeImageValue})
        resources.ApplyResources(Me.dgvContent, "dgvContent")
        Me.dgvContent.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvContent.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvContent.GroupByColumn = Nothing
        Me.dgvContent.Name = "dgvContent"
        Me.dgvContent.ReadOnly = True
        Me.dgvContent.RowHeadersVisible = False
        Me.dgvContent.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvContent.StandardTab = True
        '
        'clmTypeImage
        '
        Me.clmTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImage, "clmTypeImage")
        Me.clmTypeImage.Name = "clmTypeImage"
        Me.clmTypeImage.ReadOnly = True
        Me.clmTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmName
        '
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        Me.clmName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmDescription
        '
        resources.ApplyResources(Me.clmDescription, "clmDescription")
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
        Me.clmDescription.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmNotice
        '
        resources.ApplyResources(Me.clmNotice, "clmNotice")
        Me.clmNotice.Name = "clmNotice"
        Me.clmNotice.ReadOnly = True
        '
        'clmTypeImageValue
        '
        Me.clmTypeImageValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImageValue, "clmTypeImageValue")
        Me.clmTypeImageValue.Name = "clmTypeImageValue"
        Me.clmTypeImageValue.ReadOnly = True
        '
        'cmsContent
        '
        Me.cmsContent.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEditItem, Me.tsmRemoveItem, Me.tsmSeparator1, Me.tsmMove, Me.tsmPaste, Me.tsmSeparator2, Me.tsmAddCategoryGroup, Me.tsmAddCategory, Me.tsmSeparator3, Me.tsmSubscriptions, Me.tsmCopyId})
        Me.cmsContent.Name = "cmsContent"
        resources.ApplyResources(Me.cmsContent, "cmsContent")
        '
        'tsmEditItem
        '
        Me.tsmEditItem.Image = My.Resources.Resources.Edit
        Me.tsmEditItem.Name = "tsmEditItem"
        resources.ApplyResources(Me.tsmEditItem, "tsmEditItem")
        '
        'tsmRemoveItem
        '
        Me.tsmRemoveItem.Image = My.Resources.Resources.Delete
        Me.tsmRemoveItem.Name = "tsmRemoveItem"
        resources.ApplyResources(Me.tsmRemoveItem, "tsmRemoveItem")
        '
        'tsmSeparator1
        '
        Me.tsmSeparator1.Name = "tsmSeparator1"
        resources.ApplyResources(Me.tsmSeparator1, "tsmSeparator1")
        '
        'tsmMove
        '
        Me.tsmMove.Image = My.Resources.Resources.Cut
        Me.tsmMove.Name = "tsmMove"
        resources.ApplyResources(Me.tsmMove, "tsmMove")
        '
        'tsmPaste
        '
        Me.tsmPaste.Image = My.Resources.Resources.Paste
        Me.tsmPaste.Name = "tsmPaste"
        resources.ApplyResources(Me.tsmPaste, "tsmPaste")
        '
        'tsmSeparator2
        '
        Me.tsmSeparator2.Name = "tsmSeparator2"
        resources.ApplyResources(Me.tsmSeparator2, "tsmSeparator2")
        '
        'tsmAddCategoryGroup
        '
        Me.tsmAddCategoryGroup.Image = My.Resources.Resources.FolderAdd
        Me.tsmAddCategoryGroup.Name = "tsmAddCategoryGroup"
        resources.ApplyResources(Me.tsmAddCategoryGroup, "tsmAddCategoryGroup")
        '
        'tsmAddCategory
        '
        Me.tsmAddCategory.Image = My.Resources.Resources.CategoryAdd
        Me.tsmAddCategory.Name = "tsmAddCategory"
        resources.ApplyResources(Me.tsmAddCategory, "tsmAddCategory")
        '
        'tsmSeparator3
        '
        Me.tsmSeparator3.Name = "tsmSeparator3"
        resources.ApplyResources(Me.tsmSeparator3, "tsmSeparator3")
        '
        'tsmSubscriptions
        '
        Me.tsmSubscriptions.Image = My.Resources.Resources.CategorySubscriptions
        Me.tsmSubscriptions.Name = "tsmSubscriptions"
        resources.ApplyResources(Me.tsmSubscriptions, "tsmSubscriptions")
        '
        'tsmCopyId
        '
        Me.tsmCopyId.Image = My.Resources.Resources.Copy
        Me.tsmCopyId.Name = "tsmCopyId"
        resources.ApplyResources(Me.tsmCopyId, "tsmCopyId")
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.flpError, 0, 2)
        Me.tlpContent.Controls.Add(Me.dgvContent, 0, 1)
        Me.tlpContent.Controls.Add(Me.tlpListHeader, 0, 0)
        Me.tlpContent.Name = "tlpContent"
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
        Me.pbxError.Image = My.Resources.Resources.Warning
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
        'CategoryList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.tlpContent)
        resources.ApplyResources(Me, "$this")
        Me.Name = "CategoryList"
        CType(Me.dgvContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsContent.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.flpError.ResumeLayout(False)
        Me.flpError.PerformLayout()
        CType(Me.pbxError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpListHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvContent As GuidKeyDataGridView
    Friend WithEvents cmsContent As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmEditItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRemoveItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAddCategoryGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddCategory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clmTypeImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmNotice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTypeImageValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpError As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pbxError As System.Windows.Forms.PictureBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lnkShowError As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpListHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents sbxFilter As SearchBox
    Friend WithEvents tsmCopyId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmSubscriptions As System.Windows.Forms.ToolStripMenuItem

End Class
