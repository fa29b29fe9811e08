<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmApplicationDetails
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmApplicationDetails))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tlpProcesses = New System.Windows.Forms.TableLayoutPanel()
        Me.frpExecutables = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.dgvExecutables = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmExecutableID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmExecutableName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmExecutablePath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmExecutableMinVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmExecutableMaxVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmExecutableDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FramePanel1 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.dgvTitles = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmTitleID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTitleValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTitleComparisonType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTitleDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblWindowCaptionsTitle = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtDescription = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cbxBlockProcessTermination = New System.Windows.Forms.CheckBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tlpProcesses.SuspendLayout()
        Me.frpExecutables.SuspendLayout()
        CType(Me.dgvExecutables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FramePanel1.SuspendLayout()
        CType(Me.dgvTitles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.tlpContent.SetColumnSpan(Me.SplitContainer1, 2)
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tlpProcesses)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        '
        'tlpProcesses
        '
        resources.ApplyResources(Me.tlpProcesses, "tlpProcesses")
        Me.tlpProcesses.Controls.Add(Me.frpExecutables, 0, 1)
        Me.tlpProcesses.Controls.Add(Me.Label3, 0, 0)
        Me.tlpProcesses.Name = "tlpProcesses"
        '
        'frpExecutables
        '
        Me.frpExecutables.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpExecutables.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpExecutables.BorderWidth = 1
        Me.frpExecutables.Controls.Add(Me.dgvExecutables)
        resources.ApplyResources(Me.frpExecutables, "frpExecutables")
        Me.frpExecutables.Name = "frpExecutables"
        '
        'dgvExecutables
        '
        Me.dgvExecutables.AllowUserToAddRows = False
        Me.dgvExecutables.AllowUserToDeleteRows = False
        Me.dgvExecutables.AllowUserToResizeRows = False
        Me.dgvExecutables.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvExecutables.BackgroundColor = System.Drawing.Color.White
        Me.dgvExecutables.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvExecutables.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvExecutables.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvExecutables.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExecutables.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmExecutableID, Me.clmExecutableName, Me.clmExecutablePath, Me.clmExecutableMinVersion, Me.clmExecutableMaxVersion, Me.clmExecutableDescription})
        resources.ApplyResources(Me.dgvExecutables, "dgvExecutables")
        Me.dgvExecutables.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvExecutables.GroupByColumn = Nothing
        Me.dgvExecutables.Name = "dgvExecutables"
        Me.dgvExecutables.ReadOnly = True
        Me.dgvExecutables.RowHeadersVisible = False
        Me.dgvExecutables.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvExecutables.StandardTab = True
        '
        'clmExecutableID
        '
        resources.ApplyResources(Me.clmExecutableID, "clmExecutableID")
        Me.clmExecutableID.Name = "clmExecutableID"
        Me.clmExecutableID.ReadOnly = True
        '
        'clmExecutableName
        '
        Me.clmExecutableName.FillWeight = 30.0!
        resources.ApplyResources(Me.clmExecutableName, "clmExecutableName")
        Me.clmExecutableName.Name = "clmExecutableName"
        Me.clmExecutableName.ReadOnly = True
        '
        'clmExecutablePath
        '
        Me.clmExecutablePath.FillWeight = 30.0!
        resources.ApplyResources(Me.clmExecutablePath, "clmExecutablePath")
        Me.clmExecutablePath.Name = "clmExecutablePath"
        Me.clmExecutablePath.ReadOnly = True
        '
        'clmExecutableMinVersion
        '
        Me.clmExecutableMinVersion.FillWeight = 30.0!
        resources.ApplyResources(Me.clmExecutableMinVersion, "clmExecutableMinVersion")
        Me.clmExecutableMinVersion.Name = "clmExecutableMinVersion"
        Me.clmExecutableMinVersion.ReadOnly = True
        '
        'clmExecutableMaxVersion
        '
        Me.clmExecutableMaxVersion.FillWeight = 30.0!
        resources.ApplyResources(Me.clmExecutableMaxVersion, "clmExecutableMaxVersion")
        Me.clmExecutableMaxVersion.Name = "clmExecutableMaxVersion"
        Me.clmExecutableMaxVersion.ReadOnly = True
        '
        'clmExecutableDescription
        '
        Me.clmExecutableDescription.FillWeight = 40.0!
        resources.ApplyResources(Me.clmExecutableDescription, "clmExecutableDescription")
        Me.clmExecutableDescription.Name = "clmExecutableDescription"
        Me.clmExecutableDescription.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.FramePanel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWindowCaptionsTitle, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'FramePanel1
        '
        Me.FramePanel1.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel1.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel1.BorderWidth = 1
        Me.FramePanel1.Controls.Add(Me.dgvTitles)
        resources.ApplyResources(Me.FramePanel1, "FramePanel1")
        Me.FramePanel1.Name = "FramePanel1"
        '
        'dgvTitles
        '
        Me.dgvTitles.AllowUserToAddRows = False
        Me.dgvTitles.AllowUserToDeleteRows = False
        Me.dgvTitles.AllowUserToResizeRows = False
        Me.dgvTitles.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTitles.BackgroundColor = System.Drawing.Color.White
        Me.dgvTitles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTitles.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTitles.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvTitles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTitles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTitleID, Me.clmTitleValue, Me.clmTitleComparisonType, Me.clmTitleDescription})
        resources.ApplyResources(Me.dgvTitles, "dgvTitles")
        Me.dgvTitles.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvTitles.GroupByColumn = Nothing
        Me.dgvTitles.Name = "dgvTitles"
        Me.dgvTitles.ReadOnly = True
        Me.dgvTitles.RowHeadersVisible = False
        Me.dgvTitles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTitles.StandardTab = True
        '
        'clmTitleID
        '
        Me.clmTitleID.DataPropertyName = "ID"
        resources.ApplyResources(Me.clmTitleID, "clmTitleID")
        Me.clmTitleID.Name = "clmTitleID"
        Me.clmTitleID.ReadOnly = True
        '
        'clmTitleValue
        '
        Me.clmTitleValue.FillWeight = 30.0!
        resources.ApplyResources(Me.clmTitleValue, "clmTitleValue")
        Me.clmTitleValue.Name = "clmTitleValue"
        Me.clmTitleValue.ReadOnly = True
        '
        'clmTitleComparisonType
        '
        Me.clmTitleComparisonType.DataPropertyName = "ComparisonType"
        Me.clmTitleComparisonType.FillWeight = 30.0!
        resources.ApplyResources(Me.clmTitleComparisonType, "clmTitleComparisonType")
        Me.clmTitleComparisonType.Name = "clmTitleComparisonType"
        Me.clmTitleComparisonType.ReadOnly = True
        '
        'clmTitleDescription
        '
        Me.clmTitleDescription.DataPropertyName = "Description"
        Me.clmTitleDescription.FillWeight = 40.0!
        resources.ApplyResources(Me.clmTitleDescription, "clmTitleDescription")
        Me.clmTitleDescription.Name = "clmTitleDescription"
        Me.clmTitleDescription.ReadOnly = True
        '
        'lblWindowCaptionsTitle
        '
        resources.ApplyResources(Me.lblWindowCaptionsTitle, "lblWindowCaptionsTitle")
        Me.lblWindowCaptionsTitle.Name = "lblWindowCaptionsTitle"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.BackColor = System.Drawing.Color.White
        Me.tlpContent.Controls.Add(Me.Label1, 0, 0)
        Me.tlpContent.Controls.Add(Me.SplitContainer1, 0, 5)
        Me.tlpContent.Controls.Add(Me.lblName, 0, 1)
        Me.tlpContent.Controls.Add(Me.txtDescription, 0, 3)
        Me.tlpContent.Controls.Add(Me.Label4, 0, 2)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 6)
        Me.tlpContent.Controls.Add(Me.Panel1, 1, 0)
        Me.tlpContent.Controls.Add(Me.cbxBlockProcessTermination, 0, 4)
        Me.tlpContent.Name = "tlpContent"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblName
        '
        Me.lblName.AutoEllipsis = True
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.tlpContent.SetColumnSpan(Me.txtDescription, 2)
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnClose, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Name = "Panel1"
        Me.tlpContent.SetRowSpan(Me.Panel1, 3)
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ApplicationPoolBackground
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'cbxBlockProcessTermination
        '
        Me.cbxBlockProcessTermination.AutoCheck = False
        resources.ApplyResources(Me.cbxBlockProcessTermination, "cbxBlockProcessTermination")
        Me.cbxBlockProcessTermination.Name = "cbxBlockProcessTermination"
        Me.cbxBlockProcessTermination.UseVisualStyleBackColor = True
        '
        'frmApplicationDetails
        '
        Me.AcceptButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmApplicationDetails"
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tlpProcesses.ResumeLayout(False)
        Me.tlpProcesses.PerformLayout()
        Me.frpExecutables.ResumeLayout(False)
        CType(Me.dgvExecutables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FramePanel1.ResumeLayout(False)
        CType(Me.dgvTitles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As EnhancedTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents frpExecutables As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents dgvExecutables As PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents FramePanel1 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents dgvTitles As PRIRADEX.aws.Admin.UI.GuidKeyDataGridView
    Friend WithEvents lblWindowCaptionsTitle As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents clmTitleID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTitleValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTitleComparisonType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTitleDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmExecutableID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmExecutableName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmExecutablePath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmExecutableMinVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmExecutableMaxVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmExecutableDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpProcesses As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cbxBlockProcessTermination As CheckBox
End Class
