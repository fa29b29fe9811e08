<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DirectoryServiceObjectSelection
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DirectoryServiceObjectSelection))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tmiRefresh = New System.Windows.Forms.ToolStripButton()
        Me.tspActionsBar = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.FramePanel5 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvDirectoryServiceObjects = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmDirectoryServiceObjectID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryServiceObjectType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmDirectoryServiceObjectUserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryServiceObjectName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryServiceObjectPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmAttribute = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryServiceObjectTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRowCount = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.pgbProgress = New System.Windows.Forms.ProgressBar()
        Me.lnkCancel = New System.Windows.Forms.LinkLabel()
        Me.pbxWarning = New System.Windows.Forms.PictureBox()
        Me.cmsActions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmiShowDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmiCopyValue = New System.Windows.Forms.ToolStripMenuItem()
        Me.tspActionsBar.SuspendLayout()
        Me.FramePanel5.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.dgvDirectoryServiceObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFooter.SuspendLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmiRefresh
        '
        Me.tmiRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiRefresh, "tmiRefresh")
        Me.tmiRefresh.Name = "tmiRefresh"
        '
        'tspActionsBar
        '
        resources.ApplyResources(Me.tspActionsBar, "tspActionsBar")
        Me.tspActionsBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspActionsBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiRefresh})
        Me.tspActionsBar.Name = "tspActionsBar"
        Me.tspActionsBar.Stretch = True
        Me.tspActionsBar.TabStop = True
        '
        'FramePanel5
        '
        Me.FramePanel5.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel5.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel5.BorderWidth = 1
        Me.FramePanel5.Controls.Add(Me.TableLayoutPanel2)
        resources.ApplyResources(Me.FramePanel5, "FramePanel5")
        Me.FramePanel5.Name = "FramePanel5"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.dgvDirectoryServiceObjects, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.tlpFooter, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.tspActionsBar, 0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'dgvDirectoryServiceObjects
        '
        Me.dgvDirectoryServiceObjects.AllowUserToAddRows = False
        Me.dgvDirectoryServiceObjects.AllowUserToDeleteRows = False
        Me.dgvDirectoryServiceObjects.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvDirectoryServiceObjects, "dgvDirectoryServiceObjects")
        Me.dgvDirectoryServiceObjects.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDirectoryServiceObjects.BackgroundColor = System.Drawing.Color.White
        Me.dgvDirectoryServiceObjects.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDirectoryServiceObjects.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDirectoryServiceObjects.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDirectoryServiceObjects.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDirectoryServiceObjects.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDirectoryServiceObjectID, Me.clmDirectoryServiceObjectType, Me.clmDirectoryServiceObjectUserName, Me.clmDirectoryServiceObjectName, Me.clmDirectoryServiceObjectPath, Me.clmAttribute, Me.clmDirectoryServiceObjectTypeValue})
        Me.dgvDirectoryServiceObjects.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDirectoryServiceObjects.GroupByColumn = Nothing
        Me.dgvDirectoryServiceObjects.MultiSelect = False
        Me.dgvDirectoryServiceObjects.Name = "dgvDirectoryServiceObjects"
        Me.dgvDirectoryServiceObjects.ReadOnly = True
        Me.dgvDirectoryServiceObjects.RowHeadersVisible = False
        Me.dgvDirectoryServiceObjects.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDirectoryServiceObjects.StandardTab = True
        '
        'clmDirectoryServiceObjectID
        '
        Me.clmDirectoryServiceObjectID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceObjectID, "clmDirectoryServiceObjectID")
        Me.clmDirectoryServiceObjectID.Name = "clmDirectoryServiceObjectID"
        Me.clmDirectoryServiceObjectID.ReadOnly = True
        '
        'clmDirectoryServiceObjectType
        '
        Me.clmDirectoryServiceObjectType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmDirectoryServiceObjectType, "clmDirectoryServiceObjectType")
        Me.clmDirectoryServiceObjectType.Name = "clmDirectoryServiceObjectType"
        Me.clmDirectoryServiceObjectType.ReadOnly = True
        Me.clmDirectoryServiceObjectType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmDirectoryServiceObjectType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmDirectoryServiceObjectUserName
        '
        Me.clmDirectoryServiceObjectUserName.FillWeight = 50.0!
        resources.ApplyResources(Me.clmDirectoryServiceObjectUserName, "clmDirectoryServiceObjectUserName")
        Me.clmDirectoryServiceObjectUserName.Name = "clmDirectoryServiceObjectUserName"
        Me.clmDirectoryServiceObjectUserName.ReadOnly = True
        '
        'clmDirectoryServiceObjectName
        '
        Me.clmDirectoryServiceObjectName.FillWeight = 54.52067!
        resources.ApplyResources(Me.clmDirectoryServiceObjectName, "clmDirectoryServiceObjectName")
        Me.clmDirectoryServiceObjectName.Name = "clmDirectoryServiceObjectName"
        Me.clmDirectoryServiceObjectName.ReadOnly = True
        '
        'clmDirectoryServiceObjectPath
        '
        Me.clmDirectoryServiceObjectPath.FillWeight = 127.2149!
        resources.ApplyResources(Me.clmDirectoryServiceObjectPath, "clmDirectoryServiceObjectPath")
        Me.clmDirectoryServiceObjectPath.Name = "clmDirectoryServiceObjectPath"
        Me.clmDirectoryServiceObjectPath.ReadOnly = True
        '
        'clmAttribute
        '
        resources.ApplyResources(Me.clmAttribute, "clmAttribute")
        Me.clmAttribute.Name = "clmAttribute"
        Me.clmAttribute.ReadOnly = True
        '
        'clmDirectoryServiceObjectTypeValue
        '
        resources.ApplyResources(Me.clmDirectoryServiceObjectTypeValue, "clmDirectoryServiceObjectTypeValue")
        Me.clmDirectoryServiceObjectTypeValue.Name = "clmDirectoryServiceObjectTypeValue"
        Me.clmDirectoryServiceObjectTypeValue.ReadOnly = True
        '
        'tlpFooter
        '
        resources.ApplyResources(Me.tlpFooter, "tlpFooter")
        Me.tlpFooter.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFooter.Controls.Add(Me.lblRowCount, 4, 0)
        Me.tlpFooter.Controls.Add(Me.lblMessage, 1, 0)
        Me.tlpFooter.Controls.Add(Me.pgbProgress, 2, 0)
        Me.tlpFooter.Controls.Add(Me.lnkCancel, 3, 0)
        Me.tlpFooter.Controls.Add(Me.pbxWarning, 0, 0)
        Me.tlpFooter.Name = "tlpFooter"
        '
        'lblRowCount
        '
        resources.ApplyResources(Me.lblRowCount, "lblRowCount")
        Me.lblRowCount.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblRowCount.Name = "lblRowCount"
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.AutoEllipsis = True
        Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblMessage.Name = "lblMessage"
        '
        'pgbProgress
        '
        resources.ApplyResources(Me.pgbProgress, "pgbProgress")
        Me.pgbProgress.MarqueeAnimationSpeed = 20
        Me.pgbProgress.Name = "pgbProgress"
        Me.pgbProgress.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'lnkCancel
        '
        resources.ApplyResources(Me.lnkCancel, "lnkCancel")
        Me.lnkCancel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkCancel.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkCancel.Name = "lnkCancel"
        Me.lnkCancel.TabStop = True
        '
        'pbxWarning
        '
        resources.ApplyResources(Me.pbxWarning, "pbxWarning")
        Me.pbxWarning.Image = My.Resources.Warning
        Me.pbxWarning.Name = "pbxWarning"
        Me.pbxWarning.TabStop = False
        '
        'cmsActions
        '
        Me.cmsActions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiShowDetails, Me.tmiCopyValue})
        Me.cmsActions.Name = "cmsActions"
        resources.ApplyResources(Me.cmsActions, "cmsActions")
        '
        'tmiShowDetails
        '
        Me.tmiShowDetails.Name = "tmiShowDetails"
        resources.ApplyResources(Me.tmiShowDetails, "tmiShowDetails")
        '
        'tmiCopyValue
        '
        Me.tmiCopyValue.Name = "tmiCopyValue"
        resources.ApplyResources(Me.tmiCopyValue, "tmiCopyValue")
        '
        'DirectoryServiceObjectSelection
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.FramePanel5)
        resources.ApplyResources(Me, "$this")
        Me.Name = "DirectoryServiceObjectSelection"
        Me.tspActionsBar.ResumeLayout(False)
        Me.tspActionsBar.PerformLayout()
        Me.FramePanel5.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.dgvDirectoryServiceObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFooter.ResumeLayout(False)
        Me.tlpFooter.PerformLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsActions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FramePanel5 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents dgvDirectoryServiceObjects As GuidKeyDataGridView
    Friend WithEvents tmiRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tspActionsBar As EnhancedToolStrip
    Friend WithEvents lblRowCount As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents pgbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lnkCancel As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpFooter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbxWarning As System.Windows.Forms.PictureBox
    Friend WithEvents cmsActions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tmiShowDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiCopyValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clmDirectoryServiceObjectID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryServiceObjectType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmDirectoryServiceObjectUserName As DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryServiceObjectName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryServiceObjectPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmAttribute As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryServiceObjectTypeValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
End Class
