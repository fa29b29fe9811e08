<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BarChartWithLegend
    Inherits System.Windows.Forms.UserControl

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
        Me.tblContent = New System.Windows.Forms.TableLayoutPanel()
        Me.BarChart1 = New PRIRADEX.aws.Admin.UI.BarChart()
        Me.lblLegend = New System.Windows.Forms.Label()
        Me.tblContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblContent
        '
        Me.tblContent.AutoSize = True
        Me.tblContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblContent.ColumnCount = 1
        Me.tblContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblContent.Controls.Add(Me.BarChart1, 0, 0)
        Me.tblContent.Controls.Add(Me.lblLegend, 0, 1)
        Me.tblContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblContent.Location = New System.Drawing.Point(0, 0)
        Me.tblContent.Margin = New System.Windows.Forms.Padding(0)
        Me.tblContent.Name = "tblContent"
        Me.tblContent.RowCount = 2
        Me.tblContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblContent.Size = New System.Drawing.Size(86, 24)
        Me.tblContent.TabIndex = 0
        '
        'BarChart1
        '
        Me.BarChart1.AutoSize = True
        Me.BarChart1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BarChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BarChart1.Location = New System.Drawing.Point(3, 0)
        Me.BarChart1.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BarChart1.MinimumSize = New System.Drawing.Size(1, 9)
        Me.BarChart1.Name = "BarChart1"
        Me.BarChart1.Size = New System.Drawing.Size(83, 9)
        Me.BarChart1.TabIndex = 0
        Me.BarChart1.TabStop = False
        Me.BarChart1.Values = Nothing
        '
        'lblLegend
        '
        Me.lblLegend.AutoSize = True
        Me.lblLegend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLegend.Location = New System.Drawing.Point(0, 11)
        Me.lblLegend.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.lblLegend.Name = "lblLegend"
        Me.lblLegend.Size = New System.Drawing.Size(86, 13)
        Me.lblLegend.TabIndex = 1
        Me.lblLegend.Text = "PLACEHOLDER"
        '
        'BarChartWithLegend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.tblContent)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "BarChartWithLegend"
        Me.Size = New System.Drawing.Size(86, 24)
        Me.tblContent.ResumeLayout(False)
        Me.tblContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarChart1 As BarChart

    Friend WithEvents lblLegend As Label
    Private WithEvents tblContent As TableLayoutPanel
End Class
