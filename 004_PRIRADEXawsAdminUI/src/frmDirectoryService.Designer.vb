<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDirectoryService
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDirectoryService))
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.rdbCredentials = New System.Windows.Forms.RadioButton()
        Me.rdbDefaultAuthentication = New System.Windows.Forms.RadioButton()
        Me.txtNotice = New System.Windows.Forms.TextBox()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.rdbActiveDirectory = New System.Windows.Forms.RadioButton()
        Me.rdbEDirectory = New System.Windows.Forms.RadioButton()
        Me.cbxIgnoreCertificateErrors = New System.Windows.Forms.CheckBox()
        Me.cbxUseSSL = New System.Windows.Forms.CheckBox()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.flpAuthentication = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblDefaultAuthenticationDescription = New System.Windows.Forms.Label()
        Me.lblCredentialsDescription = New System.Windows.Forms.Label()
        Me.pnlCredentials = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlUsername = New System.Windows.Forms.Panel()
        Me.pnlPassword = New System.Windows.Forms.Panel()
        Me.txtPassword = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.flpConnectionSettings = New System.Windows.Forms.FlowLayoutPanel()
        Me.tlpConnection = New System.Windows.Forms.TableLayoutPanel()
        Me.flpDirectoryType = New System.Windows.Forms.FlowLayoutPanel()
        Me.cbxSubmitDirectoryServiceInformationToClients = New System.Windows.Forms.CheckBox()
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.tlpTestConnection = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlConnectionTest = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkStatus = New System.Windows.Forms.LinkLabel()
        Me.pbxStatus = New System.Windows.Forms.PictureBox()
        Me.btnConnectionTest = New System.Windows.Forms.Button()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.flpAuthentication.SuspendLayout()
        Me.pnlCredentials.SuspendLayout()
        Me.pnlUsername.SuspendLayout()
        Me.pnlPassword.SuspendLayout()
        Me.flpConnectionSettings.SuspendLayout()
        Me.tlpConnection.SuspendLayout()
        Me.flpDirectoryType.SuspendLayout()
        Me.tlpFooter.SuspendLayout()
        Me.tlpTestConnection.SuspendLayout()
        Me.pnlConnectionTest.SuspendLayout()
        CType(Me.pbxStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'lblServer
        '
        resources.ApplyResources(Me.lblServer, "lblServer")
        Me.lblServer.Name = "lblServer"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'txtUsername
        '
        resources.ApplyResources(Me.txtUsername, "txtUsername")
        Me.txtUsername.Name = "txtUsername"
        '
        'lblUsername
        '
        resources.ApplyResources(Me.lblUsername, "lblUsername")
        Me.lblUsername.Name = "lblUsername"
        '
        'txtServer
        '
        resources.ApplyResources(Me.txtServer, "txtServer")
        Me.txtServer.Name = "txtServer"
        '
        'rdbCredentials
        '
        resources.ApplyResources(Me.rdbCredentials, "rdbCredentials")
        Me.rdbCredentials.Name = "rdbCredentials"
        Me.rdbCredentials.UseVisualStyleBackColor = True
        '
        'rdbDefaultAuthentication
        '
        resources.ApplyResources(Me.rdbDefaultAuthentication, "rdbDefaultAuthentication")
        Me.rdbDefaultAuthentication.Checked = True
        Me.rdbDefaultAuthentication.Name = "rdbDefaultAuthentication"
        Me.rdbDefaultAuthentication.TabStop = True
        Me.rdbDefaultAuthentication.UseVisualStyleBackColor = True
        '
        'txtNotice
        '
        resources.ApplyResources(Me.txtNotice, "txtNotice")
        Me.txtNotice.Name = "txtNotice"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'rdbActiveDirectory
        '
        Me.rdbActiveDirectory.Checked = True
        Me.rdbActiveDirectory.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.DirectoryServiceMicrosoft
        resources.ApplyResources(Me.rdbActiveDirectory, "rdbActiveDirectory")
        Me.rdbActiveDirectory.Name = "rdbActiveDirectory"
        Me.rdbActiveDirectory.TabStop = True
        Me.rdbActiveDirectory.UseVisualStyleBackColor = True
        '
        'rdbEDirectory
        '
        Me.rdbEDirectory.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.DirectoryServiceNovell
        resources.ApplyResources(Me.rdbEDirectory, "rdbEDirectory")
        Me.rdbEDirectory.Name = "rdbEDirectory"
        Me.rdbEDirectory.UseVisualStyleBackColor = True
        '
        'cbxIgnoreCertificateErrors
        '
        resources.ApplyResources(Me.cbxIgnoreCertificateErrors, "cbxIgnoreCertificateErrors")
        Me.cbxIgnoreCertificateErrors.Name = "cbxIgnoreCertificateErrors"
        Me.cbxIgnoreCertificateErrors.UseVisualStyleBackColor = True
        '
        'cbxUseSSL
        '
        resources.ApplyResources(Me.cbxUseSSL, "cbxUseSSL")
        Me.cbxUseSSL.Name = "cbxUseSSL"
        Me.cbxUseSSL.UseVisualStyleBackColor = True
        '
        'txtPort
        '
        resources.ApplyResources(Me.txtPort, "txtPort")
        Me.txtPort.Name = "txtPort"
        '
        'lblPort
        '
        resources.ApplyResources(Me.lblPort, "lblPort")
        Me.lblPort.Name = "lblPort"
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.txtNotice, 0, 7)
        Me.tlpContent.Controls.Add(Me.lblDescription, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblNotice, 0, 6)
        Me.tlpContent.Controls.Add(Me.flpAuthentication, 0, 5)
        Me.tlpContent.Controls.Add(Me.flpConnectionSettings, 0, 3)
        Me.tlpContent.Controls.Add(Me.tlpConnection, 0, 2)
        Me.tlpContent.Controls.Add(Me.flpDirectoryType, 0, 1)
        Me.tlpContent.Controls.Add(Me.cbxSubmitDirectoryServiceInformationToClients, 0, 4)
        Me.tlpContent.Controls.Add(Me.tlpFooter, 0, 9)
        Me.tlpContent.Controls.Add(Me.tlpTestConnection, 0, 8)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblNotice
        '
        resources.ApplyResources(Me.lblNotice, "lblNotice")
        Me.lblNotice.Name = "lblNotice"
        '
        'flpAuthentication
        '
        resources.ApplyResources(Me.flpAuthentication, "flpAuthentication")
        Me.flpAuthentication.Controls.Add(Me.rdbDefaultAuthentication)
        Me.flpAuthentication.Controls.Add(Me.lblDefaultAuthenticationDescription)
        Me.flpAuthentication.Controls.Add(Me.rdbCredentials)
        Me.flpAuthentication.Controls.Add(Me.lblCredentialsDescription)
        Me.flpAuthentication.Controls.Add(Me.pnlCredentials)
        Me.flpAuthentication.Name = "flpAuthentication"
        '
        'lblDefaultAuthenticationDescription
        '
        resources.ApplyResources(Me.lblDefaultAuthenticationDescription, "lblDefaultAuthenticationDescription")
        Me.lblDefaultAuthenticationDescription.Name = "lblDefaultAuthenticationDescription"
        '
        'lblCredentialsDescription
        '
        resources.ApplyResources(Me.lblCredentialsDescription, "lblCredentialsDescription")
        Me.lblCredentialsDescription.Name = "lblCredentialsDescription"
        '
        'pnlCredentials
        '
        resources.ApplyResources(Me.pnlCredentials, "pnlCredentials")
        Me.pnlCredentials.Controls.Add(Me.pnlUsername, 0, 0)
        Me.pnlCredentials.Controls.Add(Me.pnlPassword, 1, 0)
        Me.pnlCredentials.Name = "pnlCredentials"
        '
        'pnlUsername
        '
        Me.pnlUsername.Controls.Add(Me.lblUsername)
        Me.pnlUsername.Controls.Add(Me.txtUsername)
        resources.ApplyResources(Me.pnlUsername, "pnlUsername")
        Me.pnlUsername.Name = "pnlUsername"
        '
        'pnlPassword
        '
        Me.pnlPassword.Controls.Add(Me.lblPassword)
        Me.pnlPassword.Controls.Add(Me.txtPassword)
        resources.ApplyResources(Me.pnlPassword, "pnlPassword")
        Me.pnlPassword.Name = "pnlPassword"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'flpConnectionSettings
        '
        resources.ApplyResources(Me.flpConnectionSettings, "flpConnectionSettings")
        Me.flpConnectionSettings.Controls.Add(Me.cbxUseSSL)
        Me.flpConnectionSettings.Controls.Add(Me.cbxIgnoreCertificateErrors)
        Me.flpConnectionSettings.Name = "flpConnectionSettings"
        '
        'tlpConnection
        '
        resources.ApplyResources(Me.tlpConnection, "tlpConnection")
        Me.tlpConnection.Controls.Add(Me.txtPort, 1, 1)
        Me.tlpConnection.Controls.Add(Me.txtServer, 0, 1)
        Me.tlpConnection.Controls.Add(Me.lblServer, 0, 0)
        Me.tlpConnection.Controls.Add(Me.lblPort, 1, 0)
        Me.tlpConnection.Name = "tlpConnection"
        '
        'flpDirectoryType
        '
        resources.ApplyResources(Me.flpDirectoryType, "flpDirectoryType")
        Me.flpDirectoryType.Controls.Add(Me.rdbActiveDirectory)
        Me.flpDirectoryType.Controls.Add(Me.rdbEDirectory)
        Me.flpDirectoryType.Name = "flpDirectoryType"
        '
        'cbxSubmitDirectoryServiceInformationToClients
        '
        resources.ApplyResources(Me.cbxSubmitDirectoryServiceInformationToClients, "cbxSubmitDirectoryServiceInformationToClients")
        Me.cbxSubmitDirectoryServiceInformationToClients.Name = "cbxSubmitDirectoryServiceInformationToClients"
        Me.cbxSubmitDirectoryServiceInformationToClients.UseVisualStyleBackColor = True
        '
        'tlpFooter
        '
        resources.ApplyResources(Me.tlpFooter, "tlpFooter")
        Me.tlpFooter.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFooter.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFooter.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFooter.Controls.Add(Me.btnSave, 1, 0)
        Me.tlpFooter.Name = "tlpFooter"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.SettingsDirectoryServices
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'tlpTestConnection
        '
        resources.ApplyResources(Me.tlpTestConnection, "tlpTestConnection")
        Me.tlpTestConnection.Controls.Add(Me.pnlConnectionTest, 1, 0)
        Me.tlpTestConnection.Controls.Add(Me.btnConnectionTest, 0, 0)
        Me.tlpTestConnection.Name = "tlpTestConnection"
        '
        'pnlConnectionTest
        '
        resources.ApplyResources(Me.pnlConnectionTest, "pnlConnectionTest")
        Me.pnlConnectionTest.Controls.Add(Me.lnkStatus, 1, 0)
        Me.pnlConnectionTest.Controls.Add(Me.pbxStatus, 0, 0)
        Me.pnlConnectionTest.Name = "pnlConnectionTest"
        '
        'lnkStatus
        '
        Me.lnkStatus.AutoEllipsis = True
        resources.ApplyResources(Me.lnkStatus, "lnkStatus")
        Me.lnkStatus.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkStatus.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkStatus.Name = "lnkStatus"
        Me.lnkStatus.TabStop = True
        '
        'pbxStatus
        '
        Me.pbxStatus.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Loading
        resources.ApplyResources(Me.pbxStatus, "pbxStatus")
        Me.pbxStatus.Name = "pbxStatus"
        Me.pbxStatus.TabStop = False
        '
        'btnConnectionTest
        '
        resources.ApplyResources(Me.btnConnectionTest, "btnConnectionTest")
        Me.btnConnectionTest.Name = "btnConnectionTest"
        Me.btnConnectionTest.UseVisualStyleBackColor = True
        '
        'frmDirectoryService
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDirectoryService"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.flpAuthentication.ResumeLayout(False)
        Me.flpAuthentication.PerformLayout()
        Me.pnlCredentials.ResumeLayout(False)
        Me.pnlUsername.ResumeLayout(False)
        Me.pnlUsername.PerformLayout()
        Me.pnlPassword.ResumeLayout(False)
        Me.pnlPassword.PerformLayout()
        Me.flpConnectionSettings.ResumeLayout(False)
        Me.flpConnectionSettings.PerformLayout()
        Me.tlpConnection.ResumeLayout(False)
        Me.tlpConnection.PerformLayout()
        Me.flpDirectoryType.ResumeLayout(False)
        Me.tlpFooter.ResumeLayout(False)
        Me.tlpFooter.PerformLayout()
        Me.tlpTestConnection.ResumeLayout(False)
        Me.tlpTestConnection.PerformLayout()
        Me.pnlConnectionTest.ResumeLayout(False)
        Me.pnlConnectionTest.PerformLayout()
        CType(Me.pbxStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtPassword As WatermarkTextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents rdbCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDefaultAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents txtNotice As System.Windows.Forms.TextBox
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblCredentialsDescription As System.Windows.Forms.Label
    Friend WithEvents lblDefaultAuthenticationDescription As System.Windows.Forms.Label
    Friend WithEvents pnlCredentials As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlUsername As System.Windows.Forms.Panel
    Friend WithEvents pnlPassword As System.Windows.Forms.Panel
    Friend WithEvents rdbEDirectory As System.Windows.Forms.RadioButton
    Friend WithEvents rdbActiveDirectory As System.Windows.Forms.RadioButton
    Friend WithEvents flpAuthentication As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbxUseSSL As System.Windows.Forms.CheckBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents cbxIgnoreCertificateErrors As System.Windows.Forms.CheckBox
    Friend WithEvents flpConnectionSettings As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tlpConnection As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpDirectoryType As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents cbxSubmitDirectoryServiceInformationToClients As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tlpFooter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlConnectionTest As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lnkStatus As System.Windows.Forms.LinkLabel
    Friend WithEvents pbxStatus As System.Windows.Forms.PictureBox
    Friend WithEvents btnConnectionTest As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents tlpTestConnection As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
End Class
