<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRemarkWarning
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
        Me.lblMinutesBefore = New System.Windows.Forms.Label()
        Me.numMinutesBefore = New System.Windows.Forms.NumericUpDown()
        Me.lblCulture = New System.Windows.Forms.Label()
        Me.cbxCulture = New System.Windows.Forms.ComboBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.numMinutesBefore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.lblMinutesBefore.AutoSize = True
        Me.lblMinutesBefore.Location = New System.Drawing.Point(12, 15)
        Me.lblMinutesBefore.Name = "lblMinutesBefore"
        Me.lblMinutesBefore.Text = "Minutes before start:"
        Me.numMinutesBefore.Location = New System.Drawing.Point(150, 12)
        Me.numMinutesBefore.Name = "numMinutesBefore"
        Me.numMinutesBefore.Size = New System.Drawing.Size(358, 23)
        Me.numMinutesBefore.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.numMinutesBefore.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.lblCulture.AutoSize = True
        Me.lblCulture.Location = New System.Drawing.Point(12, 45)
        Me.lblCulture.Name = "lblCulture"
        Me.lblCulture.Text = "Language:"
        Me.cbxCulture.Location = New System.Drawing.Point(150, 42)
        Me.cbxCulture.Name = "cbxCulture"
        Me.cbxCulture.Size = New System.Drawing.Size(358, 23)
        Me.cbxCulture.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxCulture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(12, 75)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Text = "Message:"
        Me.txtMessage.Location = New System.Drawing.Point(150, 72)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(358, 120)
        Me.txtMessage.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Multiline = True
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.btnPreview.Location = New System.Drawing.Point(150, 199)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Text = My.Resources.Common_Option_Preview
        Me.btnPreview.Size = New System.Drawing.Size(150, 23)
        Me.btnPreview.UseVisualStyleBackColor = True
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(352, 234)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(433, 234)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 269)
        Me.MinimumSize = New System.Drawing.Size(260, 174)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmRemarkWarning"
        Me.Text = My.Resources.frmRemarkWarning_Title_CreateWarning
        Me.Controls.Add(Me.lblMinutesBefore)
        Me.Controls.Add(Me.numMinutesBefore)
        Me.Controls.Add(Me.lblCulture)
        Me.Controls.Add(Me.cbxCulture)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        CType(Me.numMinutesBefore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblMinutesBefore As System.Windows.Forms.Label
    Friend WithEvents numMinutesBefore As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCulture As System.Windows.Forms.Label
    Friend WithEvents cbxCulture As System.Windows.Forms.ComboBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
