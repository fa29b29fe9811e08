<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AsyncRefreshButton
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
        Me.pbxImage = New System.Windows.Forms.PictureBox()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.pbxRefresh = New System.Windows.Forms.PictureBox()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.pbxRefresh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbxImage
        '
        Me.pbxImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbxImage.Image = My.Resources.Resources.Loading
        Me.pbxImage.Location = New System.Drawing.Point(0, 0)
        Me.pbxImage.Margin = New System.Windows.Forms.Padding(0)
        Me.pbxImage.Name = "pbxImage"
        Me.pbxImage.Size = New System.Drawing.Size(16, 16)
        Me.pbxImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxImage.TabIndex = 0
        Me.pbxImage.TabStop = False
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.pbxRefresh)
        Me.pnlContent.Controls.Add(Me.pbxImage)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlContent.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(16, 16)
        Me.pnlContent.TabIndex = 1
        '
        'pbxRefresh
        '
        Me.pbxRefresh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxRefresh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbxRefresh.Image = My.Resources.Resources.Refresh
        Me.pbxRefresh.Location = New System.Drawing.Point(0, 0)
        Me.pbxRefresh.Margin = New System.Windows.Forms.Padding(0)
        Me.pbxRefresh.Name = "pbxRefresh"
        Me.pbxRefresh.Size = New System.Drawing.Size(16, 16)
        Me.pbxRefresh.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbxRefresh.TabIndex = 2
        Me.pbxRefresh.TabStop = False
        '
        'AsyncRefreshButton
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlContent)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.Name = "AsyncRefreshButton"
        Me.Size = New System.Drawing.Size(16, 16)
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pbxRefresh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents pbxImage As PictureBox
    Private WithEvents pnlContent As Panel
    Private WithEvents pbxRefresh As PictureBox
End Class
