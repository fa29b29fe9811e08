<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InsertionSettings
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InsertionSettings))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.rdbDurationSpecificSetting = New System.Windows.Forms.RadioButton()
        Me.rdbGlobalSetting = New System.Windows.Forms.RadioButton()
        Me.lblInsertionDuration = New System.Windows.Forms.Label()
        Me.flpDurationSpecificSetting = New System.Windows.Forms.FlowLayoutPanel()
        Me.numInsertionDuration = New System.Windows.Forms.NumericUpDown()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.cbxInsertionDurationInfinity = New System.Windows.Forms.CheckBox()
        Me.lblGlobalSetting = New System.Windows.Forms.Label()
        Me.tlpContent.SuspendLayout()
        Me.flpDurationSpecificSetting.SuspendLayout()
        CType(Me.numInsertionDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.rdbDurationSpecificSetting, 0, 3)
        Me.tlpContent.Controls.Add(Me.rdbGlobalSetting, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblInsertionDuration, 0, 0)
        Me.tlpContent.Controls.Add(Me.flpDurationSpecificSetting, 0, 4)
        Me.tlpContent.Controls.Add(Me.lblGlobalSetting, 0, 2)
        Me.tlpContent.Name = "tlpContent"
        '
        'rdbDurationSpecificSetting
        '
        resources.ApplyResources(Me.rdbDurationSpecificSetting, "rdbDurationSpecificSetting")
        Me.rdbDurationSpecificSetting.Name = "rdbDurationSpecificSetting"
        Me.rdbDurationSpecificSetting.UseVisualStyleBackColor = True
        '
        'rdbGlobalSetting
        '
        resources.ApplyResources(Me.rdbGlobalSetting, "rdbGlobalSetting")
        Me.rdbGlobalSetting.Checked = True
        Me.rdbGlobalSetting.Name = "rdbGlobalSetting"
        Me.rdbGlobalSetting.TabStop = True
        Me.rdbGlobalSetting.UseVisualStyleBackColor = True
        '
        'lblInsertionDuration
        '
        resources.ApplyResources(Me.lblInsertionDuration, "lblInsertionDuration")
        Me.lblInsertionDuration.Name = "lblInsertionDuration"
        '
        'flpDurationSpecificSetting
        '
        resources.ApplyResources(Me.flpDurationSpecificSetting, "flpDurationSpecificSetting")
        Me.flpDurationSpecificSetting.Controls.Add(Me.numInsertionDuration)
        Me.flpDurationSpecificSetting.Controls.Add(Me.lblSeconds)
        Me.flpDurationSpecificSetting.Controls.Add(Me.cbxInsertionDurationInfinity)
        Me.flpDurationSpecificSetting.Name = "flpDurationSpecificSetting"
        '
        'numInsertionDuration
        '
        resources.ApplyResources(Me.numInsertionDuration, "numInsertionDuration")
        Me.numInsertionDuration.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numInsertionDuration.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numInsertionDuration.Name = "numInsertionDuration"
        Me.numInsertionDuration.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblSeconds
        '
        resources.ApplyResources(Me.lblSeconds, "lblSeconds")
        Me.lblSeconds.Name = "lblSeconds"
        '
        'cbxInsertionDurationInfinity
        '
        resources.ApplyResources(Me.cbxInsertionDurationInfinity, "cbxInsertionDurationInfinity")
        Me.cbxInsertionDurationInfinity.Name = "cbxInsertionDurationInfinity"
        Me.cbxInsertionDurationInfinity.UseVisualStyleBackColor = True
        '
        'lblGlobalSetting
        '
        resources.ApplyResources(Me.lblGlobalSetting, "lblGlobalSetting")
        Me.lblGlobalSetting.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblGlobalSetting.Name = "lblGlobalSetting"
        '
        'InsertionSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InsertionSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.flpDurationSpecificSetting.ResumeLayout(False)
        Me.flpDurationSpecificSetting.PerformLayout()
        CType(Me.numInsertionDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents lblInsertionDuration As Label
    Friend WithEvents rdbGlobalSetting As RadioButton
    Friend WithEvents rdbDurationSpecificSetting As RadioButton
    Friend WithEvents flpDurationSpecificSetting As FlowLayoutPanel
    Friend WithEvents numInsertionDuration As NumericUpDown
    Friend WithEvents lblSeconds As Label
    Friend WithEvents cbxInsertionDurationInfinity As CheckBox
    Friend WithEvents lblGlobalSetting As Label
End Class
