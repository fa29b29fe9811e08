<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAzureActiveDirectorySource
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
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblTenantId = New System.Windows.Forms.Label()
        Me.txtTenantId = New System.Windows.Forms.TextBox()
        Me.lblApplicationId = New System.Windows.Forms.Label()
        Me.txtApplicationId = New System.Windows.Forms.TextBox()
        Me.lblActiveCertificateCaption = New System.Windows.Forms.Label()
        Me.lblActiveCertificate = New System.Windows.Forms.Label()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.txtNotice = New System.Windows.Forms.TextBox()
        Me.btnConnectionTest = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = My.Resources.Common_Name
        Me.txtName.Location = New System.Drawing.Point(170, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(318, 23)
        Me.txtName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblTenantId.AutoSize = True
        Me.lblTenantId.Location = New System.Drawing.Point(12, 45)
        Me.lblTenantId.Name = "lblTenantId"
        Me.lblTenantId.Text = "Tenant ID:"
        Me.txtTenantId.Location = New System.Drawing.Point(170, 42)
        Me.txtTenantId.Name = "txtTenantId"
        Me.txtTenantId.Size = New System.Drawing.Size(318, 23)
        Me.txtTenantId.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblApplicationId.AutoSize = True
        Me.lblApplicationId.Location = New System.Drawing.Point(12, 75)
        Me.lblApplicationId.Name = "lblApplicationId"
        Me.lblApplicationId.Text = "Application ID:"
        Me.txtApplicationId.Location = New System.Drawing.Point(170, 72)
        Me.txtApplicationId.Name = "txtApplicationId"
        Me.txtApplicationId.Size = New System.Drawing.Size(318, 23)
        Me.txtApplicationId.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblActiveCertificateCaption.AutoSize = True
        Me.lblActiveCertificateCaption.Location = New System.Drawing.Point(12, 105)
        Me.lblActiveCertificateCaption.Name = "lblActiveCertificateCaption"
        Me.lblActiveCertificateCaption.Text = "Active certificate:"
        Me.lblActiveCertificate.Location = New System.Drawing.Point(170, 102)
        Me.lblActiveCertificate.Name = "lblActiveCertificate"
        Me.lblActiveCertificate.Size = New System.Drawing.Size(318, 23)
        Me.lblActiveCertificate.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblActiveCertificate.AutoEllipsis = True
        Me.lblNotice.AutoSize = True
        Me.lblNotice.Location = New System.Drawing.Point(12, 135)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Text = "Notice:"
        Me.txtNotice.Location = New System.Drawing.Point(170, 132)
        Me.txtNotice.Name = "txtNotice"
        Me.txtNotice.Size = New System.Drawing.Size(318, 70)
        Me.txtNotice.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtNotice.Multiline = True
        Me.txtNotice.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.btnConnectionTest.Location = New System.Drawing.Point(170, 209)
        Me.btnConnectionTest.Name = "btnConnectionTest"
        Me.btnConnectionTest.Text = "Test connection"
        Me.btnConnectionTest.Size = New System.Drawing.Size(150, 23)
        Me.btnConnectionTest.UseVisualStyleBackColor = True
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(332, 244)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(413, 244)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 279)
        Me.MinimumSize = New System.Drawing.Size(250, 179)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmAzureActiveDirectorySource"
        Me.Text = "Azure Active Directory"
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblTenantId)
        Me.Controls.Add(Me.txtTenantId)
        Me.Controls.Add(Me.lblApplicationId)
        Me.Controls.Add(Me.txtApplicationId)
        Me.Controls.Add(Me.lblActiveCertificateCaption)
        Me.Controls.Add(Me.lblActiveCertificate)
        Me.Controls.Add(Me.lblNotice)
        Me.Controls.Add(Me.txtNotice)
        Me.Controls.Add(Me.btnConnectionTest)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblTenantId As System.Windows.Forms.Label
    Friend WithEvents txtTenantId As System.Windows.Forms.TextBox
    Friend WithEvents lblApplicationId As System.Windows.Forms.Label
    Friend WithEvents txtApplicationId As System.Windows.Forms.TextBox
    Friend WithEvents lblActiveCertificateCaption As System.Windows.Forms.Label
    Friend WithEvents lblActiveCertificate As System.Windows.Forms.Label
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents txtNotice As System.Windows.Forms.TextBox
    Friend WithEvents btnConnectionTest As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
