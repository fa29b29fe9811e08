<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPastedRemarksEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPastedRemarksEditor))
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.frpRemarks = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpRemarks = New System.Windows.Forms.TableLayoutPanel()
        Me.tspRemarkOptions = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiEditRemark = New System.Windows.Forms.ToolStripButton()
        Me.dgvRemarks = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemarkType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmReason = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStartTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEndTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemarkTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tlpMain.SuspendLayout()
        Me.frpRemarks.SuspendLayout()
        Me.tlpRemarks.SuspendLayout()
        Me.tspRemarkOptions.SuspendLayout()
        CType(Me.dgvRemarks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFormActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.frpRemarks, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpMain.Name = "tlpMain"
        '
        'frpRemarks
        '
        Me.frpRemarks.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.frpRemarks.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.frpRemarks.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpRemarks.BorderWidth = 0
        Me.frpRemarks.Controls.Add(Me.tlpRemarks)
        resources.ApplyResources(Me.frpRemarks, "frpRemarks")
        Me.frpRemarks.Name = "frpRemarks"
        '
        'tlpRemarks
        '
        resources.ApplyResources(Me.tlpRemarks, "tlpRemarks")
        Me.tlpRemarks.Controls.Add(Me.tspRemarkOptions, 0, 0)
        Me.tlpRemarks.Controls.Add(Me.dgvRemarks, 0, 1)
        Me.tlpRemarks.Name = "tlpRemarks"
        '
        'tspRemarkOptions
        '
        resources.ApplyResources(Me.tspRemarkOptions, "tspRemarkOptions")
        Me.tspRemarkOptions.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspRemarkOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiEditRemark})
        Me.tspRemarkOptions.Name = "tspRemarkOptions"
        Me.tspRemarkOptions.TabStop = True
        '
        'tmiEditRemark
        '
        Me.tmiEditRemark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiEditRemark, "tmiEditRemark")
        Me.tmiEditRemark.Name = "tmiEditRemark"
        '
        'dgvRemarks
        '
        Me.dgvRemarks.AllowUserToAddRows = False
        Me.dgvRemarks.AllowUserToDeleteRows = False
        Me.dgvRemarks.AllowUserToOrderColumns = True
        Me.dgvRemarks.AllowUserToResizeRows = False
        Me.dgvRemarks.BackgroundColor = System.Drawing.Color.White
        Me.dgvRemarks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRemarks.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRemarks.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvRemarks.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRemarks.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmRemarkType, Me.clmReason, Me.clmStartTime, Me.clmEndTime, Me.clmRemarkTypeValue})
        resources.ApplyResources(Me.dgvRemarks, "dgvRemarks")
        Me.dgvRemarks.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRemarks.GroupByColumn = Nothing
        Me.dgvRemarks.Name = "dgvRemarks"
        Me.dgvRemarks.ReadOnly = True
        Me.dgvRemarks.RowHeadersVisible = False
        Me.dgvRemarks.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRemarks.StandardTab = True
        '
        'clmID
        '
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        '
        'clmRemarkType
        '
        Me.clmRemarkType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRemarkType, "clmRemarkType")
        Me.clmRemarkType.Name = "clmRemarkType"
        Me.clmRemarkType.ReadOnly = True
        Me.clmRemarkType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmRemarkType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmReason
        '
        Me.clmReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.clmReason, "clmReason")
        Me.clmReason.Name = "clmReason"
        Me.clmReason.ReadOnly = True
        '
        'clmStartTime
        '
        Me.clmStartTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmStartTime, "clmStartTime")
        Me.clmStartTime.Name = "clmStartTime"
        Me.clmStartTime.ReadOnly = True
        Me.clmStartTime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmEndTime
        '
        Me.clmEndTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmEndTime, "clmEndTime")
        Me.clmEndTime.Name = "clmEndTime"
        Me.clmEndTime.ReadOnly = True
        Me.clmEndTime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmRemarkTypeValue
        '
        resources.ApplyResources(Me.clmRemarkTypeValue, "clmRemarkTypeValue")
        Me.clmRemarkTypeValue.Name = "clmRemarkTypeValue"
        Me.clmRemarkTypeValue.ReadOnly = True
        '
        'lblCaption
        '
        resources.ApplyResources(Me.lblCaption, "lblCaption")
        Me.lblCaption.Name = "lblCaption"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFormActions.Controls.Add(Me.btnApply, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmPastedRemarksEditor
        '
        Me.AcceptButton = Me.btnApply
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.MinimizeBox = False
        Me.Name = "frmPastedRemarksEditor"
        Me.ShowInTaskbar = False
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.frpRemarks.ResumeLayout(False)
        Me.tlpRemarks.ResumeLayout(False)
        Me.tlpRemarks.PerformLayout()
        Me.tspRemarkOptions.ResumeLayout(False)
        Me.tspRemarkOptions.PerformLayout()
        CType(Me.dgvRemarks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents frpRemarks As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tlpRemarks As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tspRemarkOptions As PRIRADEX.aws.Admin.UI.EnhancedToolStrip
    Friend WithEvents tmiEditRemark As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgvRemarks As PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmRemarkType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmReason As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmStartTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmEndTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmRemarkTypeValue As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
