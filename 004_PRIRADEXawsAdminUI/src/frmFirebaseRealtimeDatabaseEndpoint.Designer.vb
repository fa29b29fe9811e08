<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFirebaseRealtimeDatabaseEndpoint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFirebaseRealtimeDatabaseEndpoint))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblPrePublishScriptPath = New System.Windows.Forms.Label()
        Me.txtPostPublishScript = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblPostPublishScriptPath = New System.Windows.Forms.Label()
        Me.txtPrePublishScript = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblDatabaseUrl = New System.Windows.Forms.Label()
        Me.tlpGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxSeparator = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblGeneral = New System.Windows.Forms.Label()
        Me.txtProjectId = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.txtDatabaseUrl = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.txtServiceAccountPrivateKey = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblProjectId = New System.Windows.Forms.Label()
        Me.lblServiceAccountPrivateKey = New System.Windows.Forms.Label()
        Me.lblApiKey = New System.Windows.Forms.Label()
        Me.txtApiKey = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblAppId = New System.Windows.Forms.Label()
        Me.txtServiceAccountMail = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.txtAppId = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblServiceAccountMail = New System.Windows.Forms.Label()
        Me.lblServiceAccount = New System.Windows.Forms.Label()
        Me.btnImportServiceAccountData = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPublishOptions = New System.Windows.Forms.Label()
        Me.tlpExpiredRemarkPublicationOffset = New System.Windows.Forms.TableLayoutPanel()
        Me.lblExpiredRemarks = New System.Windows.Forms.Label()
        Me.lblExpiredRemarksPublicationOffsetDescription = New System.Windows.Forms.Label()
        Me.lblExpiredRemarksPublicationOffset = New System.Windows.Forms.Label()
        Me.numExpiredRemarkPublicationOffset = New System.Windows.Forms.NumericUpDown()
        Me.lblPrivacy = New System.Windows.Forms.Label()
        Me.lblMore = New System.Windows.Forms.Label()
        Me.cbxEncryptData = New System.Windows.Forms.CheckBox()
        Me.tlpEncryptMessageFile = New System.Windows.Forms.TableLayoutPanel()
        Me.rdbEncryptionNone = New System.Windows.Forms.RadioButton()
        Me.rdbEncryptionEncryptWithSharedKey = New System.Windows.Forms.RadioButton()
        Me.rdbEncryptionEncryptWithCertificate = New System.Windows.Forms.RadioButton()
        Me.pbxEncryptionEncryptInfo = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExportClientConnectionSettings = New System.Windows.Forms.Button()
        Me.tbcContentTabs = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.tabExtended = New System.Windows.Forms.TabPage()
        Me.tlpExtended = New System.Windows.Forms.TableLayoutPanel()
        Me.lblScripts = New System.Windows.Forms.Label()
        Me.ofdScriptFileSelector = New System.Windows.Forms.OpenFileDialog()
        Me.toolTipEncryptionNoActiveCertificate = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.oftServiceAccountJsonFileSelector = New System.Windows.Forms.OpenFileDialog()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpGeneral.SuspendLayout()
        CType(Me.pbxSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tlpExpiredRemarkPublicationOffset.SuspendLayout()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpEncryptMessageFile.SuspendLayout()
        CType(Me.pbxEncryptionEncryptInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tbcContentTabs.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabExtended.SuspendLayout()
        Me.tlpExtended.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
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
        Me.tlpGeneral.SetColumnSpan(Me.Label2, 3)
        Me.Label2.Name = "Label2"
        '
        'lblDatabaseUrl
        '
        resources.ApplyResources(Me.lblDatabaseUrl, "lblDatabaseUrl")
        Me.lblDatabaseUrl.Name = "lblDatabaseUrl"
        '
        'tlpGeneral
        '
        resources.ApplyResources(Me.tlpGeneral, "tlpGeneral")
        Me.tlpGeneral.Controls.Add(Me.pbxSeparator, 1, 1)
        Me.tlpGeneral.Controls.Add(Me.Label2, 0, 0)
        Me.tlpGeneral.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.tlpGeneral.Controls.Add(Me.TableLayoutPanel1, 2, 1)
        Me.tlpGeneral.Name = "tlpGeneral"
        '
        'pbxSeparator
        '
        Me.pbxSeparator.BackgroundImage = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.SubPanelBackground
        resources.ApplyResources(Me.pbxSeparator, "pbxSeparator")
        Me.pbxSeparator.Name = "pbxSeparator"
        Me.pbxSeparator.TabStop = False
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.lblGeneral, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDatabaseUrl, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtProjectId, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDatabaseUrl, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtServiceAccountPrivateKey, 0, 14)
        Me.TableLayoutPanel2.Controls.Add(Me.lblProjectId, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.lblServiceAccountPrivateKey, 0, 13)
        Me.TableLayoutPanel2.Controls.Add(Me.lblApiKey, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.txtApiKey, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.lblAppId, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.txtServiceAccountMail, 0, 12)
        Me.TableLayoutPanel2.Controls.Add(Me.txtAppId, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.lblServiceAccountMail, 0, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.lblServiceAccount, 0, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.btnImportServiceAccountData, 0, 10)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'lblGeneral
        '
        resources.ApplyResources(Me.lblGeneral, "lblGeneral")
        Me.lblGeneral.Name = "lblGeneral"
        '
        'txtProjectId
        '
        resources.ApplyResources(Me.txtProjectId, "txtProjectId")
        Me.txtProjectId.BackColor = System.Drawing.SystemColors.Window
        Me.txtProjectId.Name = "txtProjectId"
        '
        'txtDatabaseUrl
        '
        resources.ApplyResources(Me.txtDatabaseUrl, "txtDatabaseUrl")
        Me.txtDatabaseUrl.BackColor = System.Drawing.SystemColors.Window
        Me.txtDatabaseUrl.Name = "txtDatabaseUrl"
        '
        'txtServiceAccountPrivateKey
        '
        resources.ApplyResources(Me.txtServiceAccountPrivateKey, "txtServiceAccountPrivateKey")
        Me.txtServiceAccountPrivateKey.BackColor = System.Drawing.SystemColors.Window
        Me.txtServiceAccountPrivateKey.Name = "txtServiceAccountPrivateKey"
        Me.txtServiceAccountPrivateKey.UseSystemPasswordChar = True
        '
        'lblProjectId
        '
        resources.ApplyResources(Me.lblProjectId, "lblProjectId")
        Me.lblProjectId.Name = "lblProjectId"
        '
        'lblServiceAccountPrivateKey
        '
        resources.ApplyResources(Me.lblServiceAccountPrivateKey, "lblServiceAccountPrivateKey")
        Me.lblServiceAccountPrivateKey.Name = "lblServiceAccountPrivateKey"
        '
        'lblApiKey
        '
        resources.ApplyResources(Me.lblApiKey, "lblApiKey")
        Me.lblApiKey.Name = "lblApiKey"
        '
        'txtApiKey
        '
        resources.ApplyResources(Me.txtApiKey, "txtApiKey")
        Me.txtApiKey.BackColor = System.Drawing.SystemColors.Window
        Me.txtApiKey.Name = "txtApiKey"
        Me.txtApiKey.UseSystemPasswordChar = True
        '
        'lblAppId
        '
        resources.ApplyResources(Me.lblAppId, "lblAppId")
        Me.lblAppId.Name = "lblAppId"
        '
        'txtServiceAccountMail
        '
        resources.ApplyResources(Me.txtServiceAccountMail, "txtServiceAccountMail")
        Me.txtServiceAccountMail.BackColor = System.Drawing.SystemColors.Window
        Me.txtServiceAccountMail.Name = "txtServiceAccountMail"
        '
        'txtAppId
        '
        resources.ApplyResources(Me.txtAppId, "txtAppId")
        Me.txtAppId.BackColor = System.Drawing.SystemColors.Window
        Me.txtAppId.Name = "txtAppId"
        '
        'lblServiceAccountMail
        '
        resources.ApplyResources(Me.lblServiceAccountMail, "lblServiceAccountMail")
        Me.lblServiceAccountMail.Name = "lblServiceAccountMail"
        '
        'lblServiceAccount
        '
        resources.ApplyResources(Me.lblServiceAccount, "lblServiceAccount")
        Me.lblServiceAccount.Name = "lblServiceAccount"
        '
        'btnImportServiceAccountData
        '
        resources.ApplyResources(Me.btnImportServiceAccountData, "btnImportServiceAccountData")
        Me.btnImportServiceAccountData.Name = "btnImportServiceAccountData"
        Me.btnImportServiceAccountData.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.lblPublishOptions, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tlpExpiredRemarkPublicationOffset, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPrivacy, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMore, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxEncryptData, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tlpEncryptMessageFile, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 7)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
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
        'lblPrivacy
        '
        resources.ApplyResources(Me.lblPrivacy, "lblPrivacy")
        Me.lblPrivacy.Name = "lblPrivacy"
        '
        'lblMore
        '
        resources.ApplyResources(Me.lblMore, "lblMore")
        Me.lblMore.Name = "lblMore"
        '
        'cbxEncryptData
        '
        resources.ApplyResources(Me.cbxEncryptData, "cbxEncryptData")
        Me.cbxEncryptData.Name = "cbxEncryptData"
        Me.cbxEncryptData.UseVisualStyleBackColor = True
        '
        'tlpEncryptMessageFile
        '
        resources.ApplyResources(Me.tlpEncryptMessageFile, "tlpEncryptMessageFile")
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionNone, 0, 0)
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionEncryptWithSharedKey, 0, 1)
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionEncryptWithCertificate, 0, 2)
        Me.tlpEncryptMessageFile.Controls.Add(Me.pbxEncryptionEncryptInfo, 1, 2)
        Me.tlpEncryptMessageFile.Name = "tlpEncryptMessageFile"
        '
        'rdbEncryptionNone
        '
        resources.ApplyResources(Me.rdbEncryptionNone, "rdbEncryptionNone")
        Me.tlpEncryptMessageFile.SetColumnSpan(Me.rdbEncryptionNone, 2)
        Me.rdbEncryptionNone.Name = "rdbEncryptionNone"
        Me.rdbEncryptionNone.UseVisualStyleBackColor = True
        '
        'rdbEncryptionEncryptWithSharedKey
        '
        resources.ApplyResources(Me.rdbEncryptionEncryptWithSharedKey, "rdbEncryptionEncryptWithSharedKey")
        Me.tlpEncryptMessageFile.SetColumnSpan(Me.rdbEncryptionEncryptWithSharedKey, 2)
        Me.rdbEncryptionEncryptWithSharedKey.Name = "rdbEncryptionEncryptWithSharedKey"
        Me.rdbEncryptionEncryptWithSharedKey.UseVisualStyleBackColor = True
        '
        'rdbEncryptionEncryptWithCertificate
        '
        resources.ApplyResources(Me.rdbEncryptionEncryptWithCertificate, "rdbEncryptionEncryptWithCertificate")
        Me.rdbEncryptionEncryptWithCertificate.Name = "rdbEncryptionEncryptWithCertificate"
        Me.rdbEncryptionEncryptWithCertificate.UseVisualStyleBackColor = True
        '
        'pbxEncryptionEncryptInfo
        '
        Me.pbxEncryptionEncryptInfo.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Information
        resources.ApplyResources(Me.pbxEncryptionEncryptInfo, "pbxEncryptionEncryptInfo")
        Me.pbxEncryptionEncryptInfo.Name = "pbxEncryptionEncryptInfo"
        Me.pbxEncryptionEncryptInfo.TabStop = False
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.btnExportClientConnectionSettings, 0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'btnExportClientConnectionSettings
        '
        resources.ApplyResources(Me.btnExportClientConnectionSettings, "btnExportClientConnectionSettings")
        Me.btnExportClientConnectionSettings.Name = "btnExportClientConnectionSettings"
        Me.btnExportClientConnectionSettings.UseVisualStyleBackColor = True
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
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.tbcContentTabs, 0, 0)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 1)
        Me.tlpMain.Name = "tlpMain"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSave, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.PublishFirebaseRealtimeDatabaseEndpoint
        '
        'oftServiceAccountJsonFileSelector
        '
        Me.oftServiceAccountJsonFileSelector.DefaultExt = "json"
        resources.ApplyResources(Me.oftServiceAccountJsonFileSelector, "oftServiceAccountJsonFileSelector")
        '
        'frmFirebaseRealtimeDatabaseEndpoint
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFirebaseRealtimeDatabaseEndpoint"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpGeneral.ResumeLayout(False)
        Me.tlpGeneral.PerformLayout()
        CType(Me.pbxSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tlpExpiredRemarkPublicationOffset.ResumeLayout(False)
        Me.tlpExpiredRemarkPublicationOffset.PerformLayout()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpEncryptMessageFile.ResumeLayout(False)
        Me.tlpEncryptMessageFile.PerformLayout()
        CType(Me.pbxEncryptionEncryptInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.tbcContentTabs.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabExtended.ResumeLayout(False)
        Me.tlpExtended.ResumeLayout(False)
        Me.tlpExtended.PerformLayout()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents errProvider As ErrorProvider
    Friend WithEvents Label2 As Label
    Friend WithEvents lblDatabaseUrl As Label
    Friend WithEvents tlpGeneral As TableLayoutPanel
    Friend WithEvents lblPrivacy As Label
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
    Friend WithEvents txtDatabaseUrl As WatermarkTextBox
    Friend WithEvents lblPublishOptions As Label
    Friend WithEvents tlpEncryptMessageFile As TableLayoutPanel
    Friend WithEvents rdbEncryptionNone As RadioButton
    Friend WithEvents rdbEncryptionEncryptWithSharedKey As RadioButton
    Friend WithEvents rdbEncryptionEncryptWithCertificate As RadioButton
    Friend WithEvents pbxEncryptionEncryptInfo As PictureBox
    Friend WithEvents toolTipEncryptionNoActiveCertificate As ToolTip
    Friend WithEvents txtApiKey As WatermarkTextBox
    Friend WithEvents lblApiKey As Label
    Friend WithEvents txtAppId As WatermarkTextBox
    Friend WithEvents lblAppId As Label
    Friend WithEvents lblServiceAccount As Label
    Friend WithEvents btnImportServiceAccountData As Button
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents txtServiceAccountPrivateKey As WatermarkTextBox
    Friend WithEvents lblServiceAccountPrivateKey As Label
    Friend WithEvents txtServiceAccountMail As WatermarkTextBox
    Friend WithEvents lblServiceAccountMail As Label
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents lblMore As Label
    Friend WithEvents cbxEncryptData As CheckBox
    Friend WithEvents tlpExpiredRemarkPublicationOffset As TableLayoutPanel
    Friend WithEvents lblExpiredRemarks As Label
    Friend WithEvents lblExpiredRemarksPublicationOffsetDescription As Label
    Friend WithEvents lblExpiredRemarksPublicationOffset As Label
    Friend WithEvents numExpiredRemarkPublicationOffset As NumericUpDown
    Friend WithEvents lblGeneral As Label
    Friend WithEvents oftServiceAccountJsonFileSelector As OpenFileDialog
    Friend WithEvents txtProjectId As WatermarkTextBox
    Friend WithEvents lblProjectId As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents pbxSeparator As PictureBox
    Friend WithEvents btnExportClientConnectionSettings As Button
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
End Class
