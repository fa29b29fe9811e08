<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCodeRegistrationDetails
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
        Me.lblCodeCaption = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblLabelCaption = New System.Windows.Forms.Label()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.lblValidToCaption = New System.Windows.Forms.Label()
        Me.lblValidTo = New System.Windows.Forms.Label()
        Me.lblNoticeCaption = New System.Windows.Forms.Label()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblCodeCaption.AutoSize = True
        Me.lblCodeCaption.Location = New System.Drawing.Point(12, 15)
        Me.lblCodeCaption.Name = "lblCodeCaption"
        Me.lblCodeCaption.Text = My.Resources.Common_Caption_Code
        Me.lblCode.Location = New System.Drawing.Point(150, 12)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(318, 23)
        Me.lblCode.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblCode.AutoEllipsis = True
        Me.lblLabelCaption.AutoSize = True
        Me.lblLabelCaption.Location = New System.Drawing.Point(12, 45)
        Me.lblLabelCaption.Name = "lblLabelCaption"
        Me.lblLabelCaption.Text = "Label:"
        Me.lblLabel.Location = New System.Drawing.Point(150, 42)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Size = New System.Drawing.Size(318, 23)
        Me.lblLabel.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblLabel.AutoEllipsis = True
        Me.lblValidToCaption.AutoSize = True
        Me.lblValidToCaption.Location = New System.Drawing.Point(12, 75)
        Me.lblValidToCaption.Name = "lblValidToCaption"
        Me.lblValidToCaption.Text = "Valid to:"
        Me.lblValidTo.Location = New System.Drawing.Point(150, 72)
        Me.lblValidTo.Name = "lblValidTo"
        Me.lblValidTo.Size = New System.Drawing.Size(318, 23)
        Me.lblValidTo.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblValidTo.AutoEllipsis = True
        Me.lblNoticeCaption.AutoSize = True
        Me.lblNoticeCaption.Location = New System.Drawing.Point(12, 105)
        Me.lblNoticeCaption.Name = "lblNoticeCaption"
        Me.lblNoticeCaption.Text = "Notice:"
        Me.lblNotice.Location = New System.Drawing.Point(150, 102)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(318, 23)
        Me.lblNotice.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblNotice.AutoEllipsis = True
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(393, 140)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 175)
        Me.MinimumSize = New System.Drawing.Size(240, 127)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmCodeRegistrationDetails"
        Me.Text = "Code registration"
        Me.Controls.Add(Me.lblCodeCaption)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.lblLabelCaption)
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.lblValidToCaption)
        Me.Controls.Add(Me.lblValidTo)
        Me.Controls.Add(Me.lblNoticeCaption)
        Me.Controls.Add(Me.lblNotice)
        Me.Controls.Add(Me.btnClose)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblCodeCaption As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblLabelCaption As System.Windows.Forms.Label
    Friend WithEvents lblLabel As System.Windows.Forms.Label
    Friend WithEvents lblValidToCaption As System.Windows.Forms.Label
    Friend WithEvents lblValidTo As System.Windows.Forms.Label
    Friend WithEvents lblNoticeCaption As System.Windows.Forms.Label
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
