Imports System.ComponentModel

Partial Class frmDataSourceUnlockRequest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataSourceUnlockRequest))
        btnStop = New System.Windows.Forms.Button()
        lblDescription = New System.Windows.Forms.Label()
        pbxLock = New System.Windows.Forms.PictureBox()
        pbxWarning = New System.Windows.Forms.PictureBox()
        Label4 = New System.Windows.Forms.Label()
        tmrCountdown = New System.Windows.Forms.Timer(components)
        lblShutdownProgress = New System.Windows.Forms.Label()
        lblCountdownValue = New System.Windows.Forms.Label()
        lblCountdownUnit = New System.Windows.Forms.Label()
        flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        btnClose = New System.Windows.Forms.Button()
        btnShutdown = New System.Windows.Forms.Button()
        FlowLayoutPanel1 = New FlowLayoutPanel()
        pnlCountdownProgress = New FlowLayoutPanel()
        TableLayoutPanel1 = New TableLayoutPanel()
        pnlCountdown = New TableLayoutPanel()
        FlowLayoutPanel3 = New FlowLayoutPanel()
        pnlShuttingdown = New FlowLayoutPanel()
        pbxLoading = New PictureBox()
        Label1 = New Label()
        lnkHelp = New HelpLink()
        CType(pbxLock, ComponentModel.ISupportInitialize).BeginInit()
        CType(pbxWarning, ComponentModel.ISupportInitialize).BeginInit()
        flpButtons.SuspendLayout()
        FlowLayoutPanel1.SuspendLayout()
        pnlCountdownProgress.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        pnlCountdown.SuspendLayout()
        FlowLayoutPanel3.SuspendLayout()
        pnlShuttingdown.SuspendLayout()
        CType(pbxLoading, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' btnStop
        ' 
        btnStop.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(btnStop, "btnStop")
        btnStop.Name = "btnStop"
        btnStop.UseVisualStyleBackColor = True
        ' 
        ' lblDescription
        ' 
        resources.ApplyResources(lblDescription, "lblDescription")
        lblDescription.Name = "lblDescription"
        ' 
        ' pbxLock
        ' 
        pbxLock.Image = My.Resources.Resources.Unlock
        resources.ApplyResources(pbxLock, "pbxLock")
        pbxLock.Name = "pbxLock"
        TableLayoutPanel1.SetRowSpan(pbxLock, 2)
        pbxLock.TabStop = False
        ' 
        ' pbxWarning
        ' 
        resources.ApplyResources(pbxWarning, "pbxWarning")
        pbxWarning.Image = My.Resources.Resources.Warning
        pbxWarning.Name = "pbxWarning"
        pbxWarning.TabStop = False
        ' 
        ' Label4
        ' 
        resources.ApplyResources(Label4, "Label4")
        Label4.Name = "Label4"
        ' 
        ' tmrCountdown
        ' 
        tmrCountdown.Interval = 1000
        ' 
        ' lblShutdownProgress
        ' 
        resources.ApplyResources(lblShutdownProgress, "lblShutdownProgress")
        lblShutdownProgress.ForeColor = System.Drawing.Color.Brown
        lblShutdownProgress.Name = "lblShutdownProgress"
        ' 
        ' lblCountdownValue
        ' 
        resources.ApplyResources(lblCountdownValue, "lblCountdownValue")
        lblCountdownValue.ForeColor = System.Drawing.Color.Brown
        lblCountdownValue.Name = "lblCountdownValue"
        ' 
        ' lblCountdownUnit
        ' 
        resources.ApplyResources(lblCountdownUnit, "lblCountdownUnit")
        lblCountdownUnit.ForeColor = System.Drawing.Color.Brown
        lblCountdownUnit.Name = "lblCountdownUnit"
        ' 
        ' flpButtons
        ' 
        flpButtons.BackColor = System.Drawing.SystemColors.Control
        flpButtons.Controls.Add(btnStop)
        flpButtons.Controls.Add(btnClose)
        flpButtons.Controls.Add(btnShutdown)
        resources.ApplyResources(flpButtons, "flpButtons")
        flpButtons.Name = "flpButtons"
        ' 
        ' btnClose
        ' 
        btnClose.BackColor = System.Drawing.SystemColors.Control
        btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(btnClose, "btnClose")
        btnClose.Name = "btnClose"
        btnClose.UseVisualStyleBackColor = True
        ' 
        ' btnShutdown
        ' 
        btnShutdown.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(btnShutdown, "btnShutdown")
        btnShutdown.Name = "btnShutdown"
        btnShutdown.UseVisualStyleBackColor = True
        ' 
        ' FlowLayoutPanel1
        ' 
        resources.ApplyResources(FlowLayoutPanel1, "FlowLayoutPanel1")
        FlowLayoutPanel1.Controls.Add(pbxWarning)
        FlowLayoutPanel1.Controls.Add(Label4)
        FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        ' 
        ' pnlCountdownProgress
        ' 
        resources.ApplyResources(pnlCountdownProgress, "pnlCountdownProgress")
        pnlCountdownProgress.Controls.Add(lblShutdownProgress)
        pnlCountdownProgress.Controls.Add(lblCountdownValue)
        pnlCountdownProgress.Controls.Add(lblCountdownUnit)
        pnlCountdownProgress.Name = "pnlCountdownProgress"
        ' 
        ' TableLayoutPanel1
        ' 
        resources.ApplyResources(TableLayoutPanel1, "TableLayoutPanel1")
        TableLayoutPanel1.Controls.Add(lblDescription, 1, 0)
        TableLayoutPanel1.Controls.Add(pbxLock, 0, 0)
        TableLayoutPanel1.Controls.Add(pnlCountdown, 1, 1)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        ' 
        ' pnlCountdown
        ' 
        resources.ApplyResources(pnlCountdown, "pnlCountdown")
        pnlCountdown.Controls.Add(FlowLayoutPanel1, 0, 1)
        pnlCountdown.Controls.Add(FlowLayoutPanel3, 0, 0)
        pnlCountdown.Name = "pnlCountdown"
        ' 
        ' FlowLayoutPanel3
        ' 
        resources.ApplyResources(FlowLayoutPanel3, "FlowLayoutPanel3")
        FlowLayoutPanel3.Controls.Add(pnlCountdownProgress)
        FlowLayoutPanel3.Controls.Add(pnlShuttingdown)
        FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        ' 
        ' pnlShuttingdown
        ' 
        resources.ApplyResources(pnlShuttingdown, "pnlShuttingdown")
        pnlShuttingdown.Controls.Add(pbxLoading)
        pnlShuttingdown.Controls.Add(Label1)
        pnlShuttingdown.Name = "pnlShuttingdown"
        ' 
        ' pbxLoading
        ' 
        resources.ApplyResources(pbxLoading, "pbxLoading")
        pbxLoading.Image = My.Resources.Resources.Loading
        pbxLoading.Name = "pbxLoading"
        pbxLoading.TabStop = False
        ' 
        ' Label1
        ' 
        resources.ApplyResources(Label1, "Label1")
        Label1.ForeColor = System.Drawing.Color.Brown
        Label1.Name = "Label1"
        ' 
        ' lnkHelp
        ' 
        resources.ApplyResources(lnkHelp, "lnkHelp")
        lnkHelp.BackColor = System.Drawing.SystemColors.Control
        lnkHelp.Name = "lnkHelp"
        lnkHelp.Target = Core.Help.HelpLinkType.UnlockRequestReceived
        ' 
        ' frmDataSourceUnlockRequest
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = Color.White
        Controls.Add(TableLayoutPanel1)
        Controls.Add(lnkHelp)
        Controls.Add(flpButtons)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmDataSourceUnlockRequest"
        TopMost = True
        CType(pbxLock, ComponentModel.ISupportInitialize).EndInit()
        CType(pbxWarning, ComponentModel.ISupportInitialize).EndInit()
        flpButtons.ResumeLayout(False)
        FlowLayoutPanel1.ResumeLayout(False)
        FlowLayoutPanel1.PerformLayout()
        pnlCountdownProgress.ResumeLayout(False)
        pnlCountdownProgress.PerformLayout()
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        pnlCountdown.ResumeLayout(False)
        pnlCountdown.PerformLayout()
        FlowLayoutPanel3.ResumeLayout(False)
        FlowLayoutPanel3.PerformLayout()
        pnlShuttingdown.ResumeLayout(False)
        pnlShuttingdown.PerformLayout()
        CType(pbxLoading, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents btnStop As Button
    Friend WithEvents lblDescription As Label
    Friend WithEvents pbxLock As PictureBox
    Friend WithEvents pbxWarning As PictureBox
    Friend WithEvents Label4 As Label
    Friend WithEvents tmrCountdown As System.Windows.Forms.Timer
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents lblShutdownProgress As Label
    Friend WithEvents lblCountdownValue As Label
    Friend WithEvents lblCountdownUnit As Label
    Friend WithEvents flpButtons As FlowLayoutPanel
    Friend WithEvents btnClose As Button
    Friend WithEvents btnShutdown As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents pnlCountdown As TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents pnlCountdownProgress As FlowLayoutPanel
    Friend WithEvents pnlShuttingdown As FlowLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents pbxLoading As PictureBox
    Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
End Class
