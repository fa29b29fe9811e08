<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ApplicationSelection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ApplicationSelection))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.FramePanel5 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvApplication = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tspActions = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiApplicationAddItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiApplicationRemoveItem = New System.Windows.Forms.ToolStripButton()
        Me.FramePanel5.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvApplication, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'FramePanel5
        '
        Me.FramePanel5.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel5.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel5.BorderWidth = 1
        Me.FramePanel5.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.FramePanel5, "FramePanel5")
        Me.FramePanel5.Name = "FramePanel5"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.dgvApplication, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.tspActions, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'dgvApplication
        '
        Me.dgvApplication.AllowUserToAddRows = False
        Me.dgvApplication.AllowUserToDeleteRows = False
        Me.dgvApplication.AllowUserToResizeRows = False
        Me.dgvApplication.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvApplication.BackgroundColor = System.Drawing.Color.White
        Me.dgvApplication.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvApplication.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[None]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvApplication.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvApplication.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvApplication.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmName, Me.clmContent, Me.clmDescription, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvApplication, "dgvApplication")
        Me.dgvApplication.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvApplication.GroupByColumn = Nothing
        Me.dgvApplication.Name = "dgvApplication"
        Me.dgvApplication.ReadOnly = True
        Me.dgvApplication.RowHeadersVisible = False
        Me.dgvApplication.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvApplication.StandardTab = True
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
        'clmDescription
        '
        resources.ApplyResources(Me.clmDescription, "clmDescription")
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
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
        Me.tspActions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiApplicationAddItem, Me.ToolStripSeparator5, Me.tmiApplicationRemoveItem})
        Me.tspActions.Name = "tspActions"
        Me.tspActions.Stretch = True
        Me.tspActions.TabStop = True
        '
        'tmiApplicationAddItem
        '
        Me.tmiApplicationAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiApplicationAddItem, "tmiApplicationAddItem")
        Me.tmiApplicationAddItem.Name = "tmiApplicationAddItem"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tmiApplicationRemoveItem
        '
        Me.tmiApplicationRemoveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiApplicationRemoveItem, "tmiApplicationRemoveItem")
        Me.tmiApplicationRemoveItem.Name = "tmiApplicationRemoveItem"
        '
        'ApplicationSelection
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.FramePanel5)
        resources.ApplyResources(Me, "$this")
        Me.Name = "ApplicationSelection"
        Me.FramePanel5.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.dgvApplication, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspActions.ResumeLayout(False)
        Me.tspActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FramePanel5 As Utils.UI.Forms.FramePanel
    Friend WithEvents dgvApplication As PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
    Friend WithEvents tspActions As PRIRADEX.aws.Admin.UI.EnhancedToolStrip
    Friend WithEvents tmiApplicationAddItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmiApplicationRemoveItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmContent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class
