<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalRestrictionsView
    Inherits ContentBase


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GlobalRestrictionsView))
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lnkNetworkExclusions = New ActionLink()
        Me.lnkObjectExclusions = New ActionLink()
        Me.lnkAttributeExclusions = New ActionLink()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lnkRegistryExclusions = New ActionLink()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel1.Controls.Add(Me.lnkNetworkExclusions)
        Me.FlowLayoutPanel1.Controls.Add(Me.lnkObjectExclusions)
        Me.FlowLayoutPanel1.Controls.Add(Me.lnkAttributeExclusions)
        Me.FlowLayoutPanel1.Controls.Add(Me.lnkRegistryExclusions)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lnkNetworkExclusions
        '
        resources.ApplyResources(Me.lnkNetworkExclusions, "lnkNetworkExclusions")
        Me.lnkNetworkExclusions.BackColor = System.Drawing.Color.Transparent
        Me.lnkNetworkExclusions.Image = My.Resources.Resources.Ip
        Me.lnkNetworkExclusions.Name = "lnkNetworkExclusions"
        Me.lnkNetworkExclusions.OptionBehind = Nothing
        '
        'lnkObjectExclusions
        '
        resources.ApplyResources(Me.lnkObjectExclusions, "lnkObjectExclusions")
        Me.lnkObjectExclusions.BackColor = System.Drawing.Color.Transparent
        Me.lnkObjectExclusions.Image = My.Resources.Resources.ActiveDirectoryGroup
        Me.lnkObjectExclusions.Name = "lnkObjectExclusions"
        Me.lnkObjectExclusions.OptionBehind = Nothing
        '
        'lnkAttributeExclusions
        '
        resources.ApplyResources(Me.lnkAttributeExclusions, "lnkAttributeExclusions")
        Me.lnkAttributeExclusions.BackColor = System.Drawing.Color.Transparent
        Me.lnkAttributeExclusions.Image = My.Resources.Resources.AttributePool
        Me.lnkAttributeExclusions.Name = "lnkAttributeExclusions"
        Me.lnkAttributeExclusions.OptionBehind = Nothing
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ExclusionBackground
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'lnkRegistryExclusions
        '
        resources.ApplyResources(Me.lnkRegistryExclusions, "lnkRegistryExclusions")
        Me.lnkRegistryExclusions.BackColor = System.Drawing.Color.Transparent
        Me.lnkRegistryExclusions.Image = My.Resources.Resources.Registry
        Me.lnkRegistryExclusions.Name = "lnkRegistryExclusions"
        Me.lnkRegistryExclusions.OptionBehind = Nothing
        '
        'GlobalRestrictionsView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "GlobalRestrictionsView"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lnkNetworkExclusions As ActionLink
    Friend WithEvents lnkObjectExclusions As ActionLink
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lnkAttributeExclusions As ActionLink
    Friend WithEvents lnkRegistryExclusions As ActionLink

End Class
