<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueInputDecimal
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
        Me.nudValue = New System.Windows.Forms.NumericUpDown()
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudValue
        '
        Me.nudValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudValue.Location = New System.Drawing.Point(0, 0)
        Me.nudValue.Margin = New System.Windows.Forms.Padding(0)
        Me.nudValue.Name = "nudValue"
        Me.nudValue.Size = New System.Drawing.Size(150, 22)
        Me.nudValue.TabIndex = 0
        '
        'ValueInputDecimal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.Controls.Add(Me.nudValue)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MinimumSize = New System.Drawing.Size(0, 22)
        Me.Name = "ValueInputDecimal"
        Me.Size = New System.Drawing.Size(150, 22)
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents nudValue As NumericUpDown
End Class
