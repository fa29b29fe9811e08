<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationOptionsView
    Inherits Global.PRIRADEX.aws.Admin.UI.ContentBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationOptionsView))
        Me.pbxImage = New System.Windows.Forms.PictureBox()
        Me.flpContent = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.aclDomains = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.lblDomainDescription = New System.Windows.Forms.Label()
        Me.aclCodes = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.lblCodeDescription = New System.Windows.Forms.Label()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbxImage
        '
        Me.pbxImage.Image = My.Resources.RegistrationBackground
        resources.ApplyResources(Me.pbxImage, "pbxImage")
        Me.pbxImage.Name = "pbxImage"
        Me.pbxImage.TabStop = False
        '
        'flpContent
        '
        resources.ApplyResources(Me.flpContent, "flpContent")
        Me.flpContent.Controls.Add(Me.lblDescription)
        Me.flpContent.Controls.Add(Me.aclDomains)
        Me.flpContent.Controls.Add(Me.lblDomainDescription)
        Me.flpContent.Controls.Add(Me.aclCodes)
        Me.flpContent.Controls.Add(Me.lblCodeDescription)
        Me.flpContent.Name = "flpContent"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'aclDomains
        '
        resources.ApplyResources(Me.aclDomains, "aclDomains")
        Me.aclDomains.BackColor = System.Drawing.Color.Transparent
        Me.aclDomains.Image = My.Resources.Domain
        Me.aclDomains.Name = "aclDomains"
        Me.aclDomains.OptionBehind = Nothing
        '
        'lblDomainDescription
        '
        resources.ApplyResources(Me.lblDomainDescription, "lblDomainDescription")
        Me.lblDomainDescription.Name = "lblDomainDescription"
        '
        'aclCodes
        '
        resources.ApplyResources(Me.aclCodes, "aclCodes")
        Me.aclCodes.BackColor = System.Drawing.Color.Transparent
        Me.aclCodes.Image = My.Resources.Code
        Me.aclCodes.Name = "aclCodes"
        Me.aclCodes.OptionBehind = Nothing
        '
        'lblCodeDescription
        '
        resources.ApplyResources(Me.lblCodeDescription, "lblCodeDescription")
        Me.lblCodeDescription.Name = "lblCodeDescription"
        '
        'RegistrationOptionsView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.pbxImage)
        Me.Controls.Add(Me.flpContent)
        Me.Name = "RegistrationOptionsView"
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpContent.ResumeLayout(False)
        Me.flpContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbxImage As System.Windows.Forms.PictureBox
    Friend WithEvents flpContent As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents aclDomains As PRIRADEX.aws.Admin.UI.ActionLink
    Friend WithEvents lblDomainDescription As System.Windows.Forms.Label
    Friend WithEvents aclCodes As PRIRADEX.aws.Admin.UI.ActionLink
    Friend WithEvents lblCodeDescription As System.Windows.Forms.Label
End Class
