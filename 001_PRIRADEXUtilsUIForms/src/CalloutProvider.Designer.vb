<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CalloutProvider
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxHide = New System.Windows.Forms.PictureBox()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.lblLink = New System.Windows.Forms.LinkLabel()
        Me.panelBorderBottom = New System.Windows.Forms.Panel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        CType(Me.pbxHide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.AutoSize = True
        Me.tlpMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpMain.ColumnCount = 2
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpMain.Controls.Add(Me.pbxHide, 1, 0)
        Me.tlpMain.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblLink, 0, 2)
        Me.tlpMain.Controls.Add(Me.panelBorderBottom, 0, 3)
        Me.tlpMain.Controls.Add(Me.lblDescription, 0, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 4
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tlpMain.Size = New System.Drawing.Size(500, 89)
        Me.tlpMain.TabIndex = 7
        '
        'pbxHide
        '
        Me.pbxHide.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxHide.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbxHide.Image = My.Resources.CalloutClose
        Me.pbxHide.Location = New System.Drawing.Point(470, 13)
        Me.pbxHide.Margin = New System.Windows.Forms.Padding(0, 13, 13, 0)
        Me.pbxHide.Name = "pbxHide"
        Me.pbxHide.Size = New System.Drawing.Size(17, 16)
        Me.pbxHide.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbxHide.TabIndex = 3
        Me.pbxHide.TabStop = False
        '
        'lblCaption
        '
        Me.lblCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCaption.AutoEllipsis = True
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.Location = New System.Drawing.Point(13, 13)
        Me.lblCaption.Margin = New System.Windows.Forms.Padding(13, 13, 0, 3)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(40, 15)
        Me.lblCaption.TabIndex = 4
        Me.lblCaption.Text = "{Titel}"
        '
        'lblLink
        '
        Me.lblLink.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblLink.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblLink, 2)
        Me.lblLink.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.lblLink.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblLink.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblLink.Location = New System.Drawing.Point(13, 59)
        Me.lblLink.Margin = New System.Windows.Forms.Padding(13, 0, 13, 13)
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Size = New System.Drawing.Size(37, 15)
        Me.lblLink.TabIndex = 6
        Me.lblLink.TabStop = True
        Me.lblLink.Text = "{Link}"
        Me.lblLink.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'panelBorderBottom
        '
        Me.panelBorderBottom.BackColor = System.Drawing.Color.Gray
        Me.tlpMain.SetColumnSpan(Me.panelBorderBottom, 2)
        Me.panelBorderBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelBorderBottom.Location = New System.Drawing.Point(0, 87)
        Me.panelBorderBottom.Margin = New System.Windows.Forms.Padding(0)
        Me.panelBorderBottom.Name = "panelBorderBottom"
        Me.panelBorderBottom.Size = New System.Drawing.Size(500, 2)
        Me.panelBorderBottom.TabIndex = 7
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblDescription, 2)
        Me.lblDescription.Location = New System.Drawing.Point(13, 31)
        Me.lblDescription.Margin = New System.Windows.Forms.Padding(13, 0, 9, 13)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(87, 15)
        Me.lblDescription.TabIndex = 5
        Me.lblDescription.Text = "{Beschreibung}"
        '
        'CalloutProvider
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Alert
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.tlpMain)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "CalloutProvider"
        Me.Size = New System.Drawing.Size(500, 89)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        CType(Me.pbxHide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbxHide As PictureBox
    Friend WithEvents lblDescription As Label
    Friend WithEvents lblCaption As Label
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents lblLink As LinkLabel
    Friend WithEvents panelBorderBottom As Panel
End Class
