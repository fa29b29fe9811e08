<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMobileDeviceBrowser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMobileDeviceBrowser))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.flpActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.frpDevices = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.mdsDevices = New PRIRADEX.aws.Admin.UI.MobileDeviceSearch()
        Me.tlpContent.SuspendLayout()
        Me.flpActions.SuspendLayout()
        Me.frpDevices.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.flpActions, 0, 1)
        Me.tlpContent.Controls.Add(Me.frpDevices, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'flpActions
        '
        resources.ApplyResources(Me.flpActions, "flpActions")
        Me.flpActions.BackColor = System.Drawing.SystemColors.Control
        Me.flpActions.Controls.Add(Me.btnCancel)
        Me.flpActions.Controls.Add(Me.btnSelect)
        Me.flpActions.Name = "flpActions"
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
        'frpDevices
        '
        Me.frpDevices.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpDevices.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpDevices.BorderWidth = 1
        Me.frpDevices.Controls.Add(Me.mdsDevices)
        resources.ApplyResources(Me.frpDevices, "frpDevices")
        Me.frpDevices.Name = "frpDevices"
        '
        'mdsDevices
        '
        Me.mdsDevices.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.mdsDevices, "mdsDevices")
        Me.mdsDevices.Name = "mdsDevices"
        Me.mdsDevices.RemarkGroup = Nothing
        Me.mdsDevices.ShowNoDevicesInformation = True
        '
        'frmMobileDeviceBrowser
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MinimizeBox = False
        Me.Name = "frmMobileDeviceBrowser"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.flpActions.ResumeLayout(False)
        Me.flpActions.PerformLayout()
        Me.frpDevices.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mdsDevices As MobileDeviceSearch
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents flpActions As FlowLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSelect As Button
    Friend WithEvents frpDevices As Utils.UI.Forms.FramePanel
End Class
