<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueInputDateTime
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
        Me.dtpValue = New System.Windows.Forms.DateTimePicker()
        Me.SuspendLayout()
        '
        'dtpValue
        '
        Me.dtpValue.CustomFormat = "dd.MM.yyyy   HH:mm:ss"
        Me.dtpValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpValue.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpValue.Location = New System.Drawing.Point(0, 0)
        Me.dtpValue.Margin = New System.Windows.Forms.Padding(0)
        Me.dtpValue.Name = "dtpValue"
        Me.dtpValue.Size = New System.Drawing.Size(201, 22)
        Me.dtpValue.TabIndex = 0
        Me.dtpValue.Value = New Date(2014, 8, 26, 15, 54, 0, 0)
        '
        'ValueInputDateTime
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.Controls.Add(Me.dtpValue)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MinimumSize = New System.Drawing.Size(0, 22)
        Me.Name = "ValueInputDateTime"
        Me.Size = New System.Drawing.Size(201, 22)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtpValue As DateTimePicker
End Class
