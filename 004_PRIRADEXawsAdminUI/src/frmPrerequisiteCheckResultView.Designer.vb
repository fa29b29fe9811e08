<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrerequisiteCheckResultView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrerequisiteCheckResultView))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.frpRemarkGroups = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpRemarkGroups = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvRegistrationOptions = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmRemarkGroupType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmRemarkGroupName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemarkGroupTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxSeparator = New System.Windows.Forms.PictureBox()
        Me.lblPrerequisites = New System.Windows.Forms.Label()
        Me.tlpHasEndpoints = New System.Windows.Forms.TableLayoutPanel()
        Me.lblHasEndpoints = New System.Windows.Forms.Label()
        Me.pbxHasEndpoints = New System.Windows.Forms.PictureBox()
        Me.tlpHasRegistrationOptions = New System.Windows.Forms.TableLayoutPanel()
        Me.lblHasRegistrationOptions = New System.Windows.Forms.Label()
        Me.pbxHasRegistrationOptions = New System.Windows.Forms.PictureBox()
        Me.tlpHasNoUnverifiedDomains = New System.Windows.Forms.TableLayoutPanel()
        Me.lblHasNoUnverifiedDomains = New System.Windows.Forms.Label()
        Me.pbxHasNoUnverifiedDomains = New System.Windows.Forms.PictureBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTipProvider = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlpHasOnlyWebEndpoints = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxHasOnlyWebEndpoints = New System.Windows.Forms.PictureBox()
        Me.lblHasOnlyWebEndpoints = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.frpRemarkGroups.SuspendLayout()
        Me.tlpRemarkGroups.SuspendLayout()
        CType(Me.dgvRegistrationOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpDetails.SuspendLayout()
        CType(Me.pbxSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpHasEndpoints.SuspendLayout()
        CType(Me.pbxHasEndpoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpHasRegistrationOptions.SuspendLayout()
        CType(Me.pbxHasRegistrationOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpHasNoUnverifiedDomains.SuspendLayout()
        CType(Me.pbxHasNoUnverifiedDomains, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFooter.SuspendLayout()
        Me.tlpHasOnlyWebEndpoints.SuspendLayout()
        CType(Me.pbxHasOnlyWebEndpoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.frpRemarkGroups, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblDescription, 0, 0)
        Me.tlpMain.Controls.Add(Me.tlpFooter, 0, 2)
        Me.tlpMain.Name = "tlpMain"
        '
        'frpRemarkGroups
        '
        resources.ApplyResources(Me.frpRemarkGroups, "frpRemarkGroups")
        Me.frpRemarkGroups.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpRemarkGroups.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpRemarkGroups.BorderWidth = 1
        Me.frpRemarkGroups.Controls.Add(Me.tlpRemarkGroups)
        Me.frpRemarkGroups.Name = "frpRemarkGroups"
        '
        'tlpRemarkGroups
        '
        resources.ApplyResources(Me.tlpRemarkGroups, "tlpRemarkGroups")
        Me.tlpRemarkGroups.Controls.Add(Me.dgvRegistrationOptions, 0, 0)
        Me.tlpRemarkGroups.Controls.Add(Me.tlpDetails, 0, 1)
        Me.tlpRemarkGroups.Name = "tlpRemarkGroups"
        '
        'dgvRegistrationOptions
        '
        Me.dgvRegistrationOptions.AllowUserToAddRows = False
        Me.dgvRegistrationOptions.AllowUserToDeleteRows = False
        Me.dgvRegistrationOptions.AllowUserToResizeRows = False
        Me.dgvRegistrationOptions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRegistrationOptions.BackgroundColor = System.Drawing.Color.White
        Me.dgvRegistrationOptions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRegistrationOptions.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegistrationOptions.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRegistrationOptions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegistrationOptions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmRemarkGroupType, Me.clmRemarkGroupName, Me.clmRemarkGroupTypeValue})
        resources.ApplyResources(Me.dgvRegistrationOptions, "dgvRegistrationOptions")
        Me.dgvRegistrationOptions.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRegistrationOptions.GroupByColumn = Nothing
        Me.dgvRegistrationOptions.MultiSelect = False
        Me.dgvRegistrationOptions.Name = "dgvRegistrationOptions"
        Me.dgvRegistrationOptions.ReadOnly = True
        Me.dgvRegistrationOptions.RowHeadersVisible = False
        Me.dgvRegistrationOptions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRegistrationOptions.StandardTab = True
        '
        'clmRemarkGroupType
        '
        Me.clmRemarkGroupType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmRemarkGroupType.FillWeight = 20.30457!
        resources.ApplyResources(Me.clmRemarkGroupType, "clmRemarkGroupType")
        Me.clmRemarkGroupType.Image = My.Resources.Domain
        Me.clmRemarkGroupType.Name = "clmRemarkGroupType"
        Me.clmRemarkGroupType.ReadOnly = True
        Me.clmRemarkGroupType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmRemarkGroupName
        '
        Me.clmRemarkGroupName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmRemarkGroupName.FillWeight = 176.4797!
        resources.ApplyResources(Me.clmRemarkGroupName, "clmRemarkGroupName")
        Me.clmRemarkGroupName.Name = "clmRemarkGroupName"
        Me.clmRemarkGroupName.ReadOnly = True
        '
        'clmRemarkGroupTypeValue
        '
        resources.ApplyResources(Me.clmRemarkGroupTypeValue, "clmRemarkGroupTypeValue")
        Me.clmRemarkGroupTypeValue.Name = "clmRemarkGroupTypeValue"
        Me.clmRemarkGroupTypeValue.ReadOnly = True
        '
        'tlpDetails
        '
        resources.ApplyResources(Me.tlpDetails, "tlpDetails")
        Me.tlpDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.tlpDetails.Controls.Add(Me.pbxSeparator, 0, 0)
        Me.tlpDetails.Controls.Add(Me.lblPrerequisites, 0, 1)
        Me.tlpDetails.Controls.Add(Me.tlpHasEndpoints, 0, 2)
        Me.tlpDetails.Controls.Add(Me.tlpHasRegistrationOptions, 0, 4)
        Me.tlpDetails.Controls.Add(Me.tlpHasNoUnverifiedDomains, 0, 5)
        Me.tlpDetails.Controls.Add(Me.tlpHasOnlyWebEndpoints, 0, 3)
        Me.tlpDetails.Name = "tlpDetails"
        '
        'pbxSeparator
        '
        resources.ApplyResources(Me.pbxSeparator, "pbxSeparator")
        Me.pbxSeparator.BackgroundImage = My.Resources.SubPanelBackgroundHorizontal
        Me.pbxSeparator.Name = "pbxSeparator"
        Me.pbxSeparator.TabStop = False
        '
        'lblPrerequisites
        '
        resources.ApplyResources(Me.lblPrerequisites, "lblPrerequisites")
        Me.lblPrerequisites.Name = "lblPrerequisites"
        '
        'tlpHasEndpoints
        '
        resources.ApplyResources(Me.tlpHasEndpoints, "tlpHasEndpoints")
        Me.tlpHasEndpoints.Controls.Add(Me.lblHasEndpoints, 1, 0)
        Me.tlpHasEndpoints.Controls.Add(Me.pbxHasEndpoints, 0, 0)
        Me.tlpHasEndpoints.Name = "tlpHasEndpoints"
        '
        'lblHasEndpoints
        '
        resources.ApplyResources(Me.lblHasEndpoints, "lblHasEndpoints")
        Me.lblHasEndpoints.Name = "lblHasEndpoints"
        '
        'pbxHasEndpoints
        '
        resources.ApplyResources(Me.pbxHasEndpoints, "pbxHasEndpoints")
        Me.pbxHasEndpoints.Image = My.Resources.Exclude
        Me.pbxHasEndpoints.Name = "pbxHasEndpoints"
        Me.pbxHasEndpoints.TabStop = False
        '
        'tlpHasRegistrationOptions
        '
        resources.ApplyResources(Me.tlpHasRegistrationOptions, "tlpHasRegistrationOptions")
        Me.tlpHasRegistrationOptions.Controls.Add(Me.lblHasRegistrationOptions, 1, 0)
        Me.tlpHasRegistrationOptions.Controls.Add(Me.pbxHasRegistrationOptions, 0, 0)
        Me.tlpHasRegistrationOptions.Name = "tlpHasRegistrationOptions"
        '
        'lblHasRegistrationOptions
        '
        resources.ApplyResources(Me.lblHasRegistrationOptions, "lblHasRegistrationOptions")
        Me.lblHasRegistrationOptions.Name = "lblHasRegistrationOptions"
        '
        'pbxHasRegistrationOptions
        '
        resources.ApplyResources(Me.pbxHasRegistrationOptions, "pbxHasRegistrationOptions")
        Me.pbxHasRegistrationOptions.Image = My.Resources.Exclude
        Me.pbxHasRegistrationOptions.Name = "pbxHasRegistrationOptions"
        Me.pbxHasRegistrationOptions.TabStop = False
        '
        'tlpHasNoUnverifiedDomains
        '
        resources.ApplyResources(Me.tlpHasNoUnverifiedDomains, "tlpHasNoUnverifiedDomains")
        Me.tlpHasNoUnverifiedDomains.Controls.Add(Me.lblHasNoUnverifiedDomains, 1, 0)
        Me.tlpHasNoUnverifiedDomains.Controls.Add(Me.pbxHasNoUnverifiedDomains, 0, 0)
        Me.tlpHasNoUnverifiedDomains.Name = "tlpHasNoUnverifiedDomains"
        '
        'lblHasNoUnverifiedDomains
        '
        resources.ApplyResources(Me.lblHasNoUnverifiedDomains, "lblHasNoUnverifiedDomains")
        Me.lblHasNoUnverifiedDomains.Name = "lblHasNoUnverifiedDomains"
        '
        'pbxHasNoUnverifiedDomains
        '
        resources.ApplyResources(Me.pbxHasNoUnverifiedDomains, "pbxHasNoUnverifiedDomains")
        Me.pbxHasNoUnverifiedDomains.Image = My.Resources.Exclude
        Me.pbxHasNoUnverifiedDomains.Name = "pbxHasNoUnverifiedDomains"
        Me.pbxHasNoUnverifiedDomains.TabStop = False
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'tlpFooter
        '
        resources.ApplyResources(Me.tlpFooter, "tlpFooter")
        Me.tlpFooter.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFooter.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFooter.Name = "tlpFooter"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tlpHasOnlyWebEndpoints
        '
        resources.ApplyResources(Me.tlpHasOnlyWebEndpoints, "tlpHasOnlyWebEndpoints")
        Me.tlpHasOnlyWebEndpoints.Controls.Add(Me.pbxHasOnlyWebEndpoints, 0, 0)
        Me.tlpHasOnlyWebEndpoints.Controls.Add(Me.lblHasOnlyWebEndpoints, 1, 0)
        Me.tlpHasOnlyWebEndpoints.Name = "tlpHasOnlyWebEndpoints"
        '
        'pbxHasOnlyWebEndpoints
        '
        resources.ApplyResources(Me.pbxHasOnlyWebEndpoints, "pbxHasOnlyWebEndpoints")
        Me.pbxHasOnlyWebEndpoints.Image = My.Resources.Exclude
        Me.pbxHasOnlyWebEndpoints.Name = "pbxHasOnlyWebEndpoints"
        Me.pbxHasOnlyWebEndpoints.TabStop = False
        '
        'lblHasOnlyWebEndpoints
        '
        resources.ApplyResources(Me.lblHasOnlyWebEndpoints, "lblHasOnlyWebEndpoints")
        Me.lblHasOnlyWebEndpoints.Name = "lblHasOnlyWebEndpoints"
        '
        'frmPrerequisiteCheckResultView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrerequisiteCheckResultView"
        Me.ShowInTaskbar = False
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.frpRemarkGroups.ResumeLayout(False)
        Me.tlpRemarkGroups.ResumeLayout(False)
        Me.tlpRemarkGroups.PerformLayout()
        CType(Me.dgvRegistrationOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpDetails.ResumeLayout(False)
        Me.tlpDetails.PerformLayout()
        CType(Me.pbxSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpHasEndpoints.ResumeLayout(False)
        Me.tlpHasEndpoints.PerformLayout()
        CType(Me.pbxHasEndpoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpHasRegistrationOptions.ResumeLayout(False)
        Me.tlpHasRegistrationOptions.PerformLayout()
        CType(Me.pbxHasRegistrationOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpHasNoUnverifiedDomains.ResumeLayout(False)
        Me.tlpHasNoUnverifiedDomains.PerformLayout()
        CType(Me.pbxHasNoUnverifiedDomains, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFooter.ResumeLayout(False)
        Me.tlpHasOnlyWebEndpoints.ResumeLayout(False)
        Me.tlpHasOnlyWebEndpoints.PerformLayout()
        CType(Me.pbxHasOnlyWebEndpoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents tlpFooter As TableLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblDescription As Label
    Friend WithEvents frpRemarkGroups As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tlpRemarkGroups As TableLayoutPanel
    Friend WithEvents dgvRegistrationOptions As GuidKeyDataGridView
    Friend WithEvents tlpDetails As TableLayoutPanel
    Friend WithEvents lblPrerequisites As Label
    Friend WithEvents lblHasEndpoints As Label
    Friend WithEvents lblHasRegistrationOptions As Label
    Friend WithEvents lblHasNoUnverifiedDomains As Label
    Friend WithEvents pbxHasEndpoints As PictureBox
    Friend WithEvents pbxHasRegistrationOptions As PictureBox
    Friend WithEvents pbxHasNoUnverifiedDomains As PictureBox
    Friend WithEvents pbxSeparator As PictureBox
    Friend WithEvents tlpHasEndpoints As TableLayoutPanel
    Friend WithEvents tlpHasRegistrationOptions As TableLayoutPanel
    Friend WithEvents tlpHasNoUnverifiedDomains As TableLayoutPanel
    Friend WithEvents ToolTipProvider As ToolTip
    Friend WithEvents clmRemarkGroupType As DataGridViewImageColumn
    Friend WithEvents clmRemarkGroupName As DataGridViewTextBoxColumn
    Friend WithEvents clmRemarkGroupTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents tlpHasOnlyWebEndpoints As TableLayoutPanel
    Friend WithEvents pbxHasOnlyWebEndpoints As PictureBox
    Friend WithEvents lblHasOnlyWebEndpoints As Label
End Class
