<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PoolView
    Inherits ContentBase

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlPicture = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tlpDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.aclEntries = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.aclGroups = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.tlpContent.SuspendLayout()
        Me.pnlPicture.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        Me.tlpContent.ColumnCount = 2
        Me.tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 210.0!))
        Me.tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpContent.RowCount = 1
        Me.tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpContent.Controls.Add(Me.pnlPicture, 0, 0)
        Me.tlpContent.Controls.Add(Me.tlpDetails, 1, 0)
        Me.tlpContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpContent.Name = "tlpContent"
        '
        'pnlPicture
        '
        Me.pnlPicture.Controls.Add(Me.PictureBox1)
        Me.pnlPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPicture.Name = "pnlPicture"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Size = New System.Drawing.Size(200, 200)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'tlpDetails
        '
        Me.tlpDetails.ColumnCount = 1
        Me.tlpDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDetails.RowCount = 4
        Me.tlpDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tlpDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tlpDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tlpDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDetails.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpDetails.Controls.Add(Me.aclEntries, 0, 1)
        Me.tlpDetails.Controls.Add(Me.aclGroups, 0, 2)
        Me.tlpDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDetails.Name = "tlpDetails"
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblCaption.Name = "lblCaption"
        '
        'aclEntries
        '
        Me.aclEntries.BackColor = System.Drawing.Color.Transparent
        Me.aclEntries.Name = "aclEntries"
        Me.aclEntries.OptionBehind = Nothing
        '
        'aclGroups
        '
        Me.aclGroups.BackColor = System.Drawing.Color.Transparent
        Me.aclGroups.Name = "aclGroups"
        Me.aclGroups.OptionBehind = Nothing
        '
        'PoolView
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "PoolView"
        Me.Size = New System.Drawing.Size(600, 400)
        Me.tlpContent.ResumeLayout(False)
        Me.pnlPicture.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpDetails.ResumeLayout(False)
        Me.tlpDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents lblCaption As Label
    Friend WithEvents tlpDetails As TableLayoutPanel
    Friend WithEvents pnlPicture As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents aclEntries As ActionLink
    Friend WithEvents aclGroups As ActionLink
End Class
