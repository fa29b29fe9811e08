<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ApplicationList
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
        Me.dgvApplicationList = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsApplications = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopyId = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgvApplicationList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsApplications.SuspendLayout()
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
        'dgvApplicationList
        '
        Me.dgvApplicationList.AllowUserToAddRows = False
        Me.dgvApplicationList.AllowUserToDeleteRows = False
        Me.dgvApplicationList.ReadOnly = True
        Me.dgvApplicationList.RowHeadersVisible = False
        Me.dgvApplicationList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvApplicationList.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvApplicationList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmType, Me.clmTypeValue, Me.clmID, Me.clmName, Me.clmContent, Me.clmDescription})
        Me.dgvApplicationList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvApplicationList.Name = "dgvApplicationList"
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
        Me.clmContent.Name = "clmContent"
        Me.clmContent.HeaderText = "Content"
        Me.clmContent.Width = 250
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.HeaderText = "Description"
        Me.clmDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        'cmsApplications
        '
        Me.cmsApplications.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAdd, Me.tsmEdit, Me.tsmRemove, Me.tsmCopyId})
        Me.cmsApplications.Name = "cmsApplications"
        Me.tsmAdd.Name = "tsmAdd"
        Me.tsmAdd.Image = My.Resources.Add
        Me.tsmAdd.Text = My.Resources.ApplicationList_Option_ApplicationCreate
        Me.tsmEdit.Name = "tsmEdit"
        Me.tsmEdit.Image = My.Resources.Edit
        Me.tsmEdit.Text = My.Resources.Common_Option_Edit
        Me.tsmRemove.Name = "tsmRemove"
        Me.tsmRemove.Image = My.Resources.Delete
        Me.tsmRemove.Text = My.Resources.Common_Option_Delete
        Me.tsmCopyId.Name = "tsmCopyId"
        Me.tsmCopyId.Image = My.Resources.Copy
        Me.tsmCopyId.Text = My.Resources.ApplicationList_Option_CopyApplicationId
        '
        'ApplicationList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.dgvApplicationList)
        Me.Controls.Add(Me.sbxFilter)
        Me.Name = "ApplicationList"
        Me.Size = New System.Drawing.Size(600, 400)
        CType(Me.dgvApplicationList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsApplications.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents sbxFilter As SearchBox
    Friend WithEvents dgvApplicationList As GuidKeyDataGridView
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmContent As DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As DataGridViewTextBoxColumn
    Friend WithEvents cmsApplications As ContextMenuStrip
    Friend WithEvents tsmAdd As ToolStripMenuItem
    Friend WithEvents tsmEdit As ToolStripMenuItem
    Friend WithEvents tsmRemove As ToolStripMenuItem
    Friend WithEvents tsmCopyId As ToolStripMenuItem
End Class
