<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenceStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenceStatus))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.flpActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.pbxLicence = New System.Windows.Forms.PictureBox()
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.dgvLicences = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmLicenceType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmLicenceStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpContent.SuspendLayout()
        Me.flpActions.SuspendLayout()
        CType(Me.pbxLicence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLicences, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.flpActions, 0, 2)
        Me.tlpContent.Controls.Add(Me.pbxLicence, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblIntro, 1, 0)
        Me.tlpContent.Controls.Add(Me.dgvLicences, 1, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'flpActions
        '
        resources.ApplyResources(Me.flpActions, "flpActions")
        Me.flpActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.flpActions, 2)
        Me.flpActions.Controls.Add(Me.btnOk)
        Me.flpActions.Name = "flpActions"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'pbxLicence
        '
        Me.pbxLicence.Image = My.Resources.Resources.CertificateBig
        resources.ApplyResources(Me.pbxLicence, "pbxLicence")
        Me.pbxLicence.Name = "pbxLicence"
        Me.tlpContent.SetRowSpan(Me.pbxLicence, 2)
        Me.pbxLicence.TabStop = False
        '
        'lblIntro
        '
        resources.ApplyResources(Me.lblIntro, "lblIntro")
        Me.lblIntro.Name = "lblIntro"
        '
        'dgvLicences
        '
        Me.dgvLicences.AllowUserToAddRows = False
        Me.dgvLicences.AllowUserToDeleteRows = False
        Me.dgvLicences.AllowUserToResizeRows = False
        Me.dgvLicences.BackgroundColor = System.Drawing.Color.White
        Me.dgvLicences.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvLicences.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLicences.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLicences.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLicences.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmLicenceType, Me.clmLicenceStatus, Me.clmNote})
        resources.ApplyResources(Me.dgvLicences, "dgvLicences")
        Me.dgvLicences.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvLicences.GroupByColumn = Nothing
        Me.dgvLicences.MultiSelect = False
        Me.dgvLicences.Name = "dgvLicences"
        Me.dgvLicences.ReadOnly = True
        Me.dgvLicences.RowHeadersVisible = False
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Transparent
        Me.dgvLicences.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvLicences.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'clmLicenceType
        '
        resources.ApplyResources(Me.clmLicenceType, "clmLicenceType")
        Me.clmLicenceType.Name = "clmLicenceType"
        Me.clmLicenceType.ReadOnly = True
        Me.clmLicenceType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'clmLicenceStatus
        '
        Me.clmLicenceStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        resources.ApplyResources(Me.clmLicenceStatus, "clmLicenceStatus")
        Me.clmLicenceStatus.Name = "clmLicenceStatus"
        Me.clmLicenceStatus.ReadOnly = True
        Me.clmLicenceStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmLicenceStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmNote
        '
        Me.clmNote.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.clmNote, "clmNote")
        Me.clmNote.Name = "clmNote"
        Me.clmNote.ReadOnly = True
        '
        'frmLicenceStatus
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnOk
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenceStatus"
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.flpActions.ResumeLayout(False)
        Me.flpActions.PerformLayout()
        CType(Me.pbxLicence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLicences, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As Windows.Forms.TableLayoutPanel
    Friend WithEvents flpActions As Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnOk As Windows.Forms.Button
    Friend WithEvents pbxLicence As Windows.Forms.PictureBox
    Friend WithEvents lblIntro As Windows.Forms.Label
    Friend WithEvents dgvLicences As GuidKeyDataGridView
    Friend WithEvents clmLicenceType As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmLicenceStatus As Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmNote As Windows.Forms.DataGridViewTextBoxColumn
End Class
