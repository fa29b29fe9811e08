<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddressGroup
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddressGroup))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tbcSettingsTabs = New PRIRADEX.aws.Admin.UI.EnhancedTabControl()
        Me.tabCommon = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txtIpGroupDescription = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblIpGroupDescription = New System.Windows.Forms.Label()
        Me.txtIpGroupName = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblIpGroupName = New System.Windows.Forms.Label()
        Me.lblCommonDescription = New System.Windows.Forms.Label()
        Me.tabIps = New System.Windows.Forms.TabPage()
        Me.NetworkSelection1 = New PRIRADEX.aws.Admin.UI.NetworkSelection()
        Me.lblGroupContentDescription = New System.Windows.Forms.Label()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tbcSettingsTabs.SuspendLayout()
        Me.tabCommon.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tabIps.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lnkHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnSave)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.NetworkAddresGroup
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tbcSettingsTabs)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'tbcSettingsTabs
        '
        Me.tbcSettingsTabs.Controls.Add(Me.tabCommon)
        Me.tbcSettingsTabs.Controls.Add(Me.tabIps)
        resources.ApplyResources(Me.tbcSettingsTabs, "tbcSettingsTabs")
        Me.tbcSettingsTabs.Name = "tbcSettingsTabs"
        Me.tbcSettingsTabs.SelectedIndex = 0
        Me.tbcSettingsTabs.TabHeadersVisible = True
        '
        'tabCommon
        '
        Me.tabCommon.BackColor = System.Drawing.SystemColors.Window
        Me.tabCommon.Controls.Add(Me.Panel3)
        Me.tabCommon.Controls.Add(Me.lblIpGroupDescription)
        Me.tabCommon.Controls.Add(Me.txtIpGroupName)
        Me.tabCommon.Controls.Add(Me.lblIpGroupName)
        Me.tabCommon.Controls.Add(Me.lblCommonDescription)
        resources.ApplyResources(Me.tabCommon, "tabCommon")
        Me.tabCommon.Name = "tabCommon"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.txtIpGroupDescription)
        Me.Panel3.Name = "Panel3"
        '
        'txtIpGroupDescription
        '
        resources.ApplyResources(Me.txtIpGroupDescription, "txtIpGroupDescription")
        Me.txtIpGroupDescription.Name = "txtIpGroupDescription"
        '
        'lblIpGroupDescription
        '
        resources.ApplyResources(Me.lblIpGroupDescription, "lblIpGroupDescription")
        Me.lblIpGroupDescription.Name = "lblIpGroupDescription"
        '
        'txtIpGroupName
        '
        resources.ApplyResources(Me.txtIpGroupName, "txtIpGroupName")
        Me.txtIpGroupName.Name = "txtIpGroupName"
        '
        'lblIpGroupName
        '
        resources.ApplyResources(Me.lblIpGroupName, "lblIpGroupName")
        Me.lblIpGroupName.Name = "lblIpGroupName"
        '
        'lblCommonDescription
        '
        resources.ApplyResources(Me.lblCommonDescription, "lblCommonDescription")
        Me.lblCommonDescription.Name = "lblCommonDescription"
        '
        'tabIps
        '
        Me.tabIps.BackColor = System.Drawing.SystemColors.Window
        Me.tabIps.Controls.Add(Me.NetworkSelection1)
        Me.tabIps.Controls.Add(Me.lblGroupContentDescription)
        resources.ApplyResources(Me.tabIps, "tabIps")
        Me.tabIps.Name = "tabIps"
        '
        'NetworkSelection1
        '
        Me.NetworkSelection1.AllowGroupSelection = True
        Me.NetworkSelection1.AllowNewItems = False
        resources.ApplyResources(Me.NetworkSelection1, "NetworkSelection1")
        Me.NetworkSelection1.Name = "NetworkSelection1"
        Me.NetworkSelection1.ShowMenu = False
        '
        'lblGroupContentDescription
        '
        resources.ApplyResources(Me.lblGroupContentDescription, "lblGroupContentDescription")
        Me.lblGroupContentDescription.Name = "lblGroupContentDescription"
        '
        'frmAddressGroup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "frmAddressGroup"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.tbcSettingsTabs.ResumeLayout(False)
        Me.tabCommon.ResumeLayout(False)
        Me.tabCommon.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tabIps.ResumeLayout(False)
        Me.tabIps.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcSettingsTabs As EnhancedTabControl
    Friend WithEvents tabCommon As System.Windows.Forms.TabPage
    Friend WithEvents txtIpGroupDescription As EnhancedTextBox
    Friend WithEvents lblIpGroupDescription As System.Windows.Forms.Label
    Friend WithEvents txtIpGroupName As EnhancedTextBox
    Friend WithEvents lblIpGroupName As System.Windows.Forms.Label
    Friend WithEvents lblCommonDescription As System.Windows.Forms.Label
    Friend WithEvents tabIps As System.Windows.Forms.TabPage
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblGroupContentDescription As System.Windows.Forms.Label
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents NetworkSelection1 As NetworkSelection
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents Panel3 As Panel
End Class
