<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RemarkTemplateList
    Inherits ContentBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.dgvTemplates = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
                Me.clmNotice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsTemplates = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPaste = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgvTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsTemplates.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbxFilter
        '
        Me.sbxFilter.AllowEmptySearch = False
        Me.sbxFilter.AllowInstantSearch = True
        Me.sbxFilter.IsFilter = True
        Me.sbxFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbxFilter.Name = "sbxFilter"
        '
        'dgvTemplates
        '
        Me.dgvTemplates.AllowUserToAddRows = False
        Me.dgvTemplates.AllowUserToDeleteRows = False
        Me.dgvTemplates.ReadOnly = True
        Me.dgvTemplates.RowHeadersVisible = False
        Me.dgvTemplates.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTemplates.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvTemplates.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmType, Me.clmTypeValue, Me.clmID, Me.clmName, Me.clmNotice})
        Me.dgvTemplates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTemplates.Name = "dgvTemplates"
        '
        'columns
        '
        Me.clmType.Name = "clmType"
        Me.clmType.HeaderText = ""
        Me.clmType.Width = 24
        Me.clmType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.clmTypeValue.Name = "clmTypeValue"
        Me.clmTypeValue.Visible = False
        Me.clmID.Name = "clmID"
        Me.clmID.Visible = False
        Me.clmName.Name = "clmName"
        Me.clmName.HeaderText = "Name"
        Me.clmName.Width = 200
        Me.clmNotice.Name = "clmNotice"
        Me.clmNotice.HeaderText = "Notice"
        Me.clmNotice.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        'cmsTemplates
        '
        Me.cmsTemplates.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddTemplate, Me.tsmAddFolder, Me.tsmEdit, Me.tsmRemove, Me.tsmCut, Me.tsmCopy, Me.tsmPaste})
        Me.cmsTemplates.Name = "cmsTemplates"
        Me.tsmAddTemplate.Name = "tsmAddTemplate"
        Me.tsmAddTemplate.Image = My.Resources.NoteAdd
        Me.tsmAddTemplate.Text = My.Resources.RemarkList_Option_RemarkTemplateCreate
        Me.tsmAddFolder.Name = "tsmAddFolder"
        Me.tsmAddFolder.Image = My.Resources.FolderAdd
        Me.tsmAddFolder.Text = My.Resources.RemarkList_Option_RemarkTemplateFolderCreate
        Me.tsmEdit.Name = "tsmEdit"
        Me.tsmEdit.Image = My.Resources.Edit
        Me.tsmEdit.Text = My.Resources.Common_Option_Edit
        Me.tsmRemove.Name = "tsmRemove"
        Me.tsmRemove.Image = My.Resources.Delete
        Me.tsmRemove.Text = My.Resources.Common_Option_Delete
        Me.tsmCut.Name = "tsmCut"
        Me.tsmCut.Image = My.Resources.Cut
        Me.tsmCut.Text = My.Resources.Common_Option_Cut
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.Image = My.Resources.Copy
        Me.tsmCopy.Text = My.Resources.Common_Option_Copy
        Me.tsmPaste.Name = "tsmPaste"
        Me.tsmPaste.Image = My.Resources.Paste
        Me.tsmPaste.Text = My.Resources.Common_Option_Paste
        '
        'RemarkTemplateList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.dgvTemplates)
        Me.Controls.Add(Me.sbxFilter)
        Me.Name = "RemarkTemplateList"
        Me.Size = New System.Drawing.Size(600, 400)
        CType(Me.dgvTemplates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsTemplates.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents sbxFilter As SearchBox
    Friend WithEvents dgvTemplates As GuidKeyDataGridView
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmNotice As DataGridViewTextBoxColumn
    Friend WithEvents cmsTemplates As ContextMenuStrip
    Friend WithEvents tsmAddTemplate As ToolStripMenuItem
    Friend WithEvents tsmAddFolder As ToolStripMenuItem
    Friend WithEvents tsmEdit As ToolStripMenuItem
    Friend WithEvents tsmRemove As ToolStripMenuItem
    Friend WithEvents tsmCut As ToolStripMenuItem
    Friend WithEvents tsmCopy As ToolStripMenuItem
    Friend WithEvents tsmPaste As ToolStripMenuItem
End Class
