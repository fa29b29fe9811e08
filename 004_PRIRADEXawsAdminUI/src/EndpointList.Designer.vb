<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EndpointList
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EndpointList))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvEndpoints = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmEndpointTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmEndpointTypeImageValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEndpoint = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEndpointContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmOutputFormat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tspEndpoint = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiAddEndpoint = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmAddFileEndpoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddFtpEndpoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddWebDavEndpoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddFirebaseRealtimeDatabaseEndpoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddAzureBlobStorageEndpoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddMongoDbAtlasEndpoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmiEditEndpoint = New System.Windows.Forms.ToolStripButton()
        Me.tmiRemoveEndpoint = New System.Windows.Forms.ToolStripButton()
        Me.FramePanel1 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvEndpoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspEndpoint.SuspendLayout()
        Me.FramePanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.dgvEndpoints, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.tspEndpoint, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'dgvEndpoints
        '
        Me.dgvEndpoints.AllowUserToAddRows = False
        Me.dgvEndpoints.AllowUserToDeleteRows = False
        Me.dgvEndpoints.AllowUserToResizeRows = False
        Me.dgvEndpoints.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvEndpoints.BackgroundColor = System.Drawing.Color.White
        Me.dgvEndpoints.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvEndpoints.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvEndpoints.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvEndpoints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEndpoints.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmEndpointTypeImage, Me.clmEndpointTypeImageValue, Me.clmEndpoint, Me.clmEndpointContent, Me.clmOutputFormat})
        resources.ApplyResources(Me.dgvEndpoints, "dgvEndpoints")
        Me.dgvEndpoints.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvEndpoints.GroupByColumn = Nothing
        Me.dgvEndpoints.Name = "dgvEndpoints"
        Me.dgvEndpoints.ReadOnly = True
        Me.dgvEndpoints.RowHeadersVisible = False
        Me.dgvEndpoints.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEndpoints.StandardTab = True
        '
        'clmEndpointTypeImage
        '
        Me.clmEndpointTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmEndpointTypeImage.FillWeight = 20.30457!
        resources.ApplyResources(Me.clmEndpointTypeImage, "clmEndpointTypeImage")
        Me.clmEndpointTypeImage.Name = "clmEndpointTypeImage"
        Me.clmEndpointTypeImage.ReadOnly = True
        Me.clmEndpointTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmEndpointTypeImage.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmEndpointTypeImageValue
        '
        resources.ApplyResources(Me.clmEndpointTypeImageValue, "clmEndpointTypeImageValue")
        Me.clmEndpointTypeImageValue.Name = "clmEndpointTypeImageValue"
        Me.clmEndpointTypeImageValue.ReadOnly = True
        Me.clmEndpointTypeImageValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmEndpoint
        '
        resources.ApplyResources(Me.clmEndpoint, "clmEndpoint")
        Me.clmEndpoint.Name = "clmEndpoint"
        Me.clmEndpoint.ReadOnly = True
        '
        'clmEndpointContent
        '
        Me.clmEndpointContent.FillWeight = 20.0!
        resources.ApplyResources(Me.clmEndpointContent, "clmEndpointContent")
        Me.clmEndpointContent.Name = "clmEndpointContent"
        Me.clmEndpointContent.ReadOnly = True
        '
        'clmOutputFormat
        '
        Me.clmOutputFormat.FillWeight = 6.0!
        resources.ApplyResources(Me.clmOutputFormat, "clmOutputFormat")
        Me.clmOutputFormat.Name = "clmOutputFormat"
        Me.clmOutputFormat.ReadOnly = True
        '
        'tspEndpoint
        '
        resources.ApplyResources(Me.tspEndpoint, "tspEndpoint")
        Me.tspEndpoint.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspEndpoint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiAddEndpoint, Me.ToolStripSeparator6, Me.tmiEditEndpoint, Me.tmiRemoveEndpoint})
        Me.tspEndpoint.Name = "tspEndpoint"
        Me.tspEndpoint.Stretch = True
        Me.tspEndpoint.TabStop = True
        '
        'tmiAddEndpoint
        '
        Me.tmiAddEndpoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tmiAddEndpoint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddFileEndpoint, Me.tsmAddFtpEndpoint, Me.tsmAddWebDavEndpoint, Me.tsmAddFirebaseRealtimeDatabaseEndpoint, Me.tsmAddAzureBlobStorageEndpoint, Me.tsmAddMongoDbAtlasEndpoint})
        resources.ApplyResources(Me.tmiAddEndpoint, "tmiAddEndpoint")
        Me.tmiAddEndpoint.Name = "tmiAddEndpoint"
        '
        'tsmAddFileEndpoint
        '
        Me.tsmAddFileEndpoint.Image = My.Resources.Resources.EndpointFile
        Me.tsmAddFileEndpoint.Name = "tsmAddFileEndpoint"
        resources.ApplyResources(Me.tsmAddFileEndpoint, "tsmAddFileEndpoint")
        '
        'tsmAddFtpEndpoint
        '
        Me.tsmAddFtpEndpoint.Image = My.Resources.Resources.EndpointFtp
        Me.tsmAddFtpEndpoint.Name = "tsmAddFtpEndpoint"
        resources.ApplyResources(Me.tsmAddFtpEndpoint, "tsmAddFtpEndpoint")
        '
        'tsmAddWebDavEndpoint
        '
        Me.tsmAddWebDavEndpoint.Image = My.Resources.Resources.EndpointWebDav
        Me.tsmAddWebDavEndpoint.Name = "tsmAddWebDavEndpoint"
        resources.ApplyResources(Me.tsmAddWebDavEndpoint, "tsmAddWebDavEndpoint")
        '
        'tsmAddFirebaseRealtimeDatabaseEndpoint
        '
        Me.tsmAddFirebaseRealtimeDatabaseEndpoint.Image = My.Resources.Resources.EndpointDatabase
        Me.tsmAddFirebaseRealtimeDatabaseEndpoint.Name = "tsmAddFirebaseRealtimeDatabaseEndpoint"
        resources.ApplyResources(Me.tsmAddFirebaseRealtimeDatabaseEndpoint, "tsmAddFirebaseRealtimeDatabaseEndpoint")
        '
        'tsmAddAzureBlobStorageEndpoint
        '
        Me.tsmAddAzureBlobStorageEndpoint.Image = My.Resources.Resources.EndpointAzureBlobStorage
        Me.tsmAddAzureBlobStorageEndpoint.Name = "tsmAddAzureBlobStorageEndpoint"
        resources.ApplyResources(Me.tsmAddAzureBlobStorageEndpoint, "tsmAddAzureBlobStorageEndpoint")
        '
        'tsmAddMongoDbAtlasEndpoint
        '
        Me.tsmAddMongoDbAtlasEndpoint.Image = My.Resources.Resources.EndpointMongoDbAtlas
        Me.tsmAddMongoDbAtlasEndpoint.Name = "tsmAddMongoDbAtlasEndpoint"
        resources.ApplyResources(Me.tsmAddMongoDbAtlasEndpoint, "tsmAddMongoDbAtlasEndpoint")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'tmiEditEndpoint
        '
        Me.tmiEditEndpoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiEditEndpoint, "tmiEditEndpoint")
        Me.tmiEditEndpoint.Name = "tmiEditEndpoint"
        '
        'tmiRemoveEndpoint
        '
        Me.tmiRemoveEndpoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiRemoveEndpoint, "tmiRemoveEndpoint")
        Me.tmiRemoveEndpoint.Name = "tmiRemoveEndpoint"
        '
        'FramePanel1
        '
        Me.FramePanel1.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FramePanel1.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel1.BorderWidth = 1
        Me.FramePanel1.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.FramePanel1, "FramePanel1")
        Me.FramePanel1.Name = "FramePanel1"
        '
        'EndpointList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FramePanel1)
        Me.Name = "EndpointList"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.dgvEndpoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspEndpoint.ResumeLayout(False)
        Me.tspEndpoint.PerformLayout()
        Me.FramePanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tmiAddEndpoint As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmAddFileEndpoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddFtpEndpoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmiEditEndpoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tmiRemoveEndpoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents FramePanel1 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents dgvEndpoints As GuidKeyDataGridView
    Friend WithEvents tspEndpoint As EnhancedToolStrip
    Friend WithEvents tsmAddWebDavEndpoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clmEndpointTypeImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmEndpointTypeImageValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmEndpoint As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmEndpointContent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmOutputFormat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tsmAddFirebaseRealtimeDatabaseEndpoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddAzureBlobStorageEndpoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddMongoDbAtlasEndpoint As System.Windows.Forms.ToolStripMenuItem
End Class
