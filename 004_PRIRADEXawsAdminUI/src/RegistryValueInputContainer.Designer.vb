<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistryValueInputContainer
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
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.inputRegistryValueString = New PRIRADEX.aws.Admin.UI.RegistryValueInputString()
        Me.inputRegistryValueUInteger = New PRIRADEX.aws.Admin.UI.RegistryValueInputUInteger()
        Me.inputRegistryValueULong = New PRIRADEX.aws.Admin.UI.RegistryValueInputULong()
        Me.tlpContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        Me.tlpContent.AutoSize = True
        Me.tlpContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpContent.ColumnCount = 1
        Me.tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpContent.Controls.Add(Me.inputRegistryValueString, 0, 0)
        Me.tlpContent.Controls.Add(Me.inputRegistryValueUInteger, 0, 1)
        Me.tlpContent.Controls.Add(Me.inputRegistryValueULong, 0, 2)
        Me.tlpContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpContent.Location = New System.Drawing.Point(0, 0)
        Me.tlpContent.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpContent.Name = "tlpContent"
        Me.tlpContent.RowCount = 3
        Me.tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpContent.Size = New System.Drawing.Size(157, 66)
        Me.tlpContent.TabIndex = 0
        '
        'inputRegistryValueString
        '
        Me.inputRegistryValueString.AutoSize = True
        Me.inputRegistryValueString.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.inputRegistryValueString.BackColor = System.Drawing.SystemColors.Window
        Me.inputRegistryValueString.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inputRegistryValueString.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputRegistryValueString.IsBinary = False
        Me.inputRegistryValueString.IsMultiline = False
        Me.inputRegistryValueString.Location = New System.Drawing.Point(0, 0)
        Me.inputRegistryValueString.Margin = New System.Windows.Forms.Padding(0)
        Me.inputRegistryValueString.MinimumSize = New System.Drawing.Size(0, 22)
        Me.inputRegistryValueString.Name = "inputRegistryValueString"
        Me.inputRegistryValueString.Size = New System.Drawing.Size(157, 22)
        Me.inputRegistryValueString.TabIndex = 0
        Me.inputRegistryValueString.Value = ""
        Me.inputRegistryValueString.Visible = False
        '
        'inputRegistryValueUInteger
        '
        Me.inputRegistryValueUInteger.AutoSize = True
        Me.inputRegistryValueUInteger.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputRegistryValueUInteger.Location = New System.Drawing.Point(0, 22)
        Me.inputRegistryValueUInteger.Margin = New System.Windows.Forms.Padding(0)
        Me.inputRegistryValueUInteger.MinimumSize = New System.Drawing.Size(157, 22)
        Me.inputRegistryValueUInteger.Name = "inputRegistryValueUInteger"
        Me.inputRegistryValueUInteger.Size = New System.Drawing.Size(157, 22)
        Me.inputRegistryValueUInteger.TabIndex = 1
        Me.inputRegistryValueUInteger.Value = CType(0UI, UInteger)
        Me.inputRegistryValueUInteger.Visible = False
        '
        'inputRegistryValueULong
        '
        Me.inputRegistryValueULong.AutoSize = True
        Me.inputRegistryValueULong.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputRegistryValueULong.Location = New System.Drawing.Point(0, 44)
        Me.inputRegistryValueULong.Margin = New System.Windows.Forms.Padding(0)
        Me.inputRegistryValueULong.MinimumSize = New System.Drawing.Size(157, 22)
        Me.inputRegistryValueULong.Name = "inputRegistryValueULong"
        Me.inputRegistryValueULong.Size = New System.Drawing.Size(157, 22)
        Me.inputRegistryValueULong.TabIndex = 2
        Me.inputRegistryValueULong.Value = CType(0UL, ULong)
        Me.inputRegistryValueULong.Visible = False
        '
        'RegistryValueInputContainer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.tlpContent)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MinimumSize = New System.Drawing.Size(10, 0)
        Me.Name = "RegistryValueInputContainer"
        Me.Size = New System.Drawing.Size(157, 66)
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents inputRegistryValueString As RegistryValueInputString
    Friend WithEvents inputRegistryValueUInteger As RegistryValueInputUInteger
    Friend WithEvents inputRegistryValueULong As RegistryValueInputULong
End Class
