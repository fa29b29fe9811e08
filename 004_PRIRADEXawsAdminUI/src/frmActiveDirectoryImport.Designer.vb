<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActiveDirectoryImport
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActiveDirectoryImport))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ofdCsv = New System.Windows.Forms.OpenFileDialog()
        Me.tbcImport = New System.Windows.Forms.TabControl()
        Me.tabFileSelection = New System.Windows.Forms.TabPage()
        Me.cmbEncoding = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnChooseFile = New System.Windows.Forms.Button()
        Me.tabDomainSelection = New System.Windows.Forms.TabPage()
        Me.pnlType = New System.Windows.Forms.FlowLayoutPanel()
        Me.rdbUser = New System.Windows.Forms.RadioButton()
        Me.rdbGroup = New System.Windows.Forms.RadioButton()
        Me.rdbComputer = New System.Windows.Forms.RadioButton()
        Me.rdbOrgUnit = New System.Windows.Forms.RadioButton()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblDomains = New System.Windows.Forms.Label()
        Me.cmbDomains = New System.Windows.Forms.ComboBox()
        Me.tabPreview = New System.Windows.Forms.TabPage()
        Me.dgvDirectoryItems = New PRIRADEX.aws.Admin.UI.EnhancedDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmInclude = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmDataValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDirectoryObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmStatusValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeImageValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.pgbQuery = New System.Windows.Forms.ProgressBar()
        Me.bgwQuery = New System.ComponentModel.BackgroundWorker()
        Me.csmDirectoryItems = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsiViewDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsiChangeItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FramePanel1 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.cbxShowAll = New System.Windows.Forms.CheckBox()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.tbcImport.SuspendLayout()
        Me.tabFileSelection.SuspendLayout()
        Me.tabDomainSelection.SuspendLayout()
        Me.pnlType.SuspendLayout()
        Me.tabPreview.SuspendLayout()
        CType(Me.dgvDirectoryItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.csmDirectoryItems.SuspendLayout()
        Me.FramePanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ofdCsv
        '
        Me.ofdCsv.DefaultExt = "txt"
        resources.ApplyResources(Me.ofdCsv, "ofdCsv")
        '
        'tbcImport
        '
        resources.ApplyResources(Me.tbcImport, "tbcImport")
        Me.tbcImport.Controls.Add(Me.tabFileSelection)
        Me.tbcImport.Controls.Add(Me.tabDomainSelection)
        Me.tbcImport.Controls.Add(Me.tabPreview)
        Me.tbcImport.Multiline = True
        Me.tbcImport.Name = "tbcImport"
        Me.tbcImport.SelectedIndex = 0
        Me.tbcImport.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'tabFileSelection
        '
        resources.ApplyResources(Me.tabFileSelection, "tabFileSelection")
        Me.tabFileSelection.Controls.Add(Me.cmbEncoding)
        Me.tabFileSelection.Controls.Add(Me.Label4)
        Me.tabFileSelection.Controls.Add(Me.Label1)
        Me.tabFileSelection.Controls.Add(Me.txtFile)
        Me.tabFileSelection.Controls.Add(Me.btnChooseFile)
        Me.tabFileSelection.Name = "tabFileSelection"
        Me.tabFileSelection.UseVisualStyleBackColor = True
        '
        'cmbEncoding
        '
        resources.ApplyResources(Me.cmbEncoding, "cmbEncoding")
        Me.cmbEncoding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEncoding.FormattingEnabled = True
        Me.cmbEncoding.Name = "cmbEncoding"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtFile
        '
        resources.ApplyResources(Me.txtFile, "txtFile")
        Me.txtFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        '
        'btnChooseFile
        '
        resources.ApplyResources(Me.btnChooseFile, "btnChooseFile")
        Me.btnChooseFile.Name = "btnChooseFile"
        Me.btnChooseFile.UseVisualStyleBackColor = True
        '
        'tabDomainSelection
        '
        resources.ApplyResources(Me.tabDomainSelection, "tabDomainSelection")
        Me.tabDomainSelection.Controls.Add(Me.pnlType)
        Me.tabDomainSelection.Controls.Add(Me.lblType)
        Me.tabDomainSelection.Controls.Add(Me.lblDomains)
        Me.tabDomainSelection.Controls.Add(Me.cmbDomains)
        Me.tabDomainSelection.Name = "tabDomainSelection"
        Me.tabDomainSelection.UseVisualStyleBackColor = True
        '
        'pnlType
        '
        resources.ApplyResources(Me.pnlType, "pnlType")
        Me.pnlType.Controls.Add(Me.rdbUser)
        Me.pnlType.Controls.Add(Me.rdbGroup)
        Me.pnlType.Controls.Add(Me.rdbComputer)
        Me.pnlType.Controls.Add(Me.rdbOrgUnit)
        Me.pnlType.Name = "pnlType"
        '
        'rdbUser
        '
        resources.ApplyResources(Me.rdbUser, "rdbUser")
        Me.rdbUser.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.ActiveDirectoryUser
        Me.rdbUser.Name = "rdbUser"
        Me.rdbUser.TabStop = True
        Me.rdbUser.UseVisualStyleBackColor = True
        '
        'rdbGroup
        '
        resources.ApplyResources(Me.rdbGroup, "rdbGroup")
        Me.rdbGroup.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.ActiveDirectoryGroup
        Me.rdbGroup.Name = "rdbGroup"
        Me.rdbGroup.TabStop = True
        Me.rdbGroup.UseVisualStyleBackColor = True
        '
        'rdbComputer
        '
        resources.ApplyResources(Me.rdbComputer, "rdbComputer")
        Me.rdbComputer.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.ActiveDirectoryComputer
        Me.rdbComputer.Name = "rdbComputer"
        Me.rdbComputer.TabStop = True
        Me.rdbComputer.UseVisualStyleBackColor = True
        '
        'rdbOrgUnit
        '
        resources.ApplyResources(Me.rdbOrgUnit, "rdbOrgUnit")
        Me.rdbOrgUnit.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.FolderBlank
        Me.rdbOrgUnit.Name = "rdbOrgUnit"
        Me.rdbOrgUnit.TabStop = True
        Me.rdbOrgUnit.UseVisualStyleBackColor = True
        '
        'lblType
        '
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.Name = "lblType"
        '
        'lblDomains
        '
        resources.ApplyResources(Me.lblDomains, "lblDomains")
        Me.lblDomains.Name = "lblDomains"
        '
        'cmbDomains
        '
        resources.ApplyResources(Me.cmbDomains, "cmbDomains")
        Me.cmbDomains.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbDomains.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbDomains.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDomains.FormattingEnabled = True
        Me.cmbDomains.Name = "cmbDomains"
        '
        'tabPreview
        '
        resources.ApplyResources(Me.tabPreview, "tabPreview")
        Me.tabPreview.BackColor = System.Drawing.Color.Transparent
        Me.tabPreview.Controls.Add(Me.Label2)
        Me.tabPreview.Controls.Add(Me.dgvDirectoryItems)
        Me.tabPreview.Name = "tabPreview"
        '
        'dgvDirectoryItems
        '
        resources.ApplyResources(Me.dgvDirectoryItems, "dgvDirectoryItems")
        Me.dgvDirectoryItems.AllowUserToAddRows = False
        Me.dgvDirectoryItems.AllowUserToDeleteRows = False
        Me.dgvDirectoryItems.AllowUserToResizeRows = False
        Me.dgvDirectoryItems.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDirectoryItems.BackgroundColor = System.Drawing.Color.White
        Me.dgvDirectoryItems.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvDirectoryItems.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDirectoryItems.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDirectoryItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDirectoryItems.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmInclude, Me.clmTypeImage, Me.clmDataValue, Me.clmName, Me.clmDescription, Me.clmDirectoryObject, Me.clmStatus, Me.clmStatusValue, Me.clmTypeImageValue})
        Me.dgvDirectoryItems.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDirectoryItems.GroupByColumn = Nothing
        Me.dgvDirectoryItems.Name = "dgvDirectoryItems"
        Me.dgvDirectoryItems.RowHeadersVisible = False
        Me.dgvDirectoryItems.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDirectoryItems.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmInclude
        '
        Me.clmInclude.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmInclude.FillWeight = 17.25603!
        resources.ApplyResources(Me.clmInclude, "clmInclude")
        Me.clmInclude.Name = "clmInclude"
        Me.clmInclude.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'clmTypeImage
        '
        Me.clmTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImage, "clmTypeImage")
        Me.clmTypeImage.Name = "clmTypeImage"
        Me.clmTypeImage.ReadOnly = True
        Me.clmTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmTypeImage.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmDataValue
        '
        Me.clmDataValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmDataValue.FillWeight = 98.36263!
        resources.ApplyResources(Me.clmDataValue, "clmDataValue")
        Me.clmDataValue.Name = "clmDataValue"
        Me.clmDataValue.ReadOnly = True
        '
        'clmName
        '
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmDescription
        '
        Me.clmDescription.FillWeight = 229.5129!
        resources.ApplyResources(Me.clmDescription, "clmDescription")
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
        '
        'clmDirectoryObject
        '
        Me.clmDirectoryObject.DataPropertyName = "DirectoryObject"
        resources.ApplyResources(Me.clmDirectoryObject, "clmDirectoryObject")
        Me.clmDirectoryObject.Name = "clmDirectoryObject"
        '
        'clmStatus
        '
        Me.clmStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmStatus.FillWeight = 30.50887!
        resources.ApplyResources(Me.clmStatus, "clmStatus")
        Me.clmStatus.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.BulletWhite
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.ReadOnly = True
        Me.clmStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmStatusValue
        '
        resources.ApplyResources(Me.clmStatusValue, "clmStatusValue")
        Me.clmStatusValue.Name = "clmStatusValue"
        '
        'clmTypeImageValue
        '
        resources.ApplyResources(Me.clmTypeImageValue, "clmTypeImageValue")
        Me.clmTypeImageValue.Name = "clmTypeImageValue"
        '
        'btnPrevious
        '
        resources.ApplyResources(Me.btnPrevious, "btnPrevious")
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'pgbQuery
        '
        resources.ApplyResources(Me.pgbQuery, "pgbQuery")
        Me.pgbQuery.Name = "pgbQuery"
        '
        'bgwQuery
        '
        Me.bgwQuery.WorkerSupportsCancellation = True
        '
        'csmDirectoryItems
        '
        resources.ApplyResources(Me.csmDirectoryItems, "csmDirectoryItems")
        Me.csmDirectoryItems.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiViewDetails, Me.tsiChangeItem})
        Me.csmDirectoryItems.Name = "ContextMenuStrip1"
        '
        'tsiViewDetails
        '
        resources.ApplyResources(Me.tsiViewDetails, "tsiViewDetails")
        Me.tsiViewDetails.Name = "tsiViewDetails"
        '
        'tsiChangeItem
        '
        resources.ApplyResources(Me.tsiChangeItem, "tsiChangeItem")
        Me.tsiChangeItem.Name = "tsiChangeItem"
        '
        'FramePanel1
        '
        resources.ApplyResources(Me.FramePanel1, "FramePanel1")
        Me.FramePanel1.BackColor = System.Drawing.Color.White
        Me.FramePanel1.Border = System.Windows.Forms.AnchorStyles.Bottom
        Me.FramePanel1.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.FramePanel1.BorderWidth = 1
        Me.FramePanel1.Controls.Add(Me.lblDescription)
        Me.FramePanel1.Name = "FramePanel1"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'cbxShowAll
        '
        resources.ApplyResources(Me.cbxShowAll, "cbxShowAll")
        Me.cbxShowAll.Checked = True
        Me.cbxShowAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxShowAll.Name = "cbxShowAll"
        Me.cbxShowAll.UseVisualStyleBackColor = True
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.RemarkImportDirectoryServiceObjects
        '
        'frmActiveDirectoryImport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pgbQuery)
        Me.Controls.Add(Me.lnkHelp)
        Me.Controls.Add(Me.cbxShowAll)
        Me.Controls.Add(Me.FramePanel1)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.tbcImport)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActiveDirectoryImport"
        Me.ShowInTaskbar = False
        Me.tbcImport.ResumeLayout(False)
        Me.tabFileSelection.ResumeLayout(False)
        Me.tabFileSelection.PerformLayout()
        Me.tabDomainSelection.ResumeLayout(False)
        Me.tabDomainSelection.PerformLayout()
        Me.pnlType.ResumeLayout(False)
        Me.pnlType.PerformLayout()
        Me.tabPreview.ResumeLayout(False)
        Me.tabPreview.PerformLayout()
        CType(Me.dgvDirectoryItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.csmDirectoryItems.ResumeLayout(False)
        Me.FramePanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ofdCsv As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tbcImport As System.Windows.Forms.TabControl
    Friend WithEvents tabPreview As System.Windows.Forms.TabPage
    Friend WithEvents tabDomainSelection As System.Windows.Forms.TabPage
    Friend WithEvents dgvDirectoryItems As PRIRADEX.aws.Admin.UI.EnhancedDataGridView
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents pnlType As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rdbUser As System.Windows.Forms.RadioButton
    Friend WithEvents rdbGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rdbComputer As System.Windows.Forms.RadioButton
    Friend WithEvents rdbOrgUnit As System.Windows.Forms.RadioButton
    Friend WithEvents tabFileSelection As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnChooseFile As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents FramePanel1 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents pgbQuery As System.Windows.Forms.ProgressBar
    Friend WithEvents bgwQuery As System.ComponentModel.BackgroundWorker
    Friend WithEvents csmDirectoryItems As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsiViewDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsiChangeItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbEncoding As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbxShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDomains As System.Windows.Forms.Label
    Friend WithEvents cmbDomains As System.Windows.Forms.ComboBox
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmInclude As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents clmTypeImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmDataValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDirectoryObject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmStatus As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmStatusValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTypeImageValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
End Class
