<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDomainRegistrationDetails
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
        Me.lblRegionCaption = New System.Windows.Forms.Label()
        Me.lblRegion = New System.Windows.Forms.Label()
        Me.lblStatusCaption = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblVerificationUserCaption = New System.Windows.Forms.Label()
        Me.lblVerificationUser = New System.Windows.Forms.Label()
        Me.lblCreatedOnCaption = New System.Windows.Forms.Label()
        Me.lblCreatedOn = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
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
        Me.lblRegionCaption.AutoSize = True
        Me.lblRegionCaption.Location = New System.Drawing.Point(12, 45)
        Me.lblRegionCaption.Name = "lblRegionCaption"
        Me.lblRegionCaption.Text = "Region:"
        Me.lblRegion.Location = New System.Drawing.Point(150, 42)
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.Size = New System.Drawing.Size(318, 23)
        Me.lblRegion.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblRegion.AutoEllipsis = True
        Me.lblStatusCaption.AutoSize = True
        Me.lblStatusCaption.Location = New System.Drawing.Point(12, 75)
        Me.lblStatusCaption.Name = "lblStatusCaption"
        Me.lblStatusCaption.Text = "Status:"
        Me.lblStatus.Location = New System.Drawing.Point(150, 72)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(318, 23)
        Me.lblStatus.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoEllipsis = True
        Me.lblVerificationUserCaption.AutoSize = True
        Me.lblVerificationUserCaption.Location = New System.Drawing.Point(12, 105)
        Me.lblVerificationUserCaption.Name = "lblVerificationUserCaption"
        Me.lblVerificationUserCaption.Text = "Verification user:"
        Me.lblVerificationUser.Location = New System.Drawing.Point(150, 102)
        Me.lblVerificationUser.Name = "lblVerificationUser"
        Me.lblVerificationUser.Size = New System.Drawing.Size(318, 23)
        Me.lblVerificationUser.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblVerificationUser.AutoEllipsis = True
        Me.lblCreatedOnCaption.AutoSize = True
        Me.lblCreatedOnCaption.Location = New System.Drawing.Point(12, 135)
        Me.lblCreatedOnCaption.Name = "lblCreatedOnCaption"
        Me.lblCreatedOnCaption.Text = "Created on:"
        Me.lblCreatedOn.Location = New System.Drawing.Point(150, 132)
        Me.lblCreatedOn.Name = "lblCreatedOn"
        Me.lblCreatedOn.Size = New System.Drawing.Size(318, 23)
        Me.lblCreatedOn.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblCreatedOn.AutoEllipsis = True
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(393, 170)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 205)
        Me.MinimumSize = New System.Drawing.Size(240, 142)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmDomainRegistrationDetails"
        Me.Text = "Domain registration"
        Me.Controls.Add(Me.lblDomainNameCaption)
        Me.Controls.Add(Me.lblDomainName)
        Me.Controls.Add(Me.lblRegionCaption)
        Me.Controls.Add(Me.lblRegion)
        Me.Controls.Add(Me.lblStatusCaption)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblVerificationUserCaption)
        Me.Controls.Add(Me.lblVerificationUser)
        Me.Controls.Add(Me.lblCreatedOnCaption)
        Me.Controls.Add(Me.lblCreatedOn)
        Me.Controls.Add(Me.btnClose)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblDomainNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblDomainName As System.Windows.Forms.Label
    Friend WithEvents lblRegionCaption As System.Windows.Forms.Label
    Friend WithEvents lblRegion As System.Windows.Forms.Label
    Friend WithEvents lblStatusCaption As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblVerificationUserCaption As System.Windows.Forms.Label
    Friend WithEvents lblVerificationUser As System.Windows.Forms.Label
    Friend WithEvents lblCreatedOnCaption As System.Windows.Forms.Label
    Friend WithEvents lblCreatedOn As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
