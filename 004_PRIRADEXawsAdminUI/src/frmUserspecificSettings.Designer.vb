<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmUserspecificSettings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserspecificSettings))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.ofdClient = New System.Windows.Forms.OpenFileDialog()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tbcSettings = New PRIRADEX.aws.Admin.UI.EnhancedTabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.tlpGeneralContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.cbxTutorial = New System.Windows.Forms.CheckBox()
        Me.cbxLanguages = New System.Windows.Forms.ComboBox()
        Me.cbxCheckForUpdate = New System.Windows.Forms.CheckBox()
        Me.lblLanguageAfterRestart = New System.Windows.Forms.Label()
        Me.tabPreview = New System.Windows.Forms.TabPage()
        Me.tlpPreviewSettingsContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblClientPath = New System.Windows.Forms.Label()
        Me.txtClientParameters = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtClientPath = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.btnClientPath = New System.Windows.Forms.Button()
        Me.btnSkinPath = New System.Windows.Forms.Button()
        Me.lblSkinPath = New System.Windows.Forms.Label()
        Me.txtSkinPath = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.tbcSettings.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tlpGeneralContent.SuspendLayout()
        Me.tabPreview.SuspendLayout()
        Me.tlpPreviewSettingsContent.SuspendLayout()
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
        'ofdClient
        '
        Me.ofdClient.DefaultExt = "exe"
        Me.ofdClient.FileName = "PRIRADEX.aws.Client.exe"
        resources.ApplyResources(Me.ofdClient, "ofdClient")
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.tbcSettings, 0, 0)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 1)
        Me.tlpMain.Name = "tlpMain"
        '
        'tbcSettings
        '
        Me.tbcSettings.Controls.Add(Me.tabGeneral)
        Me.tbcSettings.Controls.Add(Me.tabPreview)
        resources.ApplyResources(Me.tbcSettings, "tbcSettings")
        Me.tbcSettings.Name = "tbcSettings"
        Me.tbcSettings.SelectedIndex = 0
        Me.tbcSettings.TabHeadersVisible = True
        '
        'tabGeneral
        '
        Me.tabGeneral.BackColor = System.Drawing.SystemColors.Window
        Me.tabGeneral.Controls.Add(Me.tlpGeneralContent)
        resources.ApplyResources(Me.tabGeneral, "tabGeneral")
        Me.tabGeneral.Name = "tabGeneral"
        '
        'tlpGeneralContent
        '
        resources.ApplyResources(Me.tlpGeneralContent, "tlpGeneralContent")
        Me.tlpGeneralContent.Controls.Add(Me.lblLanguage, 0, 0)
        Me.tlpGeneralContent.Controls.Add(Me.cbxTutorial, 0, 4)
        Me.tlpGeneralContent.Controls.Add(Me.cbxLanguages, 0, 1)
        Me.tlpGeneralContent.Controls.Add(Me.cbxCheckForUpdate, 0, 3)
        Me.tlpGeneralContent.Controls.Add(Me.lblLanguageAfterRestart, 0, 2)
        Me.tlpGeneralContent.Name = "tlpGeneralContent"
        '
        'lblLanguage
        '
        resources.ApplyResources(Me.lblLanguage, "lblLanguage")
        Me.lblLanguage.Name = "lblLanguage"
        '
        'cbxTutorial
        '
        resources.ApplyResources(Me.cbxTutorial, "cbxTutorial")
        Me.cbxTutorial.Checked = True
        Me.cbxTutorial.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxTutorial.Name = "cbxTutorial"
        Me.cbxTutorial.UseVisualStyleBackColor = True
        '
        'cbxLanguages
        '
        Me.cbxLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxLanguages.FormattingEnabled = True
        resources.ApplyResources(Me.cbxLanguages, "cbxLanguages")
        Me.cbxLanguages.Name = "cbxLanguages"
        '
        'cbxCheckForUpdate
        '
        resources.ApplyResources(Me.cbxCheckForUpdate, "cbxCheckForUpdate")
        Me.cbxCheckForUpdate.Checked = True
        Me.cbxCheckForUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxCheckForUpdate.Name = "cbxCheckForUpdate"
        Me.cbxCheckForUpdate.UseVisualStyleBackColor = True
        '
        'lblLanguageAfterRestart
        '
        resources.ApplyResources(Me.lblLanguageAfterRestart, "lblLanguageAfterRestart")
        Me.lblLanguageAfterRestart.ForeColor = System.Drawing.Color.Gray
        Me.lblLanguageAfterRestart.Name = "lblLanguageAfterRestart"
        '
        'tabPreview
        '
        Me.tabPreview.BackColor = System.Drawing.SystemColors.Window
        Me.tabPreview.Controls.Add(Me.tlpPreviewSettingsContent)
        resources.ApplyResources(Me.tabPreview, "tabPreview")
        Me.tabPreview.Name = "tabPreview"
        '
        'tlpPreviewSettingsContent
        '
        resources.ApplyResources(Me.tlpPreviewSettingsContent, "tlpPreviewSettingsContent")
        Me.tlpPreviewSettingsContent.Controls.Add(Me.lblClientPath, 0, 0)
        Me.tlpPreviewSettingsContent.Controls.Add(Me.txtClientParameters, 0, 5)
        Me.tlpPreviewSettingsContent.Controls.Add(Me.Label2, 0, 4)
        Me.tlpPreviewSettingsContent.Controls.Add(Me.txtClientPath, 0, 1)
        Me.tlpPreviewSettingsContent.Controls.Add(Me.btnClientPath, 1, 1)
        Me.tlpPreviewSettingsContent.Controls.Add(Me.btnSkinPath, 1, 3)
        Me.tlpPreviewSettingsContent.Controls.Add(Me.lblSkinPath, 0, 2)
        Me.tlpPreviewSettingsContent.Controls.Add(Me.txtSkinPath, 0, 3)
        Me.tlpPreviewSettingsContent.Name = "tlpPreviewSettingsContent"
        '
        'lblClientPath
        '
        resources.ApplyResources(Me.lblClientPath, "lblClientPath")
        Me.lblClientPath.Name = "lblClientPath"
        '
        'txtClientParameters
        '
        resources.ApplyResources(Me.txtClientParameters, "txtClientParameters")
        Me.tlpPreviewSettingsContent.SetColumnSpan(Me.txtClientParameters, 2)
        Me.txtClientParameters.Name = "txtClientParameters"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtClientPath
        '
        resources.ApplyResources(Me.txtClientPath, "txtClientPath")
        Me.txtClientPath.Name = "txtClientPath"
        '
        'btnClientPath
        '
        resources.ApplyResources(Me.btnClientPath, "btnClientPath")
        Me.btnClientPath.Name = "btnClientPath"
        Me.btnClientPath.UseVisualStyleBackColor = True
        '
        'btnSkinPath
        '
        resources.ApplyResources(Me.btnSkinPath, "btnSkinPath")
        Me.btnSkinPath.Name = "btnSkinPath"
        Me.btnSkinPath.UseVisualStyleBackColor = True
        '
        'lblSkinPath
        '
        resources.ApplyResources(Me.lblSkinPath, "lblSkinPath")
        Me.lblSkinPath.Name = "lblSkinPath"
        '
        'txtSkinPath
        '
        resources.ApplyResources(Me.txtSkinPath, "txtSkinPath")
        Me.txtSkinPath.Name = "txtSkinPath"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSave, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = Core.Help.HelpLinkType.Settings
        '
        'frmUserspecificSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserspecificSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tbcSettings.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tlpGeneralContent.ResumeLayout(False)
        Me.tlpGeneralContent.PerformLayout()
        Me.tabPreview.ResumeLayout(False)
        Me.tlpPreviewSettingsContent.ResumeLayout(False)
        Me.tlpPreviewSettingsContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbcSettings As EnhancedTabControl
    Friend WithEvents tabGeneral As TabPage
    Friend WithEvents tabPreview As TabPage
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents cbxLanguages As ComboBox
    Friend WithEvents btnClientPath As Button
    Friend WithEvents txtClientPath As EnhancedTextBox
    Friend WithEvents lblClientPath As Label
    Friend WithEvents ofdClient As OpenFileDialog
    Friend WithEvents cbxCheckForUpdate As CheckBox
    Friend WithEvents cbxTutorial As CheckBox
    Friend WithEvents lblLanguage As Label
    Friend WithEvents btnSkinPath As Button
    Friend WithEvents txtSkinPath As EnhancedTextBox
    Friend WithEvents lblSkinPath As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtClientParameters As EnhancedTextBox
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents errProvider As ErrorProvider
    Friend WithEvents TextBox1 As EnhancedTextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents tlpPreviewSettingsContent As TableLayoutPanel
    Friend WithEvents tlpGeneralContent As TableLayoutPanel
    Friend WithEvents lblLanguageAfterRestart As Label
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents tlpFormActions As TableLayoutPanel
End Class
