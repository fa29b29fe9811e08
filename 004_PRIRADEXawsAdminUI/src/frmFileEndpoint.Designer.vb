<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmFileEndpoint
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
        Me.lblTargetPath = New System.Windows.Forms.Label()
        Me.txtTargetPath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblPublishMethod = New System.Windows.Forms.Label()
        Me.cbxPublishMethod = New System.Windows.Forms.ComboBox()
        Me.lblPublishTimeout = New System.Windows.Forms.Label()
        Me.numPublishTimeout = New System.Windows.Forms.NumericUpDown()
        Me.lblOutputFormat = New System.Windows.Forms.Label()
        Me.cbxOutputFormat = New System.Windows.Forms.ComboBox()
        Me.lblEncryption = New System.Windows.Forms.Label()
        Me.cbxEncryption = New System.Windows.Forms.ComboBox()
        Me.cbxWithWebClient = New System.Windows.Forms.CheckBox()
        Me.cbxPublishRemarkTags = New System.Windows.Forms.CheckBox()
        Me.lblExpiredRemarkPublicationOffset = New System.Windows.Forms.Label()
        Me.numExpiredRemarkPublicationOffset = New System.Windows.Forms.NumericUpDown()
        Me.lblPrePublishScript = New System.Windows.Forms.Label()
        Me.txtPrePublishScript = New System.Windows.Forms.TextBox()
        Me.lblPostPublishScript = New System.Windows.Forms.Label()
        Me.txtPostPublishScript = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.numPublishTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.lblTargetPath.AutoSize = True
        Me.lblTargetPath.Location = New System.Drawing.Point(12, 15)
        Me.lblTargetPath.Name = "lblTargetPath"
        Me.lblTargetPath.Text = "Target path:"
        Me.txtTargetPath.Location = New System.Drawing.Point(180, 12)
        Me.txtTargetPath.Name = "txtTargetPath"
        Me.txtTargetPath.Size = New System.Drawing.Size(328, 23)
        Me.txtTargetPath.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(180, 42)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.Size = New System.Drawing.Size(150, 23)
        Me.btnBrowse.UseVisualStyleBackColor = True
        Me.lblPublishMethod.AutoSize = True
        Me.lblPublishMethod.Location = New System.Drawing.Point(12, 72)
        Me.lblPublishMethod.Name = "lblPublishMethod"
        Me.lblPublishMethod.Text = "Publish method:"
        Me.cbxPublishMethod.Location = New System.Drawing.Point(180, 69)
        Me.cbxPublishMethod.Name = "cbxPublishMethod"
        Me.cbxPublishMethod.Size = New System.Drawing.Size(328, 23)
        Me.cbxPublishMethod.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxPublishMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblPublishTimeout.AutoSize = True
        Me.lblPublishTimeout.Location = New System.Drawing.Point(12, 102)
        Me.lblPublishTimeout.Name = "lblPublishTimeout"
        Me.lblPublishTimeout.Text = "Publish timeout (s):"
        Me.numPublishTimeout.Location = New System.Drawing.Point(180, 99)
        Me.numPublishTimeout.Name = "numPublishTimeout"
        Me.numPublishTimeout.Size = New System.Drawing.Size(328, 23)
        Me.numPublishTimeout.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.numPublishTimeout.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.lblOutputFormat.AutoSize = True
        Me.lblOutputFormat.Location = New System.Drawing.Point(12, 132)
        Me.lblOutputFormat.Name = "lblOutputFormat"
        Me.lblOutputFormat.Text = "Output format:"
        Me.cbxOutputFormat.Location = New System.Drawing.Point(180, 129)
        Me.cbxOutputFormat.Name = "cbxOutputFormat"
        Me.cbxOutputFormat.Size = New System.Drawing.Size(328, 23)
        Me.cbxOutputFormat.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxOutputFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblEncryption.AutoSize = True
        Me.lblEncryption.Location = New System.Drawing.Point(12, 162)
        Me.lblEncryption.Name = "lblEncryption"
        Me.lblEncryption.Text = "Encryption:"
        Me.cbxEncryption.Location = New System.Drawing.Point(180, 159)
        Me.cbxEncryption.Name = "cbxEncryption"
        Me.cbxEncryption.Size = New System.Drawing.Size(328, 23)
        Me.cbxEncryption.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxEncryption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxWithWebClient.Location = New System.Drawing.Point(180, 189)
        Me.cbxWithWebClient.Name = "cbxWithWebClient"
        Me.cbxWithWebClient.Text = "With web client"
        Me.cbxWithWebClient.AutoSize = True
        Me.cbxWithWebClient.UseVisualStyleBackColor = True
        Me.cbxPublishRemarkTags.Location = New System.Drawing.Point(180, 216)
        Me.cbxPublishRemarkTags.Name = "cbxPublishRemarkTags"
        Me.cbxPublishRemarkTags.Text = "Publish remark tags"
        Me.cbxPublishRemarkTags.AutoSize = True
        Me.cbxPublishRemarkTags.UseVisualStyleBackColor = True
        Me.lblExpiredRemarkPublicationOffset.AutoSize = True
        Me.lblExpiredRemarkPublicationOffset.Location = New System.Drawing.Point(12, 246)
        Me.lblExpiredRemarkPublicationOffset.Name = "lblExpiredRemarkPublicationOffset"
        Me.lblExpiredRemarkPublicationOffset.Text = "Expired remarks offset:"
        Me.numExpiredRemarkPublicationOffset.Location = New System.Drawing.Point(180, 243)
        Me.numExpiredRemarkPublicationOffset.Name = "numExpiredRemarkPublicationOffset"
        Me.numExpiredRemarkPublicationOffset.Size = New System.Drawing.Size(328, 23)
        Me.numExpiredRemarkPublicationOffset.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.numExpiredRemarkPublicationOffset.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.lblPrePublishScript.AutoSize = True
        Me.lblPrePublishScript.Location = New System.Drawing.Point(12, 276)
        Me.lblPrePublishScript.Name = "lblPrePublishScript"
        Me.lblPrePublishScript.Text = "Pre-publish script:"
        Me.txtPrePublishScript.Location = New System.Drawing.Point(180, 273)
        Me.txtPrePublishScript.Name = "txtPrePublishScript"
        Me.txtPrePublishScript.Size = New System.Drawing.Size(328, 23)
        Me.txtPrePublishScript.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblPostPublishScript.AutoSize = True
        Me.lblPostPublishScript.Location = New System.Drawing.Point(12, 306)
        Me.lblPostPublishScript.Name = "lblPostPublishScript"
        Me.lblPostPublishScript.Text = "Post-publish script:"
        Me.txtPostPublishScript.Location = New System.Drawing.Point(180, 303)
        Me.txtPostPublishScript.Name = "txtPostPublishScript"
        Me.txtPostPublishScript.Size = New System.Drawing.Size(328, 23)
        Me.txtPostPublishScript.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(352, 341)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(433, 341)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 376)
        Me.MinimumSize = New System.Drawing.Size(260, 228)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmFileEndpoint"
        Me.Text = "File endpoint"
        Me.Controls.Add(Me.lblTargetPath)
        Me.Controls.Add(Me.txtTargetPath)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.lblPublishMethod)
        Me.Controls.Add(Me.cbxPublishMethod)
        Me.Controls.Add(Me.lblPublishTimeout)
        Me.Controls.Add(Me.numPublishTimeout)
        Me.Controls.Add(Me.lblOutputFormat)
        Me.Controls.Add(Me.cbxOutputFormat)
        Me.Controls.Add(Me.lblEncryption)
        Me.Controls.Add(Me.cbxEncryption)
        Me.Controls.Add(Me.cbxWithWebClient)
        Me.Controls.Add(Me.cbxPublishRemarkTags)
        Me.Controls.Add(Me.lblExpiredRemarkPublicationOffset)
        Me.Controls.Add(Me.numExpiredRemarkPublicationOffset)
        Me.Controls.Add(Me.lblPrePublishScript)
        Me.Controls.Add(Me.txtPrePublishScript)
        Me.Controls.Add(Me.lblPostPublishScript)
        Me.Controls.Add(Me.txtPostPublishScript)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        CType(Me.numPublishTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblTargetPath As System.Windows.Forms.Label
    Friend WithEvents txtTargetPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblPublishMethod As System.Windows.Forms.Label
    Friend WithEvents cbxPublishMethod As System.Windows.Forms.ComboBox
    Friend WithEvents lblPublishTimeout As System.Windows.Forms.Label
    Friend WithEvents numPublishTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblOutputFormat As System.Windows.Forms.Label
    Friend WithEvents cbxOutputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblEncryption As System.Windows.Forms.Label
    Friend WithEvents cbxEncryption As System.Windows.Forms.ComboBox
    Friend WithEvents cbxWithWebClient As System.Windows.Forms.CheckBox
    Friend WithEvents cbxPublishRemarkTags As System.Windows.Forms.CheckBox
    Friend WithEvents lblExpiredRemarkPublicationOffset As System.Windows.Forms.Label
    Friend WithEvents numExpiredRemarkPublicationOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPrePublishScript As System.Windows.Forms.Label
    Friend WithEvents txtPrePublishScript As System.Windows.Forms.TextBox
    Friend WithEvents lblPostPublishScript As System.Windows.Forms.Label
    Friend WithEvents txtPostPublishScript As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
