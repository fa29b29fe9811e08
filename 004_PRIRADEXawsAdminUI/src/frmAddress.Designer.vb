<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddress))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblCommonDescription = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.rdbIpAddress = New System.Windows.Forms.RadioButton()
        Me.rdbIpRange = New System.Windows.Forms.RadioButton()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtDescription = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.ipv4RangeUpperAddress = New PRIRADEX.aws.Admin.UI.IPv4TextBox()
        Me.ipv4RangeLowerAddress = New PRIRADEX.aws.Admin.UI.IPv4TextBox()
        Me.ipv4Address = New PRIRADEX.aws.Admin.UI.IPv4TextBox()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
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
        'lblCommonDescription
        '
        resources.ApplyResources(Me.lblCommonDescription, "lblCommonDescription")
        Me.lblCommonDescription.Name = "lblCommonDescription"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'rdbIpAddress
        '
        resources.ApplyResources(Me.rdbIpAddress, "rdbIpAddress")
        Me.rdbIpAddress.Checked = True
        Me.rdbIpAddress.Name = "rdbIpAddress"
        Me.rdbIpAddress.TabStop = True
        Me.rdbIpAddress.UseVisualStyleBackColor = True
        '
        'rdbIpRange
        '
        resources.ApplyResources(Me.rdbIpRange, "rdbIpRange")
        Me.rdbIpRange.Name = "rdbIpRange"
        Me.rdbIpRange.UseVisualStyleBackColor = True
        '
        'lblSeparator
        '
        resources.ApplyResources(Me.lblSeparator, "lblSeparator")
        Me.lblSeparator.Name = "lblSeparator"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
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
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.NetworkAddress
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.Panel2.Controls.Add(Me.lblCommonDescription)
        Me.Panel2.Controls.Add(Me.lblName)
        Me.Panel2.Controls.Add(Me.lblDescription)
        Me.Panel2.Controls.Add(Me.txtName)
        Me.Panel2.Controls.Add(Me.txtDescription)
        Me.Panel2.Controls.Add(Me.rdbIpAddress)
        Me.Panel2.Controls.Add(Me.ipv4RangeUpperAddress)
        Me.Panel2.Controls.Add(Me.rdbIpRange)
        Me.Panel2.Controls.Add(Me.ipv4RangeLowerAddress)
        Me.Panel2.Controls.Add(Me.lblSeparator)
        Me.Panel2.Controls.Add(Me.ipv4Address)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'ipv4RangeUpperAddress
        '
        resources.ApplyResources(Me.ipv4RangeUpperAddress, "ipv4RangeUpperAddress")
        Me.ipv4RangeUpperAddress.IpAddress = Nothing
        Me.ipv4RangeUpperAddress.Name = "ipv4RangeUpperAddress"
        '
        'ipv4RangeLowerAddress
        '
        resources.ApplyResources(Me.ipv4RangeLowerAddress, "ipv4RangeLowerAddress")
        Me.ipv4RangeLowerAddress.IpAddress = Nothing
        Me.ipv4RangeLowerAddress.Name = "ipv4RangeLowerAddress"
        '
        'ipv4Address
        '
        resources.ApplyResources(Me.ipv4Address, "ipv4Address")
        Me.ipv4Address.IpAddress = Nothing
        Me.ipv4Address.Name = "ipv4Address"
        '
        'frmAddress
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddress"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblCommonDescription As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents rdbIpAddress As System.Windows.Forms.RadioButton
    Friend WithEvents rdbIpRange As System.Windows.Forms.RadioButton
    Friend WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents ipv4RangeLowerAddress As PRIRADEX.aws.Admin.UI.IPv4TextBox
    Friend WithEvents ipv4RangeUpperAddress As PRIRADEX.aws.Admin.UI.IPv4TextBox
    Friend WithEvents ipv4Address As PRIRADEX.aws.Admin.UI.IPv4TextBox
    Friend WithEvents txtDescription As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
End Class
