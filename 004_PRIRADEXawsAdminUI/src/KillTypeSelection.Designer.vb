<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KillTypeSelection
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
        Me.lblActionName = New System.Windows.Forms.Label()
        Me.lblActionDescription = New System.Windows.Forms.Label()
        Me.tkbActions = New System.Windows.Forms.TrackBar()
        CType(Me.tkbActions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblActionName
        '
        Me.lblActionName.AutoSize = True
        Me.lblActionName.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActionName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblActionName.Location = New System.Drawing.Point(240, 0)
        Me.lblActionName.Margin = New System.Windows.Forms.Padding(7, 0, 0, 5)
        Me.lblActionName.Name = "lblActionName"
        Me.lblActionName.Size = New System.Drawing.Size(136, 13)
        Me.lblActionName.TabIndex = 4
        Me.lblActionName.Text = "Stufe X:  <Bezeichnung>"
        '
        'lblActionDescription
        '
        Me.lblActionDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblActionDescription.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblActionDescription.Location = New System.Drawing.Point(240, 18)
        Me.lblActionDescription.Margin = New System.Windows.Forms.Padding(7, 0, 0, 0)
        Me.lblActionDescription.Name = "lblActionDescription"
        Me.lblActionDescription.Size = New System.Drawing.Size(321, 29)
        Me.lblActionDescription.TabIndex = 5
        Me.lblActionDescription.Text = "<Beschreibung der Stufe>"
        '
        'tkbActions
        '
        Me.tkbActions.BackColor = System.Drawing.SystemColors.Window
        Me.tkbActions.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tkbActions.LargeChange = 1
        Me.tkbActions.Location = New System.Drawing.Point(0, 2)
        Me.tkbActions.Margin = New System.Windows.Forms.Padding(0)
        Me.tkbActions.Maximum = 3
        Me.tkbActions.Name = "tkbActions"
        Me.tkbActions.Size = New System.Drawing.Size(233, 45)
        Me.tkbActions.TabIndex = 3
        Me.tkbActions.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.tkbActions.Value = 3
        '
        'KillTypeSelection
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.lblActionName)
        Me.Controls.Add(Me.lblActionDescription)
        Me.Controls.Add(Me.tkbActions)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KillTypeSelection"
        Me.Size = New System.Drawing.Size(561, 48)
        CType(Me.tkbActions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblActionName As Label
    Friend WithEvents lblActionDescription As Label
    Friend WithEvents tkbActions As TrackBar

End Class
