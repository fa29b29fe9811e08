<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemarkTemplateSelector
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RemarkTemplateSelector))
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.FramePanel2 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tvwTemplateFolders = New EnhancedTreeView()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.frpTemplateFolderContent = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblEmpty = New System.Windows.Forms.Label()
        Me.dgvTemplates = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmNotice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmFolderPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sbxSearch = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.lblCommonDescription = New System.Windows.Forms.Label()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.FramePanel2.SuspendLayout()
        Me.frpTemplateFolderContent.SuspendLayout()
        CType(Me.dgvTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.SplitContainer1, 2)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.FramePanel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.frpTemplateFolderContent)
        '
        'FramePanel2
        '
        Me.FramePanel2.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FramePanel2.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel2.BorderWidth = 1
        Me.FramePanel2.Controls.Add(Me.tvwTemplateFolders)
        resources.ApplyResources(Me.FramePanel2, "FramePanel2")
        Me.FramePanel2.Name = "FramePanel2"
        '
        'tvwTemplateFolders
        '
        Me.tvwTemplateFolders.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tvwTemplateFolders, "tvwTemplateFolders")
        Me.tvwTemplateFolders.DragHighlightColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tvwTemplateFolders.FullRowSelect = True
        Me.tvwTemplateFolders.HideSelection = False
        Me.tvwTemplateFolders.ImageList = Me.TreeNodeImageList
        Me.tvwTemplateFolders.Name = "tvwTemplateFolders"
        Me.tvwTemplateFolders.ShowLines = False
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.TreeNodeImageList, "TreeNodeImageList")
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'frpTemplateFolderContent
        '
        Me.frpTemplateFolderContent.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frpTemplateFolderContent.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpTemplateFolderContent.BorderWidth = 1
        Me.frpTemplateFolderContent.Controls.Add(Me.lblEmpty)
        Me.frpTemplateFolderContent.Controls.Add(Me.dgvTemplates)
        resources.ApplyResources(Me.frpTemplateFolderContent, "frpTemplateFolderContent")
        Me.frpTemplateFolderContent.Name = "frpTemplateFolderContent"
        '
        'lblEmpty
        '
        resources.ApplyResources(Me.lblEmpty, "lblEmpty")
        Me.lblEmpty.BackColor = System.Drawing.Color.White
        Me.lblEmpty.Name = "lblEmpty"
        '
        'dgvTemplates
        '
        Me.dgvTemplates.AllowUserToAddRows = False
        Me.dgvTemplates.AllowUserToDeleteRows = False
        Me.dgvTemplates.AllowUserToOrderColumns = True
        Me.dgvTemplates.AllowUserToResizeRows = False
        Me.dgvTemplates.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTemplates.BackgroundColor = System.Drawing.Color.White
        Me.dgvTemplates.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTemplates.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle27.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTemplates.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle27
        Me.dgvTemplates.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTemplates.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTypeImage, Me.clmName, Me.clmKey, Me.clmNotice, Me.clmFolderPath})
        resources.ApplyResources(Me.dgvTemplates, "dgvTemplates")
        Me.dgvTemplates.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvTemplates.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvTemplates.GroupByColumn = Nothing
        Me.dgvTemplates.MultiSelect = False
        Me.dgvTemplates.Name = "dgvTemplates"
        Me.dgvTemplates.ReadOnly = True
        Me.dgvTemplates.RowHeadersVisible = False
        Me.dgvTemplates.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTemplates.StandardTab = True
        '
        'clmTypeImage
        '
        Me.clmTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImage, "clmTypeImage")
        Me.clmTypeImage.Name = "clmTypeImage"
        Me.clmTypeImage.ReadOnly = True
        Me.clmTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmName
        '
        Me.clmName.FillWeight = 11.70747!
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmKey
        '
        Me.clmKey.FillWeight = 11.70747!
        resources.ApplyResources(Me.clmKey, "clmKey")
        Me.clmKey.Name = "clmKey"
        Me.clmKey.ReadOnly = True
        '
        'clmNotice
        '
        Me.clmNotice.FillWeight = 88.81531!
        resources.ApplyResources(Me.clmNotice, "clmNotice")
        Me.clmNotice.Name = "clmNotice"
        Me.clmNotice.ReadOnly = True
        '
        'clmFolderPath
        '
        Me.clmFolderPath.FillWeight = 287.7698!
        resources.ApplyResources(Me.clmFolderPath, "clmFolderPath")
        Me.clmFolderPath.Name = "clmFolderPath"
        Me.clmFolderPath.ReadOnly = True
        '
        'sbxSearch
        '
        Me.sbxSearch.AllowEmptySearch = False
        resources.ApplyResources(Me.sbxSearch, "sbxSearch")
        Me.sbxSearch.BackColor = System.Drawing.SystemColors.Window
        Me.sbxSearch.Name = "sbxSearch"
        '
        'lblCommonDescription
        '
        resources.ApplyResources(Me.lblCommonDescription, "lblCommonDescription")
        Me.lblCommonDescription.Name = "lblCommonDescription"
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.tlpContent.Controls.Add(Me.sbxSearch, 1, 0)
        Me.tlpContent.Controls.Add(Me.lblCommonDescription, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'RemarkTemplateSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "RemarkTemplateSelector"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.FramePanel2.ResumeLayout(False)
        Me.frpTemplateFolderContent.ResumeLayout(False)
        Me.frpTemplateFolderContent.PerformLayout()
        CType(Me.dgvTemplates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sbxSearch As SearchBox
    Friend WithEvents lblCommonDescription As Label
    Friend WithEvents clmFolderPath As DataGridViewTextBoxColumn
    Friend WithEvents clmNotice As DataGridViewTextBoxColumn
    Friend WithEvents clmKey As DataGridViewTextBoxColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmTypeImage As DataGridViewImageColumn
    Friend WithEvents lblEmpty As Label
    Friend WithEvents dgvTemplates As GuidKeyDataGridView
    Friend WithEvents frpTemplateFolderContent As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tvwTemplateFolders As EnhancedTreeView
    Friend WithEvents TreeNodeImageList As ImageList
    Friend WithEvents FramePanel2 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents tlpContent As TableLayoutPanel
End Class
