<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegistrySelection
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrySelection))
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.frpRegistrySelection = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpRegistrySelection = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvRegistryEntries = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tspActions = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiAddItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiRemoveItem = New System.Windows.Forms.ToolStripButton()
        Me.frpRegistrySelection.SuspendLayout()
        Me.tlpRegistrySelection.SuspendLayout()
        CType(Me.dgvRegistryEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'frpRegistrySelection
        '
        Me.frpRegistrySelection.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frpRegistrySelection.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpRegistrySelection.BorderWidth = 1
        Me.frpRegistrySelection.Controls.Add(Me.tlpRegistrySelection)
        resources.ApplyResources(Me.frpRegistrySelection, "frpRegistrySelection")
        Me.frpRegistrySelection.Name = "frpRegistrySelection"
        '
        'tlpRegistrySelection
        '
        resources.ApplyResources(Me.tlpRegistrySelection, "tlpRegistrySelection")
        Me.tlpRegistrySelection.Controls.Add(Me.dgvRegistryEntries, 0, 1)
        Me.tlpRegistrySelection.Controls.Add(Me.tspActions, 0, 0)
        Me.tlpRegistrySelection.Name = "tlpRegistrySelection"
        '
        'dgvRegistryEntries
        '
        Me.dgvRegistryEntries.AllowUserToAddRows = False
        Me.dgvRegistryEntries.AllowUserToDeleteRows = False
        Me.dgvRegistryEntries.AllowUserToResizeRows = False
        Me.dgvRegistryEntries.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRegistryEntries.BackgroundColor = System.Drawing.Color.White
        Me.dgvRegistryEntries.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRegistryEntries.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegistryEntries.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvRegistryEntries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegistryEntries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmName, Me.clmContent, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvRegistryEntries, "dgvRegistryEntries")
        Me.dgvRegistryEntries.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRegistryEntries.GroupByColumn = Nothing
        Me.dgvRegistryEntries.Name = "dgvRegistryEntries"
        Me.dgvRegistryEntries.ReadOnly = True
        Me.dgvRegistryEntries.RowHeadersVisible = False
        Me.dgvRegistryEntries.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRegistryEntries.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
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
        Me.clmName.FillWeight = 54.52067!
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmContent
        '
        Me.clmContent.FillWeight = 127.2149!
        resources.ApplyResources(Me.clmContent, "clmContent")
        Me.clmContent.Name = "clmContent"
        Me.clmContent.ReadOnly = True
        '
        'clmTypeValue
        '
        Me.clmTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeValue, "clmTypeValue")
        Me.clmTypeValue.Name = "clmTypeValue"
        Me.clmTypeValue.ReadOnly = True
        '
        'tspActions
        '
        resources.ApplyResources(Me.tspActions, "tspActions")
        Me.tspActions.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspActions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiAddItem, Me.ToolStripSeparator5, Me.tmiRemoveItem})
        Me.tspActions.Name = "tspActions"
        Me.tspActions.Stretch = True
        Me.tspActions.TabStop = True
        '
        'tmiAddItem
        '
        Me.tmiAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiAddItem, "tmiAddItem")
        Me.tmiAddItem.Name = "tmiAddItem"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tmiRemoveItem
        '
        Me.tmiRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiRemoveItem, "tmiRemoveItem")
        Me.tmiRemoveItem.Name = "tmiRemoveItem"
        '
        'RegistrySelection
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.frpRegistrySelection)
        resources.ApplyResources(Me, "$this")
        Me.Name = "RegistrySelection"
        Me.frpRegistrySelection.ResumeLayout(False)
        Me.tlpRegistrySelection.ResumeLayout(False)
        Me.tlpRegistrySelection.PerformLayout()
        CType(Me.dgvRegistryEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspActions.ResumeLayout(False)
        Me.tspActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents frpRegistrySelection As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tlpRegistrySelection As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvRegistryEntries As GuidKeyDataGridView
    Friend WithEvents tspActions As EnhancedToolStrip
    Friend WithEvents tmiAddItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmiRemoveItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmContent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
