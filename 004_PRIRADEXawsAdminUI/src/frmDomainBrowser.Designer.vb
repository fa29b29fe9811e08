<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDomainBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDomainBrowser))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.fplDomains = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblNoItems = New System.Windows.Forms.Label()
        Me.dgvDomains = New GuidKeyDataGridView()
        Me.txtSearch = New SearchBox()
        Me.clmTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmDomain = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRegion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDeviceRegistrationsCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemarkGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpMain.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.fplDomains.SuspendLayout()
        CType(Me.dgvDomains, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.FlowLayoutPanel1, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpContent, 0, 0)
        Me.tlpMain.Name = "tlpMain"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnSelect)
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.fplDomains, 0, 1)
        Me.tlpContent.Controls.Add(Me.txtSearch, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'fplDomains
        '
        Me.fplDomains.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fplDomains.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.fplDomains.BorderWidth = 1
        Me.fplDomains.Controls.Add(Me.lblNoItems)
        Me.fplDomains.Controls.Add(Me.dgvDomains)
        resources.ApplyResources(Me.fplDomains, "fplDomains")
        Me.fplDomains.Name = "fplDomains"
        '
        'lblNoItems
        '
        resources.ApplyResources(Me.lblNoItems, "lblNoItems")
        Me.lblNoItems.BackColor = System.Drawing.Color.White
        Me.lblNoItems.Name = "lblNoItems"
        '
        'dgvDomains
        '
        Me.dgvDomains.AllowUserToAddRows = False
        Me.dgvDomains.AllowUserToDeleteRows = False
        Me.dgvDomains.AllowUserToOrderColumns = True
        Me.dgvDomains.AllowUserToResizeRows = False
        Me.dgvDomains.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDomains.BackgroundColor = System.Drawing.Color.White
        Me.dgvDomains.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDomains.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDomains.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDomains.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDomains.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTypeImage, Me.clmDomain, Me.clmRegion, Me.clmDeviceRegistrationsCount, Me.clmRemarkGroup})
        resources.ApplyResources(Me.dgvDomains, "dgvDomains")
        Me.dgvDomains.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDomains.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDomains.GroupByColumn = Nothing
        Me.dgvDomains.Name = "dgvDomains"
        Me.dgvDomains.ReadOnly = True
        Me.dgvDomains.RowHeadersVisible = False
        Me.dgvDomains.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDomains.StandardTab = True
        '
        'txtSearch
        '
        Me.txtSearch.AllowEmptySearch = True
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearch.Name = "txtSearch"
        '
        'clmTypeImage
        '
        Me.clmTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImage, "clmTypeImage")
        Me.clmTypeImage.Name = "clmTypeImage"
        Me.clmTypeImage.ReadOnly = True
        Me.clmTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmDomain
        '
        Me.clmDomain.FillWeight = 50.0!
        resources.ApplyResources(Me.clmDomain, "clmDomain")
        Me.clmDomain.Name = "clmDomain"
        Me.clmDomain.ReadOnly = True
        '
        'clmRegion
        '
        Me.clmRegion.FillWeight = 50.0!
        resources.ApplyResources(Me.clmRegion, "clmRegion")
        Me.clmRegion.Name = "clmRegion"
        Me.clmRegion.ReadOnly = True
        '
        'clmDeviceRegistrationsCount
        '
        Me.clmDeviceRegistrationsCount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDeviceRegistrationsCount, "clmDeviceRegistrationsCount")
        Me.clmDeviceRegistrationsCount.Name = "clmDeviceRegistrationsCount"
        Me.clmDeviceRegistrationsCount.ReadOnly = True
        '
        'clmRemarkGroup
        '
        resources.ApplyResources(Me.clmRemarkGroup, "clmRemarkGroup")
        Me.clmRemarkGroup.Name = "clmRemarkGroup"
        Me.clmRemarkGroup.ReadOnly = True
        '
        'frmDomainBrowser
        '
        Me.AcceptButton = Me.btnSelect
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDomainBrowser"
        Me.ShowInTaskbar = False
        Me.tlpMain.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.fplDomains.ResumeLayout(False)
        Me.fplDomains.PerformLayout()
        CType(Me.dgvDomains, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSelect As Button
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents txtSearch As SearchBox
    Friend WithEvents fplDomains As Utils.UI.Forms.FramePanel
    Friend WithEvents lblNoItems As Label
    Friend WithEvents dgvDomains As GuidKeyDataGridView
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents clmTypeImage As DataGridViewImageColumn
    Friend WithEvents clmDomain As DataGridViewTextBoxColumn
    Friend WithEvents clmRegion As DataGridViewTextBoxColumn
    Friend WithEvents clmDeviceRegistrationsCount As DataGridViewTextBoxColumn
    Friend WithEvents clmRemarkGroup As DataGridViewTextBoxColumn
End Class
