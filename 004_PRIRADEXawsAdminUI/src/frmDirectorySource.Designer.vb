<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDirectorySource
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
        Me.lblServer = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.numPort = New System.Windows.Forms.NumericUpDown()
        Me.cbxUseSSL = New System.Windows.Forms.CheckBox()
        Me.cbxIgnoreCertificateErrors = New System.Windows.Forms.CheckBox()
        Me.rdbDefaultAuthentication = New System.Windows.Forms.RadioButton()
        Me.rdbCredentials = New System.Windows.Forms.RadioButton()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.cbxSubmitDirectoryServiceInformationToClients = New System.Windows.Forms.CheckBox()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.txtNotice = New System.Windows.Forms.TextBox()
        Me.btnConnectionTest = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(12, 15)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Text = "Server:"
        Me.txtServer.Location = New System.Drawing.Point(170, 12)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(318, 23)
        Me.txtServer.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(12, 45)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Text = "Port (0 = default):"
        Me.numPort.Location = New System.Drawing.Point(170, 42)
        Me.numPort.Name = "numPort"
        Me.numPort.Size = New System.Drawing.Size(318, 23)
        Me.numPort.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.numPort.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.cbxUseSSL.Location = New System.Drawing.Point(170, 72)
        Me.cbxUseSSL.Name = "cbxUseSSL"
        Me.cbxUseSSL.Text = "Use SSL"
        Me.cbxUseSSL.AutoSize = True
        Me.cbxUseSSL.UseVisualStyleBackColor = True
        Me.cbxIgnoreCertificateErrors.Location = New System.Drawing.Point(170, 99)
        Me.cbxIgnoreCertificateErrors.Name = "cbxIgnoreCertificateErrors"
        Me.cbxIgnoreCertificateErrors.Text = "Ignore certificate errors"
        Me.cbxIgnoreCertificateErrors.AutoSize = True
        Me.cbxIgnoreCertificateErrors.UseVisualStyleBackColor = True
        Me.rdbDefaultAuthentication.Location = New System.Drawing.Point(170, 126)
        Me.rdbDefaultAuthentication.Name = "rdbDefaultAuthentication"
        Me.rdbDefaultAuthentication.Text = "Current Windows user"
        Me.rdbDefaultAuthentication.AutoSize = True
        Me.rdbDefaultAuthentication.UseVisualStyleBackColor = True
        Me.rdbCredentials.Location = New System.Drawing.Point(170, 153)
        Me.rdbCredentials.Name = "rdbCredentials"
        Me.rdbCredentials.Text = "User name and password"
        Me.rdbCredentials.AutoSize = True
        Me.rdbCredentials.UseVisualStyleBackColor = True
        Me.lblUsername.AutoSize = True
        Me.lblUsername.Location = New System.Drawing.Point(12, 183)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Text = "User name:"
        Me.txtUsername.Location = New System.Drawing.Point(170, 180)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(318, 23)
        Me.txtUsername.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(12, 213)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Text = "Password:"
        Me.txtPassword.Location = New System.Drawing.Point(170, 210)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(318, 23)
        Me.txtPassword.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtPassword.UseSystemPasswordChar = True
        Me.cbxSubmitDirectoryServiceInformationToClients.Location = New System.Drawing.Point(170, 240)
        Me.cbxSubmitDirectoryServiceInformationToClients.Name = "cbxSubmitDirectoryServiceInformationToClients"
        Me.cbxSubmitDirectoryServiceInformationToClients.Text = "Submit directory information to clients"
        Me.cbxSubmitDirectoryServiceInformationToClients.AutoSize = True
        Me.cbxSubmitDirectoryServiceInformationToClients.UseVisualStyleBackColor = True
        Me.lblNotice.AutoSize = True
        Me.lblNotice.Location = New System.Drawing.Point(12, 270)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Text = "Notice:"
        Me.txtNotice.Location = New System.Drawing.Point(170, 267)
        Me.txtNotice.Name = "txtNotice"
        Me.txtNotice.Size = New System.Drawing.Size(318, 70)
        Me.txtNotice.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtNotice.Multiline = True
        Me.txtNotice.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.btnConnectionTest.Location = New System.Drawing.Point(170, 344)
        Me.btnConnectionTest.Name = "btnConnectionTest"
        Me.btnConnectionTest.Text = "Test connection"
        Me.btnConnectionTest.Size = New System.Drawing.Size(150, 23)
        Me.btnConnectionTest.UseVisualStyleBackColor = True
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(332, 379)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(413, 379)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 414)
        Me.MinimumSize = New System.Drawing.Size(250, 247)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmDirectorySource"
        Me.Text = "Active Directory"
        Me.Controls.Add(Me.lblServer)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.numPort)
        Me.Controls.Add(Me.cbxUseSSL)
        Me.Controls.Add(Me.cbxIgnoreCertificateErrors)
        Me.Controls.Add(Me.rdbDefaultAuthentication)
        Me.Controls.Add(Me.rdbCredentials)
        Me.Controls.Add(Me.lblUsername)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.cbxSubmitDirectoryServiceInformationToClients)
        Me.Controls.Add(Me.lblNotice)
        Me.Controls.Add(Me.txtNotice)
        Me.Controls.Add(Me.btnConnectionTest)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents numPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbxUseSSL As System.Windows.Forms.CheckBox
    Friend WithEvents cbxIgnoreCertificateErrors As System.Windows.Forms.CheckBox
    Friend WithEvents rdbDefaultAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents cbxSubmitDirectoryServiceInformationToClients As System.Windows.Forms.CheckBox
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents txtNotice As System.Windows.Forms.TextBox
    Friend WithEvents btnConnectionTest As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
