<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFtpEndpoint
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFtpEndpoint))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblPrePublishScriptPath = New System.Windows.Forms.Label()
        Me.txtPostPublishScript = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblPostPublishScriptPath = New System.Windows.Forms.Label()
        Me.txtPrePublishScript = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.txtTargetPath = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.rdbAnonymousAuthentication = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdbCredentials = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlCredentials = New System.Windows.Forms.TableLayoutPanel()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtUsername = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.txtPassword = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.cbxUseSSL = New System.Windows.Forms.CheckBox()
        Me.cbxUsePassive = New System.Windows.Forms.CheckBox()
        Me.cbxIgnoreCertificateErrors = New System.Windows.Forms.CheckBox()
        Me.tlpGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPrivacy = New System.Windows.Forms.Label()
        Me.cbxWithWebClient = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxEncryptData = New System.Windows.Forms.CheckBox()
        Me.lblPublishOptions = New System.Windows.Forms.Label()
        Me.tlpExpiredRemarkPublicationOffset = New System.Windows.Forms.TableLayoutPanel()
        Me.lblExpiredRemarks = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblExpiredRemarksPublicationOffset = New System.Windows.Forms.Label()
        Me.numExpiredRemarkPublicationOffset = New System.Windows.Forms.NumericUpDown()
        Me.tlpRemarkTags = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRemarkTags = New System.Windows.Forms.Label()
        Me.cbxPublishRemarkTags = New System.Windows.Forms.CheckBox()
        Me.tlpEncryptMessageFile = New System.Windows.Forms.TableLayoutPanel()
        Me.rdbEncryptionNone = New System.Windows.Forms.RadioButton()
        Me.rdbEncryptionObfuscate = New System.Windows.Forms.RadioButton()
        Me.rdbEncryptionEncrypt = New System.Windows.Forms.RadioButton()
        Me.pbxEncryptionEncryptInfo = New System.Windows.Forms.PictureBox()
        Me.tlpEncryptionMode = New System.Windows.Forms.TableLayoutPanel()
        Me.lblEncryptionMode = New System.Windows.Forms.Label()
        Me.rdbEncryptionModeExplicit = New System.Windows.Forms.RadioButton()
        Me.rdbEncryptionModeImplicit = New System.Windows.Forms.RadioButton()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.tbcContentTabs = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.tabExtended = New System.Windows.Forms.TabPage()
        Me.tlpExtended = New System.Windows.Forms.TableLayoutPanel()
        Me.lblScripts = New System.Windows.Forms.Label()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.ofdScriptFileSelector = New System.Windows.Forms.OpenFileDialog()
        Me.ofsOutputFormat = New PRIRADEX.aws.Admin.UI.OutputFormatSelector()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCredentials.SuspendLayout()
        Me.tlpGeneral.SuspendLayout()
        Me.tlpExpiredRemarkPublicationOffset.SuspendLayout()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpRemarkTags.SuspendLayout()
        Me.tlpEncryptMessageFile.SuspendLayout()
        CType(Me.pbxEncryptionEncryptInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpEncryptionMode.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        Me.tbcContentTabs.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabExtended.SuspendLayout()
        Me.tlpExtended.SuspendLayout()
        Me.SuspendLayout()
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
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'lblPrePublishScriptPath
        '
        resources.ApplyResources(Me.lblPrePublishScriptPath, "lblPrePublishScriptPath")
        Me.errProvider.SetIconAlignment(Me.lblPrePublishScriptPath, CType(resources.GetObject("lblPrePublishScriptPath.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblPrePublishScriptPath.Name = "lblPrePublishScriptPath"
        '
        'txtPostPublishScript
        '
        resources.ApplyResources(Me.txtPostPublishScript, "txtPostPublishScript")
        Me.errProvider.SetIconAlignment(Me.txtPostPublishScript, CType(resources.GetObject("txtPostPublishScript.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtPostPublishScript.Name = "txtPostPublishScript"
        '
        'lblPostPublishScriptPath
        '
        resources.ApplyResources(Me.lblPostPublishScriptPath, "lblPostPublishScriptPath")
        Me.errProvider.SetIconAlignment(Me.lblPostPublishScriptPath, CType(resources.GetObject("lblPostPublishScriptPath.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblPostPublishScriptPath.Name = "lblPostPublishScriptPath"
        '
        'txtPrePublishScript
        '
        resources.ApplyResources(Me.txtPrePublishScript, "txtPrePublishScript")
        Me.errProvider.SetIconAlignment(Me.txtPrePublishScript, CType(resources.GetObject("txtPrePublishScript.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtPrePublishScript.Name = "txtPrePublishScript"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblTarget
        '
        resources.ApplyResources(Me.lblTarget, "lblTarget")
        Me.lblTarget.Name = "lblTarget"
        '
        'txtTargetPath
        '
        resources.ApplyResources(Me.txtTargetPath, "txtTargetPath")
        Me.txtTargetPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtTargetPath.Name = "txtTargetPath"
        '
        'rdbAnonymousAuthentication
        '
        resources.ApplyResources(Me.rdbAnonymousAuthentication, "rdbAnonymousAuthentication")
        Me.rdbAnonymousAuthentication.Checked = True
        Me.rdbAnonymousAuthentication.Name = "rdbAnonymousAuthentication"
        Me.rdbAnonymousAuthentication.TabStop = True
        Me.rdbAnonymousAuthentication.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'rdbCredentials
        '
        resources.ApplyResources(Me.rdbCredentials, "rdbCredentials")
        Me.rdbCredentials.Name = "rdbCredentials"
        Me.rdbCredentials.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'pnlCredentials
        '
        resources.ApplyResources(Me.pnlCredentials, "pnlCredentials")
        Me.pnlCredentials.Controls.Add(Me.lblUsername, 0, 0)
        Me.pnlCredentials.Controls.Add(Me.txtUsername, 0, 1)
        Me.pnlCredentials.Controls.Add(Me.txtPassword, 1, 1)
        Me.pnlCredentials.Controls.Add(Me.lblPassword, 1, 0)
        Me.pnlCredentials.Name = "pnlCredentials"
        '
        'lblUsername
        '
        resources.ApplyResources(Me.lblUsername, "lblUsername")
        Me.lblUsername.Name = "lblUsername"
        '
        'txtUsername
        '
        resources.ApplyResources(Me.txtUsername, "txtUsername")
        Me.txtUsername.Name = "txtUsername"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'cbxUseSSL
        '
        resources.ApplyResources(Me.cbxUseSSL, "cbxUseSSL")
        Me.cbxUseSSL.Name = "cbxUseSSL"
        Me.cbxUseSSL.UseVisualStyleBackColor = True
        '
        'cbxUsePassive
        '
        resources.ApplyResources(Me.cbxUsePassive, "cbxUsePassive")
        Me.cbxUsePassive.Checked = True
        Me.cbxUsePassive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxUsePassive.Name = "cbxUsePassive"
        Me.cbxUsePassive.UseVisualStyleBackColor = True
        '
        'cbxIgnoreCertificateErrors
        '
        resources.ApplyResources(Me.cbxIgnoreCertificateErrors, "cbxIgnoreCertificateErrors")
        Me.cbxIgnoreCertificateErrors.Name = "cbxIgnoreCertificateErrors"
        Me.cbxIgnoreCertificateErrors.UseVisualStyleBackColor = True
        '
        'tlpGeneral
        '
        resources.ApplyResources(Me.tlpGeneral, "tlpGeneral")
        Me.tlpGeneral.Controls.Add(Me.lblPrivacy, 0, 17)
        Me.tlpGeneral.Controls.Add(Me.cbxUsePassive, 0, 13)
        Me.tlpGeneral.Controls.Add(Me.cbxWithWebClient, 0, 3)
        Me.tlpGeneral.Controls.Add(Me.cbxIgnoreCertificateErrors, 0, 12)
        Me.tlpGeneral.Controls.Add(Me.cbxUseSSL, 0, 10)
        Me.tlpGeneral.Controls.Add(Me.Label4, 0, 9)
        Me.tlpGeneral.Controls.Add(Me.pnlCredentials, 0, 8)
        Me.tlpGeneral.Controls.Add(Me.Label3, 0, 7)
        Me.tlpGeneral.Controls.Add(Me.rdbCredentials, 0, 6)
        Me.tlpGeneral.Controls.Add(Me.Label1, 0, 5)
        Me.tlpGeneral.Controls.Add(Me.rdbAnonymousAuthentication, 0, 4)
        Me.tlpGeneral.Controls.Add(Me.Label2, 0, 0)
        Me.tlpGeneral.Controls.Add(Me.txtTargetPath, 0, 2)
        Me.tlpGeneral.Controls.Add(Me.lblTarget, 0, 1)
        Me.tlpGeneral.Controls.Add(Me.cbxEncryptData, 0, 19)
        Me.tlpGeneral.Controls.Add(Me.lblPublishOptions, 0, 14)
        Me.tlpGeneral.Controls.Add(Me.tlpExpiredRemarkPublicationOffset, 0, 15)
        Me.tlpGeneral.Controls.Add(Me.tlpRemarkTags, 0, 16)
        Me.tlpGeneral.Controls.Add(Me.tlpEncryptMessageFile, 0, 20)
        Me.tlpGeneral.Controls.Add(Me.tlpEncryptionMode, 0, 11)
        Me.tlpGeneral.Name = "tlpGeneral"
        '
        'lblPrivacy
        '
        resources.ApplyResources(Me.lblPrivacy, "lblPrivacy")
        Me.lblPrivacy.Name = "lblPrivacy"
        '
        'cbxWithWebClient
        '
        resources.ApplyResources(Me.cbxWithWebClient, "cbxWithWebClient")
        Me.cbxWithWebClient.Name = "cbxWithWebClient"
        Me.cbxWithWebClient.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cbxEncryptData
        '
        resources.ApplyResources(Me.cbxEncryptData, "cbxEncryptData")
        Me.cbxEncryptData.Name = "cbxEncryptData"
        Me.cbxEncryptData.UseVisualStyleBackColor = True
        '
        'lblPublishOptions
        '
        resources.ApplyResources(Me.lblPublishOptions, "lblPublishOptions")
        Me.lblPublishOptions.Name = "lblPublishOptions"
        '
        'tlpExpiredRemarkPublicationOffset
        '
        resources.ApplyResources(Me.tlpExpiredRemarkPublicationOffset, "tlpExpiredRemarkPublicationOffset")
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.lblExpiredRemarks, 0, 0)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.Label6, 1, 0)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.lblExpiredRemarksPublicationOffset, 0, 1)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.numExpiredRemarkPublicationOffset, 1, 1)
        Me.tlpExpiredRemarkPublicationOffset.Name = "tlpExpiredRemarkPublicationOffset"
        '
        'lblExpiredRemarks
        '
        resources.ApplyResources(Me.lblExpiredRemarks, "lblExpiredRemarks")
        Me.lblExpiredRemarks.Name = "lblExpiredRemarks"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'lblExpiredRemarksPublicationOffset
        '
        resources.ApplyResources(Me.lblExpiredRemarksPublicationOffset, "lblExpiredRemarksPublicationOffset")
        Me.lblExpiredRemarksPublicationOffset.Name = "lblExpiredRemarksPublicationOffset"
        '
        'numExpiredRemarkPublicationOffset
        '
        resources.ApplyResources(Me.numExpiredRemarkPublicationOffset, "numExpiredRemarkPublicationOffset")
        Me.numExpiredRemarkPublicationOffset.Maximum = New Decimal(New Integer() {366, 0, 0, 0})
        Me.numExpiredRemarkPublicationOffset.Name = "numExpiredRemarkPublicationOffset"
        '
        'tlpRemarkTags
        '
        resources.ApplyResources(Me.tlpRemarkTags, "tlpRemarkTags")
        Me.tlpRemarkTags.Controls.Add(Me.lblRemarkTags, 0, 0)
        Me.tlpRemarkTags.Controls.Add(Me.cbxPublishRemarkTags, 0, 1)
        Me.tlpRemarkTags.Name = "tlpRemarkTags"
        '
        'lblRemarkTags
        '
        resources.ApplyResources(Me.lblRemarkTags, "lblRemarkTags")
        Me.lblRemarkTags.Name = "lblRemarkTags"
        '
        'cbxPublishRemarkTags
        '
        resources.ApplyResources(Me.cbxPublishRemarkTags, "cbxPublishRemarkTags")
        Me.cbxPublishRemarkTags.Name = "cbxPublishRemarkTags"
        Me.cbxPublishRemarkTags.UseVisualStyleBackColor = True
        '
        'tlpEncryptMessageFile
        '
        resources.ApplyResources(Me.tlpEncryptMessageFile, "tlpEncryptMessageFile")
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionNone, 0, 0)
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionObfuscate, 0, 1)
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionEncrypt, 0, 2)
        Me.tlpEncryptMessageFile.Controls.Add(Me.pbxEncryptionEncryptInfo, 1, 2)
        Me.tlpEncryptMessageFile.Name = "tlpEncryptMessageFile"
        '
        'rdbEncryptionNone
        '
        resources.ApplyResources(Me.rdbEncryptionNone, "rdbEncryptionNone")
        Me.tlpEncryptMessageFile.SetColumnSpan(Me.rdbEncryptionNone, 2)
        Me.rdbEncryptionNone.Name = "rdbEncryptionNone"
        Me.rdbEncryptionNone.TabStop = True
        Me.rdbEncryptionNone.UseVisualStyleBackColor = True
        '
        'rdbEncryptionObfuscate
        '
        resources.ApplyResources(Me.rdbEncryptionObfuscate, "rdbEncryptionObfuscate")
        Me.tlpEncryptMessageFile.SetColumnSpan(Me.rdbEncryptionObfuscate, 2)
        Me.rdbEncryptionObfuscate.Name = "rdbEncryptionObfuscate"
        Me.rdbEncryptionObfuscate.TabStop = True
        Me.rdbEncryptionObfuscate.UseVisualStyleBackColor = True
        '
        'rdbEncryptionEncrypt
        '
        resources.ApplyResources(Me.rdbEncryptionEncrypt, "rdbEncryptionEncrypt")
        Me.rdbEncryptionEncrypt.Name = "rdbEncryptionEncrypt"
        Me.rdbEncryptionEncrypt.TabStop = True
        Me.rdbEncryptionEncrypt.UseVisualStyleBackColor = True
        '
        'pbxEncryptionEncryptInfo
        '
        Me.pbxEncryptionEncryptInfo.Image = My.Resources.Information
        resources.ApplyResources(Me.pbxEncryptionEncryptInfo, "pbxEncryptionEncryptInfo")
        Me.pbxEncryptionEncryptInfo.Name = "pbxEncryptionEncryptInfo"
        Me.pbxEncryptionEncryptInfo.TabStop = False
        '
        'tlpEncryptionMode
        '
        resources.ApplyResources(Me.tlpEncryptionMode, "tlpEncryptionMode")
        Me.tlpEncryptionMode.Controls.Add(Me.lblEncryptionMode, 0, 0)
        Me.tlpEncryptionMode.Controls.Add(Me.rdbEncryptionModeExplicit, 0, 1)
        Me.tlpEncryptionMode.Controls.Add(Me.rdbEncryptionModeImplicit, 0, 2)
        Me.tlpEncryptionMode.Name = "tlpEncryptionMode"
        '
        'lblEncryptionMode
        '
        resources.ApplyResources(Me.lblEncryptionMode, "lblEncryptionMode")
        Me.lblEncryptionMode.Name = "lblEncryptionMode"
        '
        'rdbEncryptionModeExplicit
        '
        resources.ApplyResources(Me.rdbEncryptionModeExplicit, "rdbEncryptionModeExplicit")
        Me.rdbEncryptionModeExplicit.Checked = True
        Me.rdbEncryptionModeExplicit.Name = "rdbEncryptionModeExplicit"
        Me.rdbEncryptionModeExplicit.TabStop = True
        Me.rdbEncryptionModeExplicit.UseVisualStyleBackColor = True
        '
        'rdbEncryptionModeImplicit
        '
        resources.ApplyResources(Me.rdbEncryptionModeImplicit, "rdbEncryptionModeImplicit")
        Me.rdbEncryptionModeImplicit.Name = "rdbEncryptionModeImplicit"
        Me.rdbEncryptionModeImplicit.TabStop = True
        Me.rdbEncryptionModeImplicit.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.FlowLayoutPanel4.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel4.Controls.Add(Me.btnSave)
        resources.ApplyResources(Me.FlowLayoutPanel4, "FlowLayoutPanel4")
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        '
        'tbcContentTabs
        '
        resources.ApplyResources(Me.tbcContentTabs, "tbcContentTabs")
        Me.tbcContentTabs.Controls.Add(Me.tabGeneral)
        Me.tbcContentTabs.Controls.Add(Me.tabExtended)
        Me.tbcContentTabs.Name = "tbcContentTabs"
        Me.tbcContentTabs.SelectedIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.BackColor = System.Drawing.SystemColors.Window
        Me.tabGeneral.Controls.Add(Me.tlpGeneral)
        resources.ApplyResources(Me.tabGeneral, "tabGeneral")
        Me.tabGeneral.Name = "tabGeneral"
        '
        'tabExtended
        '
        Me.tabExtended.BackColor = System.Drawing.SystemColors.Window
        Me.tabExtended.Controls.Add(Me.tlpExtended)
        resources.ApplyResources(Me.tabExtended, "tabExtended")
        Me.tabExtended.Name = "tabExtended"
        '
        'tlpExtended
        '
        resources.ApplyResources(Me.tlpExtended, "tlpExtended")
        Me.tlpExtended.Controls.Add(Me.lblScripts, 0, 0)
        Me.tlpExtended.Controls.Add(Me.lblPrePublishScriptPath, 0, 1)
        Me.tlpExtended.Controls.Add(Me.txtPostPublishScript, 0, 4)
        Me.tlpExtended.Controls.Add(Me.txtPrePublishScript, 0, 2)
        Me.tlpExtended.Controls.Add(Me.lblPostPublishScriptPath, 0, 3)
        Me.tlpExtended.Name = "tlpExtended"
        '
        'lblScripts
        '
        resources.ApplyResources(Me.lblScripts, "lblScripts")
        Me.lblScripts.Name = "lblScripts"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.PublishFtpEndpoint
        '
        'ofdScriptFileSelector
        '
        resources.ApplyResources(Me.ofdScriptFileSelector, "ofdScriptFileSelector")
        '
        'ofsOutputFormat
        '
        resources.ApplyResources(Me.ofsOutputFormat, "ofsOutputFormat")
        Me.ofsOutputFormat.Name = "ofsOutputFormat"
        Me.ofsOutputFormat.SelectedValue = PRIRADEX.aws.Admin.Core.OutputFormatType.Default
        '
        'frmFtpEndpoint
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.ofsOutputFormat)
        Me.Controls.Add(Me.tbcContentTabs)
        Me.Controls.Add(Me.lnkHelp)
        Me.Controls.Add(Me.FlowLayoutPanel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFtpEndpoint"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCredentials.ResumeLayout(False)
        Me.pnlCredentials.PerformLayout()
        Me.tlpGeneral.ResumeLayout(False)
        Me.tlpGeneral.PerformLayout()
        Me.tlpExpiredRemarkPublicationOffset.ResumeLayout(False)
        Me.tlpExpiredRemarkPublicationOffset.PerformLayout()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpRemarkTags.ResumeLayout(False)
        Me.tlpRemarkTags.PerformLayout()
        Me.tlpEncryptMessageFile.ResumeLayout(False)
        Me.tlpEncryptMessageFile.PerformLayout()
        CType(Me.pbxEncryptionEncryptInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpEncryptionMode.ResumeLayout(False)
        Me.tlpEncryptionMode.PerformLayout()
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.tbcContentTabs.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabExtended.ResumeLayout(False)
        Me.tabExtended.PerformLayout()
        Me.tlpExtended.ResumeLayout(False)
        Me.tlpExtended.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents errProvider As ErrorProvider
    Friend WithEvents Label2 As Label
    Friend WithEvents lblTarget As Label
    Friend WithEvents txtTargetPath As New WatermarkTextBox
    Friend WithEvents rdbAnonymousAuthentication As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents rdbCredentials As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents pnlCredentials As TableLayoutPanel
    Friend WithEvents lblUsername As Label
    Friend WithEvents txtUsername As EnhancedTextBox
    Friend WithEvents lblPassword As Label
    Friend WithEvents txtPassword As WatermarkTextBox
    Friend WithEvents cbxUseSSL As CheckBox
    Friend WithEvents cbxIgnoreCertificateErrors As CheckBox
    Friend WithEvents cbxUsePassive As CheckBox
    Friend WithEvents tlpGeneral As TableLayoutPanel
    Friend WithEvents Label4 As Label
    Friend WithEvents lblPrivacy As Label
    Friend WithEvents cbxEncryptData As CheckBox
    Friend WithEvents FlowLayoutPanel4 As FlowLayoutPanel
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents tbcContentTabs As TabControl
    Friend WithEvents tabGeneral As TabPage
    Friend WithEvents tabExtended As TabPage
    Friend WithEvents tlpExtended As TableLayoutPanel
    Friend WithEvents lblScripts As Label
    Friend WithEvents lblPrePublishScriptPath As Label
    Friend WithEvents txtPrePublishScript As EnhancedTextBox
    Friend WithEvents lblPostPublishScriptPath As Label
    Friend WithEvents txtPostPublishScript As EnhancedTextBox
    Friend WithEvents ofdScriptFileSelector As OpenFileDialog
    Friend WithEvents ofsOutputFormat As OutputFormatSelector
    Friend WithEvents cbxWithWebClient As CheckBox
    Friend WithEvents lblPublishOptions As Label
    Friend WithEvents tlpExpiredRemarkPublicationOffset As TableLayoutPanel
    Friend WithEvents lblExpiredRemarks As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblExpiredRemarksPublicationOffset As Label
    Friend WithEvents numExpiredRemarkPublicationOffset As NumericUpDown
    Friend WithEvents tlpRemarkTags As TableLayoutPanel
    Friend WithEvents lblRemarkTags As Label
    Friend WithEvents cbxPublishRemarkTags As CheckBox
    Friend WithEvents tlpEncryptMessageFile As TableLayoutPanel
    Friend WithEvents rdbEncryptionNone As RadioButton
    Friend WithEvents rdbEncryptionObfuscate As RadioButton
    Friend WithEvents rdbEncryptionEncrypt As RadioButton
    Friend WithEvents pbxEncryptionEncryptInfo As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents tlpEncryptionMode As TableLayoutPanel
    Friend WithEvents lblEncryptionMode As Label
    Friend WithEvents rdbEncryptionModeExplicit As RadioButton
    Friend WithEvents rdbEncryptionModeImplicit As RadioButton
End Class
