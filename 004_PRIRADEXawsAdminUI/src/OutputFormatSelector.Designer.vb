<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputFormatSelector
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides Dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.lnkOutputFormat = New System.Windows.Forms.LinkLabel()
        Me.cmsOutputFormat = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuspendLayout()
        '
        'lnkOutputFormat
        '
        Me.lnkOutputFormat.ActiveLinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkOutputFormat.AutoSize = True
        Me.lnkOutputFormat.BackColor = System.Drawing.SystemColors.Control
        Me.lnkOutputFormat.Image = My.Resources.Resources.OutputFormat
        Me.lnkOutputFormat.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkOutputFormat.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkOutputFormat.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkOutputFormat.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkOutputFormat.Location = New System.Drawing.Point(0, 0)
        Me.lnkOutputFormat.Margin = New System.Windows.Forms.Padding(0)
        Me.lnkOutputFormat.MinimumSize = New System.Drawing.Size(0, 18)
        Me.lnkOutputFormat.Name = "lnkOutputFormat"
        Me.lnkOutputFormat.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.lnkOutputFormat.Size = New System.Drawing.Size(158, 18)
        Me.lnkOutputFormat.TabIndex = 4
        Me.lnkOutputFormat.TabStop = True
        Me.lnkOutputFormat.Text = "Ausgabeformat [Desktop]"
        Me.lnkOutputFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkOutputFormat.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'cmsOutputFormat
        '
        Me.cmsOutputFormat.Name = "cmsOutputFormat"
        Me.cmsOutputFormat.Size = New System.Drawing.Size(61, 4)
        '
        'OutputFormatSelector
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.lnkOutputFormat)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "OutputFormatSelector"
        Me.Size = New System.Drawing.Size(158, 18)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lnkOutputFormat As System.Windows.Forms.LinkLabel
    Friend WithEvents cmsOutputFormat As System.Windows.Forms.ContextMenuStrip

End Class
