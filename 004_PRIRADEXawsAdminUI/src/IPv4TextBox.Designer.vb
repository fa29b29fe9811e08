<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class IPv4TextBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.txtBorder = New System.Windows.Forms.TextBox()
        Me.txtPoint0 = New System.Windows.Forms.TextBox()
        Me.txtPoint1 = New System.Windows.Forms.TextBox()
        Me.txtPoint2 = New System.Windows.Forms.TextBox()
        Me.txtOctett0 = New PRIRADEX.aws.Admin.UI.IPv4TextBox.IPv4TextField()
        Me.txtOctett1 = New PRIRADEX.aws.Admin.UI.IPv4TextBox.IPv4TextField()
        Me.txtOctett2 = New PRIRADEX.aws.Admin.UI.IPv4TextBox.IPv4TextField()
        Me.txtOctett3 = New PRIRADEX.aws.Admin.UI.IPv4TextBox.IPv4TextField()
        Me.pnlContent = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtBorder
        '
        Me.txtBorder.BackColor = System.Drawing.SystemColors.Window
        Me.txtBorder.Location = New System.Drawing.Point(0, 0)
        Me.txtBorder.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBorder.Name = "txtBorder"
        Me.txtBorder.Size = New System.Drawing.Size(118, 22)
        Me.txtBorder.TabIndex = 0
        Me.txtBorder.TabStop = False
        '
        'txtPoint0
        '
        Me.txtPoint0.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPoint0.BackColor = System.Drawing.Color.White
        Me.txtPoint0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPoint0.Enabled = False
        Me.txtPoint0.Location = New System.Drawing.Point(22, 0)
        Me.txtPoint0.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPoint0.Name = "txtPoint0"
        Me.txtPoint0.ReadOnly = True
        Me.txtPoint0.Size = New System.Drawing.Size(10, 15)
        Me.txtPoint0.TabIndex = 1
        Me.txtPoint0.Text = "."
        Me.txtPoint0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPoint1
        '
        Me.txtPoint1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPoint1.BackColor = System.Drawing.Color.White
        Me.txtPoint1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPoint1.Enabled = False
        Me.txtPoint1.Location = New System.Drawing.Point(51, 0)
        Me.txtPoint1.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPoint1.Name = "txtPoint1"
        Me.txtPoint1.ReadOnly = True
        Me.txtPoint1.Size = New System.Drawing.Size(10, 15)
        Me.txtPoint1.TabIndex = 4
        Me.txtPoint1.Text = "."
        Me.txtPoint1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPoint2
        '
        Me.txtPoint2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPoint2.BackColor = System.Drawing.Color.White
        Me.txtPoint2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPoint2.Enabled = False
        Me.txtPoint2.Location = New System.Drawing.Point(80, 0)
        Me.txtPoint2.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPoint2.Name = "txtPoint2"
        Me.txtPoint2.ReadOnly = True
        Me.txtPoint2.Size = New System.Drawing.Size(10, 15)
        Me.txtPoint2.TabIndex = 6
        Me.txtPoint2.Text = "."
        Me.txtPoint2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtOctett0
        '
        Me.txtOctett0.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtOctett0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtOctett0.HideSelection = False
        Me.txtOctett0.Location = New System.Drawing.Point(3, 0)
        Me.txtOctett0.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txtOctett0.MaxLength = 3
        Me.txtOctett0.Name = "txtOctett0"
        Me.txtOctett0.Size = New System.Drawing.Size(19, 15)
        Me.txtOctett0.TabIndex = 0
        Me.txtOctett0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtOctett1
        '
        Me.txtOctett1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtOctett1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtOctett1.HideSelection = False
        Me.txtOctett1.Location = New System.Drawing.Point(32, 0)
        Me.txtOctett1.Margin = New System.Windows.Forms.Padding(0)
        Me.txtOctett1.MaxLength = 3
        Me.txtOctett1.Name = "txtOctett1"
        Me.txtOctett1.Size = New System.Drawing.Size(19, 15)
        Me.txtOctett1.TabIndex = 2
        Me.txtOctett1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtOctett2
        '
        Me.txtOctett2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtOctett2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtOctett2.HideSelection = False
        Me.txtOctett2.Location = New System.Drawing.Point(61, 0)
        Me.txtOctett2.Margin = New System.Windows.Forms.Padding(0)
        Me.txtOctett2.MaxLength = 3
        Me.txtOctett2.Name = "txtOctett2"
        Me.txtOctett2.Size = New System.Drawing.Size(19, 15)
        Me.txtOctett2.TabIndex = 3
        Me.txtOctett2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtOctett3
        '
        Me.txtOctett3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtOctett3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtOctett3.HideSelection = False
        Me.txtOctett3.Location = New System.Drawing.Point(90, 0)
        Me.txtOctett3.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.txtOctett3.MaxLength = 3
        Me.txtOctett3.Name = "txtOctett3"
        Me.txtOctett3.Size = New System.Drawing.Size(19, 15)
        Me.txtOctett3.TabIndex = 7
        Me.txtOctett3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlContent.AutoSize = True
        Me.pnlContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlContent.Controls.Add(Me.txtOctett0)
        Me.pnlContent.Controls.Add(Me.txtPoint0)
        Me.pnlContent.Controls.Add(Me.txtOctett1)
        Me.pnlContent.Controls.Add(Me.txtPoint1)
        Me.pnlContent.Controls.Add(Me.txtOctett2)
        Me.pnlContent.Controls.Add(Me.txtPoint2)
        Me.pnlContent.Controls.Add(Me.txtOctett3)
        Me.pnlContent.Location = New System.Drawing.Point(3, 3)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(112, 15)
        Me.pnlContent.TabIndex = 10
        '
        'IPv4TextBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.txtBorder)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(123, 23)
        Me.Name = "IPv4TextBox"
        Me.Size = New System.Drawing.Size(123, 23)
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtBorder As TextBox
    Friend WithEvents txtOctett0 As IPv4TextField
    Friend WithEvents txtOctett1 As IPv4TextField
    Friend WithEvents txtOctett2 As IPv4TextField
    Friend WithEvents txtOctett3 As IPv4TextField
    Friend WithEvents txtPoint0 As TextBox
    Friend WithEvents txtPoint1 As TextBox
    Friend WithEvents txtPoint2 As TextBox
    Friend WithEvents pnlContent As FlowLayoutPanel
End Class
