<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAddressGroupDetails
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
        Me.lblNameCaption = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblNetworkCaption = New System.Windows.Forms.Label()
        Me.selNetwork = New NetworkSelection()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblNameCaption.AutoSize = True
        Me.lblNameCaption.Location = New System.Drawing.Point(12, 15)
        Me.lblNameCaption.Name = "lblNameCaption"
        Me.lblNameCaption.Text = My.Resources.Common_Name
        Me.lblName.Location = New System.Drawing.Point(150, 12)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(398, 23)
        Me.lblName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblName.AutoEllipsis = True
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(12, 45)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Text = "Description:"
        Me.txtDescription.Location = New System.Drawing.Point(150, 42)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(398, 70)
        Me.txtDescription.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblNetworkCaption.AutoSize = True
        Me.lblNetworkCaption.Location = New System.Drawing.Point(12, 119)
        Me.lblNetworkCaption.Name = "lblNetworkCaption"
        Me.lblNetworkCaption.Text = "Content:"
        Me.selNetwork.Location = New System.Drawing.Point(12, 139)
        Me.selNetwork.Name = "selNetwork"
        Me.selNetwork.Size = New System.Drawing.Size(536, 220)
        Me.selNetwork.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(473, 375)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "OK"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 410)
        Me.MinimumSize = New System.Drawing.Size(280, 245)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmAddressGroupDetails"
        Me.Text = My.Resources.frmIpGroup_Title_EditIpGroup
        Me.Controls.Add(Me.lblNameCaption)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblNetworkCaption)
        Me.Controls.Add(Me.selNetwork)
        Me.Controls.Add(Me.btnClose)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblNetworkCaption As System.Windows.Forms.Label
    Friend WithEvents selNetwork As NetworkSelection
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
