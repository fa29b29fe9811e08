<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAzureBlobStorageEndpoint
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
        Me.lblContainerUrl = New System.Windows.Forms.Label()
        Me.txtContainerUrl = New System.Windows.Forms.TextBox()
        Me.lblRemarksFileName = New System.Windows.Forms.Label()
        Me.txtRemarksFileName = New System.Windows.Forms.TextBox()
        Me.lblAdminSasToken = New System.Windows.Forms.Label()
        Me.txtAdminSasToken = New System.Windows.Forms.TextBox()
        Me.lblClientSasToken = New System.Windows.Forms.Label()
        Me.txtClientSasToken = New System.Windows.Forms.TextBox()
        Me.btnTestConnection = New System.Windows.Forms.Button()
        Me.lblOutputFormat = New System.Windows.Forms.Label()
        Me.cbxOutputFormat = New System.Windows.Forms.ComboBox()
        Me.lblEncryption = New System.Windows.Forms.Label()
        Me.cbxEncryption = New System.Windows.Forms.ComboBox()
        Me.cbxWithWebClient = New System.Windows.Forms.CheckBox()
        Me.lblExpiredRemarkPublicationOffset = New System.Windows.Forms.Label()
        Me.numExpiredRemarkPublicationOffset = New System.Windows.Forms.NumericUpDown()
        Me.lblPrePublishScript = New System.Windows.Forms.Label()
        Me.txtPrePublishScript = New System.Windows.Forms.TextBox()
        Me.lblPostPublishScript = New System.Windows.Forms.Label()
        Me.txtPostPublishScript = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.lblContainerUrl.AutoSize = True
        Me.lblContainerUrl.Location = New System.Drawing.Point(12, 15)
        Me.lblContainerUrl.Name = "lblContainerUrl"
        Me.lblContainerUrl.Text = "Container URL:"
        Me.txtContainerUrl.Location = New System.Drawing.Point(180, 12)
        Me.txtContainerUrl.Name = "txtContainerUrl"
        Me.txtContainerUrl.Size = New System.Drawing.Size(328, 23)
        Me.txtContainerUrl.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblRemarksFileName.AutoSize = True
        Me.lblRemarksFileName.Location = New System.Drawing.Point(12, 45)
        Me.lblRemarksFileName.Name = "lblRemarksFileName"
        Me.lblRemarksFileName.Text = "File name:"
        Me.txtRemarksFileName.Location = New System.Drawing.Point(180, 42)
        Me.txtRemarksFileName.Name = "txtRemarksFileName"
        Me.txtRemarksFileName.Size = New System.Drawing.Size(328, 23)
        Me.txtRemarksFileName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblAdminSasToken.AutoSize = True
        Me.lblAdminSasToken.Location = New System.Drawing.Point(12, 75)
        Me.lblAdminSasToken.Name = "lblAdminSasToken"
        Me.lblAdminSasToken.Text = "Admin SAS token:"
        Me.txtAdminSasToken.Location = New System.Drawing.Point(180, 72)
        Me.txtAdminSasToken.Name = "txtAdminSasToken"
        Me.txtAdminSasToken.Size = New System.Drawing.Size(328, 23)
        Me.txtAdminSasToken.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtAdminSasToken.UseSystemPasswordChar = True
        Me.lblClientSasToken.AutoSize = True
        Me.lblClientSasToken.Location = New System.Drawing.Point(12, 105)
        Me.lblClientSasToken.Name = "lblClientSasToken"
        Me.lblClientSasToken.Text = "Client SAS token:"
        Me.txtClientSasToken.Location = New System.Drawing.Point(180, 102)
        Me.txtClientSasToken.Name = "txtClientSasToken"
        Me.txtClientSasToken.Size = New System.Drawing.Size(328, 23)
        Me.txtClientSasToken.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtClientSasToken.UseSystemPasswordChar = True
        Me.btnTestConnection.Location = New System.Drawing.Point(180, 132)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Text = "Test connection"
        Me.btnTestConnection.Size = New System.Drawing.Size(150, 23)
        Me.btnTestConnection.UseVisualStyleBackColor = True
        Me.lblOutputFormat.AutoSize = True
        Me.lblOutputFormat.Location = New System.Drawing.Point(12, 162)
        Me.lblOutputFormat.Name = "lblOutputFormat"
        Me.lblOutputFormat.Text = "Output format:"
        Me.cbxOutputFormat.Location = New System.Drawing.Point(180, 159)
        Me.cbxOutputFormat.Name = "cbxOutputFormat"
        Me.cbxOutputFormat.Size = New System.Drawing.Size(328, 23)
        Me.cbxOutputFormat.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxOutputFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblEncryption.AutoSize = True
        Me.lblEncryption.Location = New System.Drawing.Point(12, 192)
        Me.lblEncryption.Name = "lblEncryption"
        Me.lblEncryption.Text = "Encryption:"
        Me.cbxEncryption.Location = New System.Drawing.Point(180, 189)
        Me.cbxEncryption.Name = "cbxEncryption"
        Me.cbxEncryption.Size = New System.Drawing.Size(328, 23)
        Me.cbxEncryption.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxEncryption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxWithWebClient.Location = New System.Drawing.Point(180, 219)
        Me.cbxWithWebClient.Name = "cbxWithWebClient"
        Me.cbxWithWebClient.Text = "With web client"
        Me.cbxWithWebClient.AutoSize = True
        Me.cbxWithWebClient.UseVisualStyleBackColor = True
        Me.lblExpiredRemarkPublicationOffset.AutoSize = True
        Me.lblExpiredRemarkPublicationOffset.Location = New System.Drawing.Point(12, 249)
        Me.lblExpiredRemarkPublicationOffset.Name = "lblExpiredRemarkPublicationOffset"
        Me.lblExpiredRemarkPublicationOffset.Text = "Expired remarks offset:"
        Me.numExpiredRemarkPublicationOffset.Location = New System.Drawing.Point(180, 246)
        Me.numExpiredRemarkPublicationOffset.Name = "numExpiredRemarkPublicationOffset"
        Me.numExpiredRemarkPublicationOffset.Size = New System.Drawing.Size(328, 23)
        Me.numExpiredRemarkPublicationOffset.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.numExpiredRemarkPublicationOffset.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.lblPrePublishScript.AutoSize = True
        Me.lblPrePublishScript.Location = New System.Drawing.Point(12, 279)
        Me.lblPrePublishScript.Name = "lblPrePublishScript"
        Me.lblPrePublishScript.Text = "Pre-publish script:"
        Me.txtPrePublishScript.Location = New System.Drawing.Point(180, 276)
        Me.txtPrePublishScript.Name = "txtPrePublishScript"
        Me.txtPrePublishScript.Size = New System.Drawing.Size(328, 23)
        Me.txtPrePublishScript.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblPostPublishScript.AutoSize = True
        Me.lblPostPublishScript.Location = New System.Drawing.Point(12, 309)
        Me.lblPostPublishScript.Name = "lblPostPublishScript"
        Me.lblPostPublishScript.Text = "Post-publish script:"
        Me.txtPostPublishScript.Location = New System.Drawing.Point(180, 306)
        Me.txtPostPublishScript.Name = "txtPostPublishScript"
        Me.txtPostPublishScript.Size = New System.Drawing.Size(328, 23)
        Me.txtPostPublishScript.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(352, 344)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(433, 344)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 379)
        Me.MinimumSize = New System.Drawing.Size(260, 229)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmAzureBlobStorageEndpoint"
        Me.Text = "Azure Blob Storage endpoint"
        Me.Controls.Add(Me.lblContainerUrl)
        Me.Controls.Add(Me.txtContainerUrl)
        Me.Controls.Add(Me.lblRemarksFileName)
        Me.Controls.Add(Me.txtRemarksFileName)
        Me.Controls.Add(Me.lblAdminSasToken)
        Me.Controls.Add(Me.txtAdminSasToken)
        Me.Controls.Add(Me.lblClientSasToken)
        Me.Controls.Add(Me.txtClientSasToken)
        Me.Controls.Add(Me.btnTestConnection)
        Me.Controls.Add(Me.lblOutputFormat)
        Me.Controls.Add(Me.cbxOutputFormat)
        Me.Controls.Add(Me.lblEncryption)
        Me.Controls.Add(Me.cbxEncryption)
        Me.Controls.Add(Me.cbxWithWebClient)
        Me.Controls.Add(Me.lblExpiredRemarkPublicationOffset)
        Me.Controls.Add(Me.numExpiredRemarkPublicationOffset)
        Me.Controls.Add(Me.lblPrePublishScript)
        Me.Controls.Add(Me.txtPrePublishScript)
        Me.Controls.Add(Me.lblPostPublishScript)
        Me.Controls.Add(Me.txtPostPublishScript)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblContainerUrl As System.Windows.Forms.Label
    Friend WithEvents txtContainerUrl As System.Windows.Forms.TextBox
    Friend WithEvents lblRemarksFileName As System.Windows.Forms.Label
    Friend WithEvents txtRemarksFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblAdminSasToken As System.Windows.Forms.Label
    Friend WithEvents txtAdminSasToken As System.Windows.Forms.TextBox
    Friend WithEvents lblClientSasToken As System.Windows.Forms.Label
    Friend WithEvents txtClientSasToken As System.Windows.Forms.TextBox
    Friend WithEvents btnTestConnection As System.Windows.Forms.Button
    Friend WithEvents lblOutputFormat As System.Windows.Forms.Label
    Friend WithEvents cbxOutputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblEncryption As System.Windows.Forms.Label
    Friend WithEvents cbxEncryption As System.Windows.Forms.ComboBox
    Friend WithEvents cbxWithWebClient As System.Windows.Forms.CheckBox
    Friend WithEvents lblExpiredRemarkPublicationOffset As System.Windows.Forms.Label
    Friend WithEvents numExpiredRemarkPublicationOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPrePublishScript As System.Windows.Forms.Label
    Friend WithEvents txtPrePublishScript As System.Windows.Forms.TextBox
    Friend WithEvents lblPostPublishScript As System.Windows.Forms.Label
    Friend WithEvents txtPostPublishScript As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
