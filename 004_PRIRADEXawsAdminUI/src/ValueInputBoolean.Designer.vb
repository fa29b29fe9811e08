<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueInputBoolean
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
        Me.cmbValue = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmbValue
        '
        Me.cmbValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValue.FormattingEnabled = True
        Me.cmbValue.Location = New System.Drawing.Point(0, 0)
        Me.cmbValue.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbValue.Name = "cmbValue"
        Me.cmbValue.Size = New System.Drawing.Size(196, 21)
        Me.cmbValue.TabIndex = 0
        '
        'ValueInputBoolean
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.Controls.Add(Me.cmbValue)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MinimumSize = New System.Drawing.Size(0, 22)
        Me.Name = "ValueInputBoolean"
        Me.Size = New System.Drawing.Size(196, 22)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbValue As System.Windows.Forms.ComboBox

End Class
