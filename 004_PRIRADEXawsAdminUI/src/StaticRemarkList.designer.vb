Imports PRIRADEX.aws.Admin.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StaticRemarkList
    Inherits ContentBase


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StaticRemarkList))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsRemarks = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRemarksEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarksRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRemarksAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.sfdSaveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.cmsColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmColumnCreationDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnModificationDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnCreatedBy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnModifiedBy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnNotice = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnApplications = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvRemarks = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmMessage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmReason = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCreationDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmModificationDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCreatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmModifiedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmNotice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmApplications = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tsmColumnMessage = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsRemarks.SuspendLayout()
        Me.cmsColumns.SuspendLayout()
        CType(Me.dgvRemarks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.tlpListHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsRemarks
        '
        Me.cmsRemarks.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRemarksEdit, Me.tsmRemarksRemove, Me.tsmPreview, Me.ToolStripSeparator1, Me.tsmCopy, Me.tsmPaste, Me.ToolStripSeparator2, Me.tsmRemarksAdd})
        Me.cmsRemarks.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.cmsRemarks, "cmsRemarks")
        '
        'tsmRemarksEdit
        '
        resources.ApplyResources(Me.tsmRemarksEdit, "tsmRemarksEdit")
        Me.tsmRemarksEdit.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.NoteEdit
        Me.tsmRemarksEdit.Name = "tsmRemarksEdit"
        '
        'tsmRemarksRemove
        '
        Me.tsmRemarksRemove.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.NoteDelete
        Me.tsmRemarksRemove.Name = "tsmRemarksRemove"
        resources.ApplyResources(Me.tsmRemarksRemove, "tsmRemarksRemove")
        '
        'tsmPreview
        '
        Me.tsmPreview.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Eye
        Me.tsmPreview.Name = "tsmPreview"
        resources.ApplyResources(Me.tsmPreview, "tsmPreview")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsmCopy
        '
        Me.tsmCopy.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Copy
        Me.tsmCopy.Name = "tsmCopy"
        resources.ApplyResources(Me.tsmCopy, "tsmCopy")
        '
        'tsmPaste
        '
        Me.tsmPaste.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Paste
        Me.tsmPaste.Name = "tsmPaste"
        resources.ApplyResources(Me.tsmPaste, "tsmPaste")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsmRemarksAdd
        '
        Me.tsmRemarksAdd.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.NoteAdd
        Me.tsmRemarksAdd.Name = "tsmRemarksAdd"
        resources.ApplyResources(Me.tsmRemarksAdd, "tsmRemarksAdd")
        '
        'sfdSaveFileDlg
        '
        Me.sfdSaveFileDlg.DefaultExt = "ini"
        resources.ApplyResources(Me.sfdSaveFileDlg, "sfdSaveFileDlg")
        Me.sfdSaveFileDlg.RestoreDirectory = True
        Me.sfdSaveFileDlg.SupportMultiDottedExtensions = True
        '
        'cmsColumns
        '
        Me.cmsColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmColumnCreationDate, Me.tsmColumnModificationDate, Me.tsmColumnCreatedBy, Me.tsmColumnModifiedBy, Me.tsmColumnNotice, Me.tsmColumnApplications, Me.tsmColumnMessage})
        Me.cmsColumns.Name = "cmsColumns"
        resources.ApplyResources(Me.cmsColumns, "cmsColumns")
        '
        'tsmColumnCreationDate
        '
        Me.tsmColumnCreationDate.Name = "tsmColumnCreationDate"
        resources.ApplyResources(Me.tsmColumnCreationDate, "tsmColumnCreationDate")
        '
        'tsmColumnModificationDate
        '
        Me.tsmColumnModificationDate.Name = "tsmColumnModificationDate"
        resources.ApplyResources(Me.tsmColumnModificationDate, "tsmColumnModificationDate")
        '
        'tsmColumnCreatedBy
        '
        Me.tsmColumnCreatedBy.Name = "tsmColumnCreatedBy"
        resources.ApplyResources(Me.tsmColumnCreatedBy, "tsmColumnCreatedBy")
        '
        'tsmColumnModifiedBy
        '
        Me.tsmColumnModifiedBy.Name = "tsmColumnModifiedBy"
        resources.ApplyResources(Me.tsmColumnModifiedBy, "tsmColumnModifiedBy")
        '
        'tsmColumnNotice
        '
        Me.tsmColumnNotice.Name = "tsmColumnNotice"
        resources.ApplyResources(Me.tsmColumnNotice, "tsmColumnNotice")
        '
        'tsmColumnApplications
        '
        Me.tsmColumnApplications.Name = "tsmColumnApplications"
        resources.ApplyResources(Me.tsmColumnApplications, "tsmColumnApplications")
        '
        'dgvRemarks
        '
        Me.dgvRemarks.AllowDrop = True
        Me.dgvRemarks.AllowUserToAddRows = False
        Me.dgvRemarks.AllowUserToDeleteRows = False
        Me.dgvRemarks.AllowUserToOrderColumns = True
        Me.dgvRemarks.AllowUserToResizeRows = False
        Me.dgvRemarks.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRemarks.BackgroundColor = System.Drawing.Color.White
        Me.dgvRemarks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRemarks.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRemarks.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRemarks.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRemarks.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmMessage, Me.clmReason, Me.clmCreationDate, Me.clmModificationDate, Me.clmCreatedBy, Me.clmModifiedBy, Me.clmNotice, Me.clmApplications})
        resources.ApplyResources(Me.dgvRemarks, "dgvRemarks")
        Me.dgvRemarks.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRemarks.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRemarks.GroupByColumn = Nothing
        Me.dgvRemarks.Name = "dgvRemarks"
        Me.dgvRemarks.ReadOnly = True
        Me.dgvRemarks.RowHeadersVisible = False
        Me.dgvRemarks.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRemarks.StandardTab = True
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.dgvRemarks, 0, 1)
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
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmMessage
        '
        resources.ApplyResources(Me.clmMessage, "clmMessage")
        Me.clmMessage.Name = "clmMessage"
        Me.clmMessage.ReadOnly = True
        '
        'clmReason
        '
        resources.ApplyResources(Me.clmReason, "clmReason")
        Me.clmReason.Name = "clmReason"
        Me.clmReason.ReadOnly = True
        '
        'clmCreationDate
        '
        resources.ApplyResources(Me.clmCreationDate, "clmCreationDate")
        Me.clmCreationDate.Name = "clmCreationDate"
        Me.clmCreationDate.ReadOnly = True
        Me.clmCreationDate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmModificationDate
        '
        resources.ApplyResources(Me.clmModificationDate, "clmModificationDate")
        Me.clmModificationDate.Name = "clmModificationDate"
        Me.clmModificationDate.ReadOnly = True
        Me.clmModificationDate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmCreatedBy
        '
        resources.ApplyResources(Me.clmCreatedBy, "clmCreatedBy")
        Me.clmCreatedBy.Name = "clmCreatedBy"
        Me.clmCreatedBy.ReadOnly = True
        '
        'clmModifiedBy
        '
        resources.ApplyResources(Me.clmModifiedBy, "clmModifiedBy")
        Me.clmModifiedBy.Name = "clmModifiedBy"
        Me.clmModifiedBy.ReadOnly = True
        '
        'clmNotice
        '
        resources.ApplyResources(Me.clmNotice, "clmNotice")
        Me.clmNotice.Name = "clmNotice"
        Me.clmNotice.ReadOnly = True
        '
        'clmApplications
        '
        resources.ApplyResources(Me.clmApplications, "clmApplications")
        Me.clmApplications.Name = "clmApplications"
        Me.clmApplications.ReadOnly = True
        '
        'tsmColumnMessage
        '
        Me.tsmColumnMessage.Name = "tsmColumnMessage"
        resources.ApplyResources(Me.tsmColumnMessage, "tsmColumnMessage")
        '
        'StaticRemarkList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "StaticRemarkList"
        Me.cmsRemarks.ResumeLayout(False)
        Me.cmsColumns.ResumeLayout(False)
        CType(Me.dgvRemarks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpListHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvRemarks As GuidKeyDataGridView
    Friend WithEvents cmsRemarks As ContextMenuStrip
    Friend WithEvents tsmRemarksEdit As ToolStripMenuItem
    Friend WithEvents tsmRemarksRemove As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmCopy As ToolStripMenuItem
    Friend WithEvents tsmPaste As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsmRemarksAdd As ToolStripMenuItem
    Friend WithEvents sfdSaveFileDlg As SaveFileDialog
    Friend WithEvents tsmPreview As ToolStripMenuItem
    Friend WithEvents cmsColumns As ContextMenuStrip
    Friend WithEvents tsmColumnCreationDate As ToolStripMenuItem
    Friend WithEvents tsmColumnModificationDate As ToolStripMenuItem
    Friend WithEvents tsmColumnCreatedBy As ToolStripMenuItem
    Friend WithEvents tsmColumnModifiedBy As ToolStripMenuItem
    Friend WithEvents tsmColumnNotice As ToolStripMenuItem
    Friend WithEvents tsmColumnApplications As ToolStripMenuItem
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents tlpListHeader As TableLayoutPanel
    Friend WithEvents sbxFilter As SearchBox
    Friend WithEvents tsmColumnMessage As ToolStripMenuItem
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmMessage As DataGridViewTextBoxColumn
    Friend WithEvents clmReason As DataGridViewTextBoxColumn
    Friend WithEvents clmCreationDate As DataGridViewTextBoxColumn
    Friend WithEvents clmModificationDate As DataGridViewTextBoxColumn
    Friend WithEvents clmCreatedBy As DataGridViewTextBoxColumn
    Friend WithEvents clmModifiedBy As DataGridViewTextBoxColumn
    Friend WithEvents clmNotice As DataGridViewTextBoxColumn
    Friend WithEvents clmApplications As DataGridViewTextBoxColumn
End Class
