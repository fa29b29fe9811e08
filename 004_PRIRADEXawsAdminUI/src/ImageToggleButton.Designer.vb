<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageToggleButton
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.frpBorder = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.pbxImage = New System.Windows.Forms.PictureBox()
        Me.frpBorder.SuspendLayout()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frpBorder
        '
        Me.frpBorder.AutoSize = True
        Me.frpBorder.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.frpBorder.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpBorder.BorderColor = System.Drawing.SystemColors.Highlight
        Me.frpBorder.BorderWidth = 1
        Me.frpBorder.Controls.Add(Me.pbxImage)
        Me.frpBorder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frpBorder.Location = New System.Drawing.Point(0, 0)
        Me.frpBorder.Margin = New System.Windows.Forms.Padding(11, 4, 11, 11)
        Me.frpBorder.Name = "frpBorder"
        Me.frpBorder.Padding = New System.Windows.Forms.Padding(1)
        Me.frpBorder.Size = New System.Drawing.Size(102, 52)
        Me.frpBorder.TabIndex = 21
        '
        'pbxImage
        '
        Me.pbxImage.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pbxImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbxImage.Location = New System.Drawing.Point(1, 1)
        Me.pbxImage.Name = "pbxImage"
        Me.pbxImage.Padding = New System.Windows.Forms.Padding(2)
        Me.pbxImage.Size = New System.Drawing.Size(100, 50)
        Me.pbxImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbxImage.TabIndex = 0
        Me.pbxImage.TabStop = False
        '
        'ImageToggleButton
        '
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.frpBorder)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Name = "ImageToggleButton"
        Me.Size = New System.Drawing.Size(102, 52)
        Me.frpBorder.ResumeLayout(False)
        Me.frpBorder.PerformLayout()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents frpBorder As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents pbxImage As PictureBox
End Class
