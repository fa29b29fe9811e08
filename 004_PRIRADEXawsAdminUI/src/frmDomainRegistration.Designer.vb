<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDomainRegistration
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
        Me.lblDomainName = New System.Windows.Forms.Label()
        Me.txtDomainName = New System.Windows.Forms.TextBox()
        Me.lblRegion = New System.Windows.Forms.Label()
        Me.txtRegion = New System.Windows.Forms.TextBox()
        Me.lblVerificationUser = New System.Windows.Forms.Label()
        Me.txtVerificationUser = New System.Windows.Forms.TextBox()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.cbxLanguage = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblDomainName.AutoSize = True
        Me.lblDomainName.Location = New System.Drawing.Point(12, 15)
        Me.lblDomainName.Name = "lblDomainName"
        Me.lblDomainName.Text = My.Resources.Common_Caption_Domain
        Me.txtDomainName.Location = New System.Drawing.Point(150, 12)
        Me.txtDomainName.Name = "txtDomainName"
        Me.txtDomainName.Size = New System.Drawing.Size(318, 23)
        Me.txtDomainName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblRegion.AutoSize = True
        Me.lblRegion.Location = New System.Drawing.Point(12, 45)
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.Text = "Region:"
        Me.txtRegion.Location = New System.Drawing.Point(150, 42)
        Me.txtRegion.Name = "txtRegion"
        Me.txtRegion.Size = New System.Drawing.Size(318, 23)
        Me.txtRegion.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblVerificationUser.AutoSize = True
        Me.lblVerificationUser.Location = New System.Drawing.Point(12, 75)
        Me.lblVerificationUser.Name = "lblVerificationUser"
        Me.lblVerificationUser.Text = "Verification user:"
        Me.txtVerificationUser.Location = New System.Drawing.Point(150, 72)
        Me.txtVerificationUser.Name = "txtVerificationUser"
        Me.txtVerificationUser.Size = New System.Drawing.Size(318, 23)
        Me.txtVerificationUser.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblLanguage.AutoSize = True
        Me.lblLanguage.Location = New System.Drawing.Point(12, 105)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Text = "Language:"
        Me.cbxLanguage.Location = New System.Drawing.Point(150, 102)
        Me.cbxLanguage.Name = "cbxLanguage"
        Me.cbxLanguage.Size = New System.Drawing.Size(318, 23)
        Me.cbxLanguage.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(312, 140)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(393, 140)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 175)
        Me.MinimumSize = New System.Drawing.Size(240, 127)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmDomainRegistration"
        Me.Text = My.Resources.frmDomainRegistration_Title_Create
        Me.Controls.Add(Me.lblDomainName)
        Me.Controls.Add(Me.txtDomainName)
        Me.Controls.Add(Me.lblRegion)
        Me.Controls.Add(Me.txtRegion)
        Me.Controls.Add(Me.lblVerificationUser)
        Me.Controls.Add(Me.txtVerificationUser)
        Me.Controls.Add(Me.lblLanguage)
        Me.Controls.Add(Me.cbxLanguage)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblDomainName As System.Windows.Forms.Label
    Friend WithEvents txtDomainName As System.Windows.Forms.TextBox
    Friend WithEvents lblRegion As System.Windows.Forms.Label
    Friend WithEvents txtRegion As System.Windows.Forms.TextBox
    Friend WithEvents lblVerificationUser As System.Windows.Forms.Label
    Friend WithEvents txtVerificationUser As System.Windows.Forms.TextBox
    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents cbxLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
