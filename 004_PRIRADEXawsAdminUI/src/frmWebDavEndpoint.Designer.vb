<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebDavEndpoint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebDavEndpoint))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblPrePublishScriptPath = New System.Windows.Forms.Label()
        Me.txtPostPublishScript = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblPostPublishScriptPath = New System.Windows.Forms.Label()
        Me.txtPrePublishScript = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.rdbAnonymousAuthentication = New System.Windows.Forms.RadioButton()
        Me.lblAnonymousAuthentication = New System.Windows.Forms.Label()
        Me.rdbCredentials = New System.Windows.Forms.RadioButton()
        Me.lblCredentials = New System.Windows.Forms.Label()
        Me.pnlCredentials = New System.Windows.Forms.TableLayoutPanel()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtUsername = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.tlpGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.lblWindowsAuthentication = New System.Windows.Forms.Label()
        Me.cbxWithWebClient = New System.Windows.Forms.CheckBox()
        Me.lblPrivacy = New System.Windows.Forms.Label()
        Me.cbxEncryptData = New System.Windows.Forms.CheckBox()
        Me.rdbWindowsAuthentication = New System.Windows.Forms.RadioButton()
        Me.txtTargetPath = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblPublishOptions = New System.Windows.Forms.Label()
        Me.tlpExpiredRemarkPublicationOffset = New System.Windows.Forms.TableLayoutPanel()
        Me.lblExpiredRemarks = New System.Windows.Forms.Label()
        Me.lblExpiredRemarksPublicationOffsetDescription = New System.Windows.Forms.Label()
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
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.tbcContentTabs = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.tabExtended = New System.Windows.Forms.TabPage()
        Me.tlpExtended = New System.Windows.Forms.TableLayoutPanel()
        Me.lblScripts = New System.Windows.Forms.Label()
        Me.ofdScriptFileSelector = New System.Windows.Forms.OpenFileDialog()
        Me.ofsOutputFormat = New PRIRADEX.aws.Admin.UI.OutputFormatSelector()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCredentials.SuspendLayout()
        Me.tlpGeneral.SuspendLayout()
        Me.tlpExpiredRemarkPublicationOffset.SuspendLayout()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpRemarkTags.SuspendLayout()
        Me.tlpEncryptMessageFile.SuspendLayout()
        CType(Me.pbxEncryptionEncryptInfo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'rdbAnonymousAuthentication
        '
        resources.ApplyResources(Me.rdbAnonymousAuthentication, "rdbAnonymousAuthentication")
        Me.rdbAnonymousAuthentication.Checked = True
        Me.rdbAnonymousAuthentication.Name = "rdbAnonymousAuthentication"
        Me.rdbAnonymousAuthentication.TabStop = True
        Me.rdbAnonymousAuthentication.UseVisualStyleBackColor = True
        '
        'lblAnonymousAuthentication
        '
        resources.ApplyResources(Me.lblAnonymousAuthentication, "lblAnonymousAuthentication")
        Me.lblAnonymousAuthentication.Name = "lblAnonymousAuthentication"
        '
        'rdbCredentials
        '
        resources.ApplyResources(Me.rdbCredentials, "rdbCredentials")
        Me.rdbCredentials.Name = "rdbCredentials"
        Me.rdbCredentials.UseVisualStyleBackColor = True
        '
        'lblCredentials
        '
        resources.ApplyResources(Me.lblCredentials, "lblCredentials")
        Me.lblCredentials.Name = "lblCredentials"
        '
        'pnlCredentials
        '
        resources.ApplyResources(Me.pnlCredentials, "pnlCredentials")
        Me.pnlCredentials.Controls.Add(Me.lblUsername, 0, 0)
        Me.pnlCredentials.Controls.Add(Me.txtUsername, 0, 1)
        Me.pnlCredentials.Controls.Add(Me.lblPassword, 1, 0)
        Me.pnlCredentials.Controls.Add(Me.txtPassword, 1, 1)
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
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'tlpGeneral
        '
        resources.ApplyResources(Me.tlpGeneral, "tlpGeneral")
        Me.tlpGeneral.Controls.Add(Me.Label2, 0, 0)
        Me.tlpGeneral.Controls.Add(Me.lblTarget, 0, 1)
        Me.tlpGeneral.Controls.Add(Me.lblWindowsAuthentication, 0, 7)
        Me.tlpGeneral.Controls.Add(Me.cbxWithWebClient, 0, 3)
        Me.tlpGeneral.Controls.Add(Me.rdbAnonymousAuthentication, 0, 4)
        Me.tlpGeneral.Controls.Add(Me.lblAnonymousAuthentication, 0, 5)
        Me.tlpGeneral.Controls.Add(Me.rdbCredentials, 0, 8)
        Me.tlpGeneral.Controls.Add(Me.lblCredentials, 0, 9)
        Me.tlpGeneral.Controls.Add(Me.pnlCredentials, 0, 10)
        Me.tlpGeneral.Controls.Add(Me.lblPrivacy, 0, 14)
        Me.tlpGeneral.Controls.Add(Me.cbxEncryptData, 0, 16)
        Me.tlpGeneral.Controls.Add(Me.rdbWindowsAuthentication, 0, 6)
        Me.tlpGeneral.Controls.Add(Me.txtTargetPath, 0, 2)
        Me.tlpGeneral.Controls.Add(Me.lblPublishOptions, 0, 11)
        Me.tlpGeneral.Controls.Add(Me.tlpExpiredRemarkPublicationOffset, 0, 12)
        Me.tlpGeneral.Controls.Add(Me.tlpRemarkTags, 0, 13)
        Me.tlpGeneral.Controls.Add(Me.tlpEncryptMessageFile, 0, 17)
        Me.tlpGeneral.Name = "tlpGeneral"
        '
        'lblWindowsAuthentication
        '
        resources.ApplyResources(Me.lblWindowsAuthentication, "lblWindowsAuthentication")
        Me.lblWindowsAuthentication.Name = "lblWindowsAuthentication"
        '
        'cbxWithWebClient
        '
        resources.ApplyResources(Me.cbxWithWebClient, "cbxWithWebClient")
        Me.cbxWithWebClient.Name = "cbxWithWebClient"
        Me.cbxWithWebClient.UseVisualStyleBackColor = True
        '
        'lblPrivacy
        '
        resources.ApplyResources(Me.lblPrivacy, "lblPrivacy")
        Me.lblPrivacy.Name = "lblPrivacy"
        '
        'cbxEncryptData
        '
        resources.ApplyResources(Me.cbxEncryptData, "cbxEncryptData")
        Me.cbxEncryptData.Name = "cbxEncryptData"
        Me.cbxEncryptData.UseVisualStyleBackColor = True
        '
        'rdbWindowsAuthentication
        '
        resources.ApplyResources(Me.rdbWindowsAuthentication, "rdbWindowsAuthentication")
        Me.rdbWindowsAuthentication.Name = "rdbWindowsAuthentication"
        Me.rdbWindowsAuthentication.UseVisualStyleBackColor = True
        '
        'txtTargetPath
        '
        resources.ApplyResources(Me.txtTargetPath, "txtTargetPath")
        Me.txtTargetPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtTargetPath.Name = "txtTargetPath"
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
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.lblExpiredRemarksPublicationOffsetDescription, 1, 0)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.lblExpiredRemarksPublicationOffset, 0, 1)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.numExpiredRemarkPublicationOffset, 1, 1)
        Me.tlpExpiredRemarkPublicationOffset.Name = "tlpExpiredRemarkPublicationOffset"
        '
        'lblExpiredRemarks
        '
        resources.ApplyResources(Me.lblExpiredRemarks, "lblExpiredRemarks")
        Me.lblExpiredRemarks.Name = "lblExpiredRemarks"
        '
        'lblExpiredRemarksPublicationOffsetDescription
        '
        resources.ApplyResources(Me.lblExpiredRemarksPublicationOffsetDescription, "lblExpiredRemarksPublicationOffsetDescription")
        Me.lblExpiredRemarksPublicationOffsetDescription.Name = "lblExpiredRemarksPublicationOffsetDescription"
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
        Me.pbxEncryptionEncryptInfo.Image = My.Resources.Resources.Information
        resources.ApplyResources(Me.pbxEncryptionEncryptInfo, "pbxEncryptionEncryptInfo")
        Me.pbxEncryptionEncryptInfo.Name = "pbxEncryptionEncryptInfo"
        Me.pbxEncryptionEncryptInfo.TabStop = False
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
        Me.tlpExtended.Controls.Add(Me.txtPrePublishScript, 0, 2)
        Me.tlpExtended.Controls.Add(Me.lblPostPublishScriptPath, 0, 3)
        Me.tlpExtended.Controls.Add(Me.txtPostPublishScript, 0, 4)
        Me.tlpExtended.Name = "tlpExtended"
        '
        'lblScripts
        '
        resources.ApplyResources(Me.lblScripts, "lblScripts")
        Me.lblScripts.Name = "lblScripts"
        '
        'ofdScriptFileSelector
        '
        resources.ApplyResources(Me.ofdScriptFileSelector, "ofdScriptFileSelector")
        '
        'ofsOutputFormat
        '
        resources.ApplyResources(Me.ofsOutputFormat, "ofsOutputFormat")
        Me.ofsOutputFormat.Name = "ofsOutputFormat"
        Me.ofsOutputFormat.SelectedValue = PRIRADEX.aws.Admin.Core.OutputFormatType.[Default]
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.PublishWebDavEndpoint
        '
        'frmWebDavEndpoint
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
        Me.Name = "frmWebDavEndpoint"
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
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.tbcContentTabs.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabExtended.ResumeLayout(False)
        Me.tlpExtended.ResumeLayout(False)
        Me.tlpExtended.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents rdbAnonymousAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents lblAnonymousAuthentication As System.Windows.Forms.Label
    Friend WithEvents rdbCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents lblCredentials As System.Windows.Forms.Label
    Friend WithEvents pnlCredentials As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As EnhancedTextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As WatermarkTextBox
    Friend WithEvents tlpGeneral As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPrivacy As System.Windows.Forms.Label
    Friend WithEvents cbxEncryptData As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents tbcContentTabs As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabExtended As System.Windows.Forms.TabPage
    Friend WithEvents tlpExtended As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblScripts As System.Windows.Forms.Label
    Friend WithEvents lblPrePublishScriptPath As System.Windows.Forms.Label
    Friend WithEvents txtPrePublishScript As EnhancedTextBox
    Friend WithEvents lblPostPublishScriptPath As System.Windows.Forms.Label
    Friend WithEvents txtPostPublishScript As EnhancedTextBox
    Friend WithEvents ofdScriptFileSelector As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ofsOutputFormat As OutputFormatSelector
    Friend WithEvents cbxWithWebClient As System.Windows.Forms.CheckBox
    Friend WithEvents lblWindowsAuthentication As System.Windows.Forms.Label
    Friend WithEvents rdbWindowsAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents txtTargetPath As WatermarkTextBox
    Friend WithEvents lblPublishOptions As System.Windows.Forms.Label
    Friend WithEvents tlpExpiredRemarkPublicationOffset As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblExpiredRemarks As System.Windows.Forms.Label
    Friend WithEvents lblExpiredRemarksPublicationOffsetDescription As System.Windows.Forms.Label
    Friend WithEvents lblExpiredRemarksPublicationOffset As System.Windows.Forms.Label
    Friend WithEvents numExpiredRemarkPublicationOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents tlpRemarkTags As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblRemarkTags As System.Windows.Forms.Label
    Friend WithEvents cbxPublishRemarkTags As System.Windows.Forms.CheckBox
    Friend WithEvents tlpEncryptMessageFile As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rdbEncryptionNone As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEncryptionObfuscate As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEncryptionEncrypt As System.Windows.Forms.RadioButton
    Friend WithEvents pbxEncryptionEncryptInfo As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
