Option Explicit On
Option Strict On
Option Infer Off

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WatermarkTextBox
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
        tlpContent = New TableLayoutPanel()
        pbxClear = New PictureBox()
        panelContent = New Panel()
        lblWatermark = New Label()
        txtContent = New EnhancedTextBox()
        txtBorder = New TextBox()
        tlpContent.SuspendLayout()
        CType(pbxClear, ComponentModel.ISupportInitialize).BeginInit()
        panelContent.SuspendLayout()
        SuspendLayout()
        ' 
        ' tlpContent
        ' 
        tlpContent.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        tlpContent.ColumnCount = 2
        tlpContent.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tlpContent.ColumnStyles.Add(New ColumnStyle())
        tlpContent.Controls.Add(pbxClear, 1, 0)
        tlpContent.Controls.Add(panelContent, 0, 0)
        tlpContent.Location = New Point(3, 2)
        tlpContent.Margin = New Padding(3, 0, 3, 0)
        tlpContent.Name = "tlpContent"
        tlpContent.RowCount = 1
        tlpContent.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tlpContent.RowStyles.Add(New RowStyle(SizeType.Absolute, 19F))
        tlpContent.Size = New Size(214, 19)
        tlpContent.TabIndex = 2
        ' 
        ' pbxClear
        ' 
        pbxClear.Cursor = Cursors.Hand
        pbxClear.Image = My.Resources.Resources.Cross
        pbxClear.Location = New Point(198, 3)
        pbxClear.Name = "pbxClear"
        pbxClear.Size = New Size(13, 13)
        pbxClear.TabIndex = 0
        pbxClear.TabStop = False
        pbxClear.Visible = False
        ' 
        ' panelContent
        ' 
        panelContent.Controls.Add(lblWatermark)
        panelContent.Controls.Add(txtContent)
        panelContent.Dock = DockStyle.Fill
        panelContent.Location = New Point(3, 3)
        panelContent.Name = "panelContent"
        panelContent.Size = New Size(189, 13)
        panelContent.TabIndex = 1
        ' 
        ' lblWatermark
        ' 
        lblWatermark.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        lblWatermark.AutoEllipsis = True
        lblWatermark.BackColor = Color.Transparent
        lblWatermark.Cursor = Cursors.IBeam
        lblWatermark.ForeColor = SystemColors.GrayText
        lblWatermark.Location = New Point(5, 0)
        lblWatermark.Margin = New Padding(0)
        lblWatermark.Name = "lblWatermark"
        lblWatermark.Size = New Size(184, 13)
        lblWatermark.TabIndex = 2
        ' 
        ' txtContent
        ' 
        txtContent.BorderStyle = BorderStyle.None
        txtContent.Dock = DockStyle.Fill
        txtContent.Location = New Point(0, 0)
        txtContent.Margin = New Padding(0, 1, 3, 1)
        txtContent.Name = "txtContent"
        txtContent.Size = New Size(189, 15)
        txtContent.TabIndex = 1
        ' 
        ' txtBorder
        ' 
        txtBorder.Dock = DockStyle.Fill
        txtBorder.Location = New Point(0, 0)
        txtBorder.Margin = New Padding(0)
        txtBorder.Name = "txtBorder"
        txtBorder.Size = New Size(220, 22)
        txtBorder.TabIndex = 3
        txtBorder.TabStop = False
        ' 
        ' WatermarkTextBox
        ' 
        AccessibleRole = AccessibleRole.Text
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = SystemColors.Window
        Controls.Add(tlpContent)
        Controls.Add(txtBorder)
        Font = New Font("Segoe UI", 8.25F)
        Name = "WatermarkTextBox"
        Size = New Size(220, 26)
        tlpContent.ResumeLayout(False)
        CType(pbxClear, ComponentModel.ISupportInitialize).EndInit()
        panelContent.ResumeLayout(False)
        panelContent.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents pbxClear As PictureBox
    Friend WithEvents txtBorder As TextBox
    Friend WithEvents panelContent As Panel
    Friend WithEvents lblWatermark As Label
    Friend WithEvents txtContent As EnhancedTextBox
End Class
