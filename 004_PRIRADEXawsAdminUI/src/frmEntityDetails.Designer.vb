<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEntityDetails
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
        Me.lblDistinguishedNameCaption = New System.Windows.Forms.Label()
        Me.lblDistinguishedName = New System.Windows.Forms.Label()
        Me.lblDescriptionCaption = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblAttributesCaption = New System.Windows.Forms.Label()
        Me.lvwAttributes = New System.Windows.Forms.ListView()
        Me.clmAttributes0 = New System.Windows.Forms.ColumnHeader()
        Me.clmAttributes1 = New System.Windows.Forms.ColumnHeader()
        Me.btnSelect = New System.Windows.Forms.Button()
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
        Me.lblDistinguishedNameCaption.AutoSize = True
        Me.lblDistinguishedNameCaption.Location = New System.Drawing.Point(12, 45)
        Me.lblDistinguishedNameCaption.Name = "lblDistinguishedNameCaption"
        Me.lblDistinguishedNameCaption.Text = "Distinguished name:"
        Me.lblDistinguishedName.Location = New System.Drawing.Point(150, 42)
        Me.lblDistinguishedName.Name = "lblDistinguishedName"
        Me.lblDistinguishedName.Size = New System.Drawing.Size(398, 23)
        Me.lblDistinguishedName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDistinguishedName.AutoEllipsis = True
        Me.lblDescriptionCaption.AutoSize = True
        Me.lblDescriptionCaption.Location = New System.Drawing.Point(12, 75)
        Me.lblDescriptionCaption.Name = "lblDescriptionCaption"
        Me.lblDescriptionCaption.Text = "Description:"
        Me.lblDescription.Location = New System.Drawing.Point(150, 72)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(398, 23)
        Me.lblDescription.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDescription.AutoEllipsis = True
        Me.lblAttributesCaption.AutoSize = True
        Me.lblAttributesCaption.Location = New System.Drawing.Point(12, 102)
        Me.lblAttributesCaption.Name = "lblAttributesCaption"
        Me.lblAttributesCaption.Text = "Attributes:"
        Me.lvwAttributes.Location = New System.Drawing.Point(12, 122)
        Me.lvwAttributes.Name = "lvwAttributes"
        Me.lvwAttributes.Size = New System.Drawing.Size(536, 220)
        Me.lvwAttributes.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwAttributes.View = System.Windows.Forms.View.Details
        Me.lvwAttributes.FullRowSelect = True
        Me.lvwAttributes.HideSelection = False
        Me.clmAttributes0.Text = "Attribute"
        Me.clmAttributes0.Width = 260
        Me.lvwAttributes.Columns.Add(Me.clmAttributes0)
        Me.clmAttributes1.Text = "Value"
        Me.clmAttributes1.Width = 260
        Me.lvwAttributes.Columns.Add(Me.clmAttributes1)
        Me.btnSelect.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSelect.Location = New System.Drawing.Point(392, 358)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.Text = "OK"
        Me.btnSelect.UseVisualStyleBackColor = True
        Me.btnSelect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(473, 358)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 393)
        Me.MinimumSize = New System.Drawing.Size(280, 236)
        Me.CancelButton = Me.btnClose
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmEntityDetails"
        Me.Text = "Details"
        Me.Controls.Add(Me.lblNameCaption)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblDistinguishedNameCaption)
        Me.Controls.Add(Me.lblDistinguishedName)
        Me.Controls.Add(Me.lblDescriptionCaption)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblAttributesCaption)
        Me.Controls.Add(Me.lvwAttributes)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnClose)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblDistinguishedNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblDistinguishedName As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionCaption As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAttributesCaption As System.Windows.Forms.Label
    Friend WithEvents lvwAttributes As System.Windows.Forms.ListView
    Friend WithEvents clmAttributes0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmAttributes1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
