<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemarkTypeSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemarkTypeSelector))
        Me.lblDialogDescription = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSelectTypeNotificationLink = New PRIRADEX.Utils.UI.Forms.CommandLink()
        Me.btnSelectTypeRemarkLink = New PRIRADEX.Utils.UI.Forms.CommandLink()
        Me.Panel1 = New System.Windows.Forms.Panel()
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
        'btnSelectTypeNotificationLink
        '
        Me.btnSelectTypeNotificationLink.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.btnSelectTypeNotificationLink, "btnSelectTypeNotificationLink")
        Me.btnSelectTypeNotificationLink.Name = "btnSelectTypeNotificationLink"
        Me.btnSelectTypeNotificationLink.UseVisualStyleBackColor = False
        '
        'btnSelectTypeRemarkLink
        '
        Me.btnSelectTypeRemarkLink.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.btnSelectTypeRemarkLink, "btnSelectTypeRemarkLink")
        Me.btnSelectTypeRemarkLink.Name = "btnSelectTypeRemarkLink"
        Me.btnSelectTypeRemarkLink.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Name = "Panel1"
        '
        'frmRemarkTypeSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnSelectTypeNotificationLink)
        Me.Controls.Add(Me.btnSelectTypeRemarkLink)
        Me.Controls.Add(Me.lblDialogDescription)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRemarkTypeSelector"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDialogDescription As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSelectTypeRemarkLink As Utils.UI.Forms.CommandLink
    Friend WithEvents btnSelectTypeNotificationLink As Utils.UI.Forms.CommandLink
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
