<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MicrosoftTeamsSelection
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MicrosoftTeamsSelection))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.frpMicrosoftTeamsSelection = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpMicrosoftTeamsSelection = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvTeamsEntries = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tspActions = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiAddItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiRemoveItem = New System.Windows.Forms.ToolStripButton()
        Me.frpMicrosoftTeamsSelection.SuspendLayout()
        Me.tlpMicrosoftTeamsSelection.SuspendLayout()
        CType(Me.dgvTeamsEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'frpMicrosoftTeamsSelection
        '
        Me.frpMicrosoftTeamsSelection.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frpMicrosoftTeamsSelection.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpMicrosoftTeamsSelection.BorderWidth = 1
        Me.frpMicrosoftTeamsSelection.Controls.Add(Me.tlpMicrosoftTeamsSelection)
        resources.ApplyResources(Me.frpMicrosoftTeamsSelection, "frpMicrosoftTeamsSelection")
        Me.frpMicrosoftTeamsSelection.Name = "frpMicrosoftTeamsSelection"
        '
        'tlpMicrosoftTeamsSelection
        '
        resources.ApplyResources(Me.tlpMicrosoftTeamsSelection, "tlpMicrosoftTeamsSelection")
        Me.tlpMicrosoftTeamsSelection.Controls.Add(Me.dgvTeamsEntries, 0, 1)
        Me.tlpMicrosoftTeamsSelection.Controls.Add(Me.tspActions, 0, 0)
        Me.tlpMicrosoftTeamsSelection.Name = "tlpMicrosoftTeamsSelection"
        '
        'dgvTeamsEntries
        '
        Me.dgvTeamsEntries.AllowUserToAddRows = False
        Me.dgvTeamsEntries.AllowUserToDeleteRows = False
        Me.dgvTeamsEntries.AllowUserToResizeRows = False
        Me.dgvTeamsEntries.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTeamsEntries.BackgroundColor = System.Drawing.Color.White
        Me.dgvTeamsEntries.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTeamsEntries.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTeamsEntries.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTeamsEntries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTeamsEntries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmName, Me.clmContent, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvTeamsEntries, "dgvTeamsEntries")
        Me.dgvTeamsEntries.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvTeamsEntries.GroupByColumn = Nothing
        Me.dgvTeamsEntries.Name = "dgvTeamsEntries"
        Me.dgvTeamsEntries.ReadOnly = True
        Me.dgvTeamsEntries.RowHeadersVisible = False
        Me.dgvTeamsEntries.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTeamsEntries.StandardTab = True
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
        'MicrosoftTeamsSelection
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.frpMicrosoftTeamsSelection)
        resources.ApplyResources(Me, "$this")
        Me.Name = "MicrosoftTeamsSelection"
        Me.frpMicrosoftTeamsSelection.ResumeLayout(False)
        Me.tlpMicrosoftTeamsSelection.ResumeLayout(False)
        Me.tlpMicrosoftTeamsSelection.PerformLayout()
        CType(Me.dgvTeamsEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspActions.ResumeLayout(False)
        Me.tspActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frpMicrosoftTeamsSelection As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tlpMicrosoftTeamsSelection As TableLayoutPanel
    Friend WithEvents dgvTeamsEntries As GuidKeyDataGridView
    Friend WithEvents tspActions As EnhancedToolStrip
    Friend WithEvents tmiAddItem As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents tmiRemoveItem As ToolStripButton
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmContent As DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn
End Class
