<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FullscreenSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FullscreenSettings))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFullscreenCountdown = New System.Windows.Forms.Label()
        Me.rdbGlobalSetting = New System.Windows.Forms.RadioButton()
        Me.lblGlobalSetting = New System.Windows.Forms.Label()
        Me.rdbCountdownSpecificSetting = New System.Windows.Forms.RadioButton()
        Me.flpCountdownSpecificSetting = New System.Windows.Forms.FlowLayoutPanel()
        Me.numFullscreenCountdown = New System.Windows.Forms.NumericUpDown()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.tlpContent.SuspendLayout()
        Me.flpCountdownSpecificSetting.SuspendLayout()
        CType(Me.numFullscreenCountdown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.lblFullscreenCountdown, 0, 0)
        Me.tlpContent.Controls.Add(Me.rdbGlobalSetting, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblGlobalSetting, 0, 2)
        Me.tlpContent.Controls.Add(Me.rdbCountdownSpecificSetting, 0, 3)
        Me.tlpContent.Controls.Add(Me.flpCountdownSpecificSetting, 0, 4)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblFullscreenCountdown
        '
        resources.ApplyResources(Me.lblFullscreenCountdown, "lblFullscreenCountdown")
        Me.lblFullscreenCountdown.Name = "lblFullscreenCountdown"
        '
        'rdbGlobalSetting
        '
        resources.ApplyResources(Me.rdbGlobalSetting, "rdbGlobalSetting")
        Me.rdbGlobalSetting.Checked = True
        Me.rdbGlobalSetting.Name = "rdbGlobalSetting"
        Me.rdbGlobalSetting.TabStop = True
        Me.rdbGlobalSetting.UseVisualStyleBackColor = True
        '
        'lblGlobalSetting
        '
        resources.ApplyResources(Me.lblGlobalSetting, "lblGlobalSetting")
        Me.lblGlobalSetting.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblGlobalSetting.Name = "lblGlobalSetting"
        '
        'rdbCountdownSpecificSetting
        '
        resources.ApplyResources(Me.rdbCountdownSpecificSetting, "rdbCountdownSpecificSetting")
        Me.rdbCountdownSpecificSetting.Name = "rdbCountdownSpecificSetting"
        Me.rdbCountdownSpecificSetting.UseVisualStyleBackColor = True
        '
        'flpCountdownSpecificSetting
        '
        resources.ApplyResources(Me.flpCountdownSpecificSetting, "flpCountdownSpecificSetting")
        Me.flpCountdownSpecificSetting.Controls.Add(Me.numFullscreenCountdown)
        Me.flpCountdownSpecificSetting.Controls.Add(Me.lblSeconds)
        Me.flpCountdownSpecificSetting.Name = "flpCountdownSpecificSetting"
        '
        'numFullscreenCountdown
        '
        resources.ApplyResources(Me.numFullscreenCountdown, "numFullscreenCountdown")
        Me.numFullscreenCountdown.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numFullscreenCountdown.Name = "numFullscreenCountdown"
        Me.numFullscreenCountdown.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblSeconds
        '
        resources.ApplyResources(Me.lblSeconds, "lblSeconds")
        Me.lblSeconds.Name = "lblSeconds"
        '
        'FullscreenSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FullscreenSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.flpCountdownSpecificSetting.ResumeLayout(False)
        Me.flpCountdownSpecificSetting.PerformLayout()
        CType(Me.numFullscreenCountdown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents lblFullscreenCountdown As Label
    Friend WithEvents numFullscreenCountdown As NumericUpDown
    Friend WithEvents lblSeconds As Label
    Friend WithEvents rdbGlobalSetting As RadioButton
    Friend WithEvents rdbCountdownSpecificSetting As RadioButton
    Friend WithEvents flpCountdownSpecificSetting As FlowLayoutPanel
    Friend WithEvents lblGlobalSetting As Label
End Class
