<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDomainVerification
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
        Me.lblDomainNameCaption = New System.Windows.Forms.Label()
        Me.lblDomainName = New System.Windows.Forms.Label()
        Me.lblToken = New System.Windows.Forms.Label()
        Me.txtToken = New System.Windows.Forms.TextBox()
        Me.btnResendToken = New System.Windows.Forms.Button()
        Me.btnVerify = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblDomainNameCaption.AutoSize = True
        Me.lblDomainNameCaption.Location = New System.Drawing.Point(12, 15)
        Me.lblDomainNameCaption.Name = "lblDomainNameCaption"
        Me.lblDomainNameCaption.Text = My.Resources.Common_Caption_Domain
        Me.lblDomainName.Location = New System.Drawing.Point(150, 12)
        Me.lblDomainName.Name = "lblDomainName"
        Me.lblDomainName.Size = New System.Drawing.Size(318, 23)
        Me.lblDomainName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDomainName.AutoEllipsis = True
        Me.lblToken.AutoSize = True
        Me.lblToken.Location = New System.Drawing.Point(12, 45)
        Me.lblToken.Name = "lblToken"
        Me.lblToken.Text = "Token:"
        Me.txtToken.Location = New System.Drawing.Point(150, 42)
        Me.txtToken.Name = "txtToken"
        Me.txtToken.Size = New System.Drawing.Size(318, 23)
        Me.txtToken.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnResendToken.Location = New System.Drawing.Point(150, 72)
        Me.btnResendToken.Name = "btnResendToken"
        Me.btnResendToken.Text = "Resend token"
        Me.btnResendToken.Size = New System.Drawing.Size(150, 23)
        Me.btnResendToken.UseVisualStyleBackColor = True
        Me.btnVerify.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnVerify.Location = New System.Drawing.Point(312, 107)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(75, 23)
        Me.btnVerify.Text = "OK"
        Me.btnVerify.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(393, 107)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 142)
        Me.MinimumSize = New System.Drawing.Size(240, 111)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmDomainVerification"
        Me.Text = "Domain verification"
        Me.Controls.Add(Me.lblDomainNameCaption)
        Me.Controls.Add(Me.lblDomainName)
        Me.Controls.Add(Me.lblToken)
        Me.Controls.Add(Me.txtToken)
        Me.Controls.Add(Me.btnResendToken)
        Me.Controls.Add(Me.btnVerify)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblDomainNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblDomainName As System.Windows.Forms.Label
    Friend WithEvents lblToken As System.Windows.Forms.Label
    Friend WithEvents txtToken As System.Windows.Forms.TextBox
    Friend WithEvents btnResendToken As System.Windows.Forms.Button
    Friend WithEvents btnVerify As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
