Partial Class ActionLink
	Inherits System.Windows.Forms.UserControl

	Protected Overrides Sub Dispose(disposing As Boolean)
		Try
			If _optionBehind IsNot Nothing Then
				RemoveHandler _optionBehind.OptionChanged, AddressOf OptionChanged
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	Private Sub InitializeComponent()
		Me.lnkCaption = New System.Windows.Forms.LinkLabel()
		Me.pbxImage = New System.Windows.Forms.PictureBox()
		Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
		CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tlpContent.SuspendLayout()
		Me.SuspendLayout()
		'
		'lnkCaption
		'
		Me.lnkCaption.ActiveLinkColor = System.Drawing.Color.FromArgb(51, 153, 255)
		Me.lnkCaption.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.lnkCaption.AutoSize = True
		Me.lnkCaption.BackColor = System.Drawing.Color.Transparent
		Me.lnkCaption.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lnkCaption.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
		Me.lnkCaption.LinkColor = System.Drawing.Color.FromArgb(51, 153, 255)
		Me.lnkCaption.Location = New System.Drawing.Point(19, 2)
		Me.lnkCaption.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me.lnkCaption.Name = "lnkCaption"
		Me.lnkCaption.Size = New System.Drawing.Size(38, 13)
		Me.lnkCaption.TabIndex = 6
		Me.lnkCaption.TabStop = True
		Me.lnkCaption.Text = "Empty"
		Me.lnkCaption.VisitedLinkColor = System.Drawing.Color.FromArgb(51, 153, 255)
		'
		'pbxImage
		'
		Me.pbxImage.Location = New System.Drawing.Point(0, 0)
		Me.pbxImage.Margin = New System.Windows.Forms.Padding(0)
		Me.pbxImage.Name = "pbxImage"
		Me.pbxImage.Size = New System.Drawing.Size(16, 16)
		Me.pbxImage.TabIndex = 0
		Me.pbxImage.TabStop = False
		'
		'tlpContent
		'
		Me.tlpContent.ColumnCount = 2
		Me.tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tlpContent.Controls.Add(Me.pbxImage, 0, 0)
		Me.tlpContent.Controls.Add(Me.lnkCaption, 1, 0)
		Me.tlpContent.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tlpContent.Location = New System.Drawing.Point(0, 0)
		Me.tlpContent.Margin = New System.Windows.Forms.Padding(0)
		Me.tlpContent.Name = "tlpContent"
		Me.tlpContent.RowCount = 1
		Me.tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tlpContent.Size = New System.Drawing.Size(60, 18)
		Me.tlpContent.TabIndex = 7
		'
		'ActionLink
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
		Me.AutoSize = True
		Me.BackColor = System.Drawing.Color.Transparent
		Me.Controls.Add(Me.tlpContent)
		Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MinimumSize = New System.Drawing.Size(60, 18)
		Me.Name = "ActionLink"
		Me.Size = New System.Drawing.Size(60, 18)
		CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tlpContent.ResumeLayout(False)
		Me.tlpContent.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents pbxImage As System.Windows.Forms.PictureBox
	Friend WithEvents lnkCaption As System.Windows.Forms.LinkLabel
	Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel

End Class
