<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Class frmCodeBrowser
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodeBrowser))
        Me.dgvCodes = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.fplCodes = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lblNoItems = New System.Windows.Forms.Label()
        Me.txtSearch = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.clmTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmLabel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDeviceRegistrationsCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemarkGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvCodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.flpButtons.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.fplCodes.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCodes
        '
        Me.dgvCodes.AllowUserToAddRows = False
        Me.dgvCodes.AllowUserToDeleteRows = False
        Me.dgvCodes.AllowUserToOrderColumns = True
        Me.dgvCodes.AllowUserToResizeRows = False
        Me.dgvCodes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCodes.BackgroundColor = System.Drawing.Color.White
        Me.dgvCodes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvCodes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCodes.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCodes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTypeImage, Me.clmCode, Me.clmLabel, Me.clmDeviceRegistrationsCount, Me.clmRemarkGroup})
        resources.ApplyResources(Me.dgvCodes, "dgvCodes")
        Me.dgvCodes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCodes.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvCodes.GroupByColumn = Nothing
        Me.dgvCodes.Name = "dgvCodes"
        Me.dgvCodes.ReadOnly = True
        Me.dgvCodes.RowHeadersVisible = False
        Me.dgvCodes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCodes.StandardTab = True
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.flpButtons, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpContent, 0, 0)
        Me.tlpMain.Name = "tlpMain"
        '
        'flpButtons
        '
        Me.flpButtons.Controls.Add(Me.btnCancel)
        Me.flpButtons.Controls.Add(Me.btnSelect)
        resources.ApplyResources(Me.flpButtons, "flpButtons")
        Me.flpButtons.Name = "flpButtons"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.fplCodes, 0, 1)
        Me.tlpContent.Controls.Add(Me.txtSearch, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'fplCodes
        '
        Me.fplCodes.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.fplCodes.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.fplCodes.BorderWidth = 1
        Me.fplCodes.Controls.Add(Me.lblNoItems)
        Me.fplCodes.Controls.Add(Me.dgvCodes)
        resources.ApplyResources(Me.fplCodes, "fplCodes")
        Me.fplCodes.Name = "fplCodes"
        '
        'lblNoItems
        '
        resources.ApplyResources(Me.lblNoItems, "lblNoItems")
        Me.lblNoItems.BackColor = System.Drawing.Color.White
        Me.lblNoItems.Name = "lblNoItems"
        '
        'txtSearch
        '
        Me.txtSearch.AllowEmptySearch = True
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearch.Name = "txtSearch"
        '
        'clmTypeImage
        '
        Me.clmTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImage, "clmTypeImage")
        Me.clmTypeImage.Name = "clmTypeImage"
        Me.clmTypeImage.ReadOnly = True
        Me.clmTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmCode
        '
        Me.clmCode.FillWeight = 58.13954!
        resources.ApplyResources(Me.clmCode, "clmCode")
        Me.clmCode.Name = "clmCode"
        Me.clmCode.ReadOnly = True
        '
        'clmLabel
        '
        Me.clmLabel.FillWeight = 141.8605!
        resources.ApplyResources(Me.clmLabel, "clmLabel")
        Me.clmLabel.Name = "clmLabel"
        Me.clmLabel.ReadOnly = True
        '
        'clmDeviceRegistrationsCount
        '
        Me.clmDeviceRegistrationsCount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.clmDeviceRegistrationsCount, "clmDeviceRegistrationsCount")
        Me.clmDeviceRegistrationsCount.Name = "clmDeviceRegistrationsCount"
        Me.clmDeviceRegistrationsCount.ReadOnly = True
        '
        'clmRemarkGroup
        '
        resources.ApplyResources(Me.clmRemarkGroup, "clmRemarkGroup")
        Me.clmRemarkGroup.Name = "clmRemarkGroup"
        Me.clmRemarkGroup.ReadOnly = True
        '
        'frmCodeBrowser
        '
        Me.AcceptButton = Me.btnSelect
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCodeBrowser"
        Me.ShowInTaskbar = False
        CType(Me.dgvCodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.flpButtons.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.fplCodes.ResumeLayout(False)
        Me.fplCodes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvCodes As GuidKeyDataGridView
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents flpButtons As FlowLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSelect As Button
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents fplCodes As Utils.UI.Forms.FramePanel
    Friend WithEvents lblNoItems As Label
    Friend WithEvents txtSearch As SearchBox
    Friend WithEvents clmTypeImage As DataGridViewImageColumn
    Friend WithEvents clmCode As DataGridViewTextBoxColumn
    Friend WithEvents clmLabel As DataGridViewTextBoxColumn
    Friend WithEvents clmDeviceRegistrationsCount As DataGridViewTextBoxColumn
    Friend WithEvents clmRemarkGroup As DataGridViewTextBoxColumn
End Class
