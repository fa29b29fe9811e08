Partial Class MobileRemarkList
    Inherits ContentBase

    Friend WithEvents dgvRemarks As GuidKeyDataGridView
    Friend WithEvents clmTypeImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmReason As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmStatus As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmStartTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmEndTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTypeImageValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmStatusValue As System.Windows.Forms.DataGridViewTextBoxColumn

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MobileRemarkList))
        Me.dgvRemarks = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmReason = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmStartTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEndTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeImageValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatusValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvRemarks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvRemarks
        '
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
        Me.dgvRemarks.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTypeImage, Me.clmReason, Me.clmStatus, Me.clmStartTime, Me.clmEndTime, Me.clmID, Me.clmTypeImageValue, Me.clmStatusValue})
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
        'clmTypeImage
        '
        Me.clmTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImage, "clmTypeImage")
        Me.clmTypeImage.Name = "clmTypeImage"
        Me.clmTypeImage.ReadOnly = True
        Me.clmTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmTypeImage.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmReason
        '
        resources.ApplyResources(Me.clmReason, "clmReason")
        Me.clmReason.Name = "clmReason"
        Me.clmReason.ReadOnly = True
        '
        'clmStatus
        '
        Me.clmStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmStatus, "clmStatus")
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.ReadOnly = True
        Me.clmStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmStartTime
        '
        resources.ApplyResources(Me.clmStartTime, "clmStartTime")
        Me.clmStartTime.Name = "clmStartTime"
        Me.clmStartTime.ReadOnly = True
        '
        'clmEndTime
        '
        resources.ApplyResources(Me.clmEndTime, "clmEndTime")
        Me.clmEndTime.Name = "clmEndTime"
        Me.clmEndTime.ReadOnly = True
        '
        'clmID
        '
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        '
        'clmTypeImageValue
        '
        resources.ApplyResources(Me.clmTypeImageValue, "clmTypeImageValue")
        Me.clmTypeImageValue.Name = "clmTypeImageValue"
        Me.clmTypeImageValue.ReadOnly = True
        '
        'clmStatusValue
        '
        resources.ApplyResources(Me.clmStatusValue, "clmStatusValue")
        Me.clmStatusValue.Name = "clmStatusValue"
        Me.clmStatusValue.ReadOnly = True
        '
        'MobileRemarkList
        '
        Me.Controls.Add(Me.dgvRemarks)
        Me.Name = "MobileRemarkList"
        CType(Me.dgvRemarks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
