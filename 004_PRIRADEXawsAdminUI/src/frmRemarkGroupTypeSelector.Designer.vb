<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRemarkGroupTypeSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'Plain layout without a ComponentResourceManager, so the form needs no .resx.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.rdbDefault = New System.Windows.Forms.RadioButton()
        Me.rdbMobile = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.rdbDefault.Location = New System.Drawing.Point(150, 12)
        Me.rdbDefault.Name = "rdbDefault"
        Me.rdbDefault.Text = My.Resources.frmRemarkTemplateTargetTypeMismatch_DesktopClients
        Me.rdbDefault.AutoSize = True
        Me.rdbDefault.UseVisualStyleBackColor = True
        Me.rdbMobile.Location = New System.Drawing.Point(150, 39)
        Me.rdbMobile.Name = "rdbMobile"
        Me.rdbMobile.Text = My.Resources.frmRemarkTemplateTargetTypeMismatch_MobileClients
        Me.rdbMobile.AutoSize = True
        Me.rdbMobile.UseVisualStyleBackColor = True
        Me.btnOK.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(312, 74)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(393, 74)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 109)
        Me.MinimumSize = New System.Drawing.Size(240, 94)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmRemarkGroupTypeSelector"
        Me.Text = "Message group type"
        Me.Controls.Add(Me.rdbDefault)
        Me.Controls.Add(Me.rdbMobile)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents rdbDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMobile As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
