<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WpfRichTextBoxWithActions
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
        Me.ehContent = New System.Windows.Forms.Integration.ElementHost()
        Me.SuspendLayout()
        '
        'ehContent
        '
        Me.ehContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ehContent.Location = New System.Drawing.Point(0, 0)
        Me.ehContent.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ehContent.Name = "ehContent"
        Me.ehContent.Size = New System.Drawing.Size(150, 150)
        Me.ehContent.TabIndex = 0
        Me.ehContent.Child = Nothing
        '
        'WpfRichTextBoxWithActions
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.ehContent)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "WpfRichTextBoxWithActions"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ehContent As System.Windows.Forms.Integration.ElementHost

End Class
