<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCategory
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
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.txtCaption = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.txtNotice = New System.Windows.Forms.TextBox()
        Me.cbxPreselected = New System.Windows.Forms.CheckBox()
        Me.cbxHidden = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Location = New System.Drawing.Point(12, 15)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Text = My.Resources.Common_Name
        Me.txtCaption.Location = New System.Drawing.Point(150, 12)
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(318, 23)
        Me.txtCaption.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(12, 45)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Text = "Description:"
        Me.txtDescription.Location = New System.Drawing.Point(150, 42)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(318, 70)
        Me.txtDescription.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblNotice.AutoSize = True
        Me.lblNotice.Location = New System.Drawing.Point(12, 122)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Text = "Notice:"
        Me.txtNotice.Location = New System.Drawing.Point(150, 119)
        Me.txtNotice.Name = "txtNotice"
        Me.txtNotice.Size = New System.Drawing.Size(318, 23)
        Me.txtNotice.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxPreselected.Location = New System.Drawing.Point(150, 149)
        Me.cbxPreselected.Name = "cbxPreselected"
        Me.cbxPreselected.Text = "Preselected"
        Me.cbxPreselected.AutoSize = True
        Me.cbxPreselected.UseVisualStyleBackColor = True
        Me.cbxHidden.Location = New System.Drawing.Point(150, 176)
        Me.cbxHidden.Name = "cbxHidden"
        Me.cbxHidden.Text = "Hidden"
        Me.cbxHidden.AutoSize = True
        Me.cbxHidden.UseVisualStyleBackColor = True
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(312, 211)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(393, 211)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 246)
        Me.MinimumSize = New System.Drawing.Size(240, 163)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmCategory"
        Me.Text = My.Resources.frmCategory_Title_CreateCategory
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.txtCaption)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblNotice)
        Me.Controls.Add(Me.txtNotice)
        Me.Controls.Add(Me.cbxPreselected)
        Me.Controls.Add(Me.cbxHidden)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents txtCaption As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents txtNotice As System.Windows.Forms.TextBox
    Friend WithEvents cbxPreselected As System.Windows.Forms.CheckBox
    Friend WithEvents cbxHidden As System.Windows.Forms.CheckBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
