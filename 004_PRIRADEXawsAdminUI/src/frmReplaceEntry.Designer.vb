<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmReplaceEntry
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReplaceEntry))
        Me.lblDialogDescription = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSkipRestriction = New PRIRADEX.Utils.UI.Forms.CommandLink()
        Me.btnReplaceRestriction = New PRIRADEX.Utils.UI.Forms.CommandLink()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDialogDescription
        '
        resources.ApplyResources(Me.lblDialogDescription, "lblDialogDescription")
        Me.lblDialogDescription.Name = "lblDialogDescription"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSkipRestriction
        '
        Me.btnSkipRestriction.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.btnSkipRestriction, "btnSkipRestriction")
        Me.btnSkipRestriction.Name = "btnSkipRestriction"
        Me.btnSkipRestriction.UseVisualStyleBackColor = False
        '
        'btnReplaceRestriction
        '
        Me.btnReplaceRestriction.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.btnReplaceRestriction, "btnReplaceRestriction")
        Me.btnReplaceRestriction.Name = "btnReplaceRestriction"
        Me.btnReplaceRestriction.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.lblDialogDescription)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnReplaceRestriction)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnSkipRestriction)
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Name = "Panel1"
        '
        'frmReplaceEntry
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReplaceRestriction"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDialogDescription As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReplaceRestriction As Utils.UI.Forms.CommandLink
    Friend WithEvents btnSkipRestriction As Utils.UI.Forms.CommandLink
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
