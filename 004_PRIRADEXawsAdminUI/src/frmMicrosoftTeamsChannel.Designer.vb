<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMicrosoftTeamsChannel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMicrosoftTeamsChannel))
        Me.txtNotice = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbChannelType = New System.Windows.Forms.ComboBox()
        Me.lblChannelType = New System.Windows.Forms.Label()
        Me.tlpEndOfSupportWarning = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxWarning = New System.Windows.Forms.PictureBox()
        Me.lblEndOfSupportTitle = New System.Windows.Forms.Label()
        Me.lblEndOfSupprtInfo = New System.Windows.Forms.Label()
        Me.lnkFurtherInformation = New System.Windows.Forms.LinkLabel()
        Me.tlpEndOfSupportWarningBorder = New System.Windows.Forms.TableLayoutPanel()
        Me.txtUri = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblUri = New System.Windows.Forms.Label()
        Me.cbxTimezones = New System.Windows.Forms.ComboBox()
        Me.lblTimezone = New System.Windows.Forms.Label()
        Me.txtName = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.cbxLanguages = New System.Windows.Forms.ComboBox()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.cmsCertificates = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmActivateCertificate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExportCertificate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExportCertificatePublicKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemoveCertificates = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCertificatesSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmGenerateCertificate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmImportCertificate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ofdCertificate = New System.Windows.Forms.OpenFileDialog()
        Me.sfdCertificate = New System.Windows.Forms.SaveFileDialog()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.tlpEndOfSupportWarning.SuspendLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFooter.SuspendLayout()
        Me.cmsCertificates.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtNotice
        '
        resources.ApplyResources(Me.txtNotice, "txtNotice")
        Me.errProvider.SetIconAlignment(Me.txtNotice, CType(resources.GetObject("txtNotice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtNotice.Name = "txtNotice"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.cmbChannelType, 0, 5)
        Me.tlpContent.Controls.Add(Me.lblChannelType, 0, 4)
        Me.tlpContent.Controls.Add(Me.tlpEndOfSupportWarning, 0, 0)
        Me.tlpContent.Controls.Add(Me.txtUri, 0, 7)
        Me.tlpContent.Controls.Add(Me.lblUri, 0, 6)
        Me.tlpContent.Controls.Add(Me.cbxTimezones, 0, 11)
        Me.tlpContent.Controls.Add(Me.lblTimezone, 0, 10)
        Me.tlpContent.Controls.Add(Me.txtName, 0, 3)
        Me.tlpContent.Controls.Add(Me.lblName, 0, 2)
        Me.tlpContent.Controls.Add(Me.txtNotice, 0, 13)
        Me.tlpContent.Controls.Add(Me.lblDescription, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblNotice, 0, 12)
        Me.tlpContent.Controls.Add(Me.tlpFooter, 0, 14)
        Me.tlpContent.Controls.Add(Me.cbxLanguages, 0, 9)
        Me.tlpContent.Controls.Add(Me.lblLanguage, 0, 8)
        Me.errProvider.SetIconAlignment(Me.tlpContent, CType(resources.GetObject("tlpContent.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.tlpContent.Name = "tlpContent"
        '
        'cmbChannelType
        '
        Me.cmbChannelType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChannelType.FormattingEnabled = True
        Me.errProvider.SetIconAlignment(Me.cmbChannelType, CType(resources.GetObject("cmbChannelType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.cmbChannelType, "cmbChannelType")
        Me.cmbChannelType.Name = "cmbChannelType"
        '
        'lblChannelType
        '
        resources.ApplyResources(Me.lblChannelType, "lblChannelType")
        Me.errProvider.SetIconAlignment(Me.lblChannelType, CType(resources.GetObject("lblChannelType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblChannelType.Name = "lblChannelType"
        '
        'tlpEndOfSupportWarning
        '
        resources.ApplyResources(Me.tlpEndOfSupportWarning, "tlpEndOfSupportWarning")
        Me.tlpEndOfSupportWarning.BackColor = System.Drawing.SystemColors.Info
        Me.tlpEndOfSupportWarning.Controls.Add(Me.pbxWarning, 0, 0)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.lblEndOfSupportTitle, 1, 0)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.lblEndOfSupprtInfo, 1, 1)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.lnkFurtherInformation, 1, 2)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.tlpEndOfSupportWarningBorder, 0, 3)
        Me.errProvider.SetIconAlignment(Me.tlpEndOfSupportWarning, CType(resources.GetObject("tlpEndOfSupportWarning.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.tlpEndOfSupportWarning.Name = "tlpEndOfSupportWarning"
        '
        'pbxWarning
        '
        Me.errProvider.SetIconAlignment(Me.pbxWarning, CType(resources.GetObject("pbxWarning.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.pbxWarning.Image = My.Resources.Resources.Warning
        resources.ApplyResources(Me.pbxWarning, "pbxWarning")
        Me.pbxWarning.Name = "pbxWarning"
        Me.pbxWarning.TabStop = False
        '
        'lblEndOfSupportTitle
        '
        resources.ApplyResources(Me.lblEndOfSupportTitle, "lblEndOfSupportTitle")
        Me.errProvider.SetIconAlignment(Me.lblEndOfSupportTitle, CType(resources.GetObject("lblEndOfSupportTitle.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblEndOfSupportTitle.Name = "lblEndOfSupportTitle"
        '
        'lblEndOfSupprtInfo
        '
        resources.ApplyResources(Me.lblEndOfSupprtInfo, "lblEndOfSupprtInfo")
        Me.errProvider.SetIconAlignment(Me.lblEndOfSupprtInfo, CType(resources.GetObject("lblEndOfSupprtInfo.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblEndOfSupprtInfo.Name = "lblEndOfSupprtInfo"
        '
        'lnkFurtherInformation
        '
        Me.lnkFurtherInformation.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkFurtherInformation, "lnkFurtherInformation")
        Me.errProvider.SetIconAlignment(Me.lnkFurtherInformation, CType(resources.GetObject("lnkFurtherInformation.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lnkFurtherInformation.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkFurtherInformation.Name = "lnkFurtherInformation"
        Me.lnkFurtherInformation.TabStop = True
        Me.lnkFurtherInformation.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'tlpEndOfSupportWarningBorder
        '
        resources.ApplyResources(Me.tlpEndOfSupportWarningBorder, "tlpEndOfSupportWarningBorder")
        Me.tlpEndOfSupportWarningBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.tlpEndOfSupportWarning.SetColumnSpan(Me.tlpEndOfSupportWarningBorder, 2)
        Me.errProvider.SetIconAlignment(Me.tlpEndOfSupportWarningBorder, CType(resources.GetObject("tlpEndOfSupportWarningBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.tlpEndOfSupportWarningBorder.Name = "tlpEndOfSupportWarningBorder"
        '
        'txtUri
        '
        resources.ApplyResources(Me.txtUri, "txtUri")
        Me.errProvider.SetIconAlignment(Me.txtUri, CType(resources.GetObject("txtUri.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtUri.Name = "txtUri"
        '
        'lblUri
        '
        resources.ApplyResources(Me.lblUri, "lblUri")
        Me.errProvider.SetIconAlignment(Me.lblUri, CType(resources.GetObject("lblUri.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblUri.Name = "lblUri"
        '
        'cbxTimezones
        '
        Me.cbxTimezones.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.errProvider.SetIconAlignment(Me.cbxTimezones, CType(resources.GetObject("cbxTimezones.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.cbxTimezones, "cbxTimezones")
        Me.cbxTimezones.Name = "cbxTimezones"
        '
        'lblTimezone
        '
        resources.ApplyResources(Me.lblTimezone, "lblTimezone")
        Me.errProvider.SetIconAlignment(Me.lblTimezone, CType(resources.GetObject("lblTimezone.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblTimezone.Name = "lblTimezone"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.errProvider.SetIconAlignment(Me.txtName, CType(resources.GetObject("txtName.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtName.Name = "txtName"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.errProvider.SetIconAlignment(Me.lblName, CType(resources.GetObject("lblName.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblName.Name = "lblName"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.errProvider.SetIconAlignment(Me.lblDescription, CType(resources.GetObject("lblDescription.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblDescription.Name = "lblDescription"
        '
        'lblNotice
        '
        resources.ApplyResources(Me.lblNotice, "lblNotice")
        Me.errProvider.SetIconAlignment(Me.lblNotice, CType(resources.GetObject("lblNotice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblNotice.Name = "lblNotice"
        '
        'tlpFooter
        '
        resources.ApplyResources(Me.tlpFooter, "tlpFooter")
        Me.tlpFooter.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFooter.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFooter.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFooter.Controls.Add(Me.btnSave, 1, 0)
        Me.errProvider.SetIconAlignment(Me.tlpFooter, CType(resources.GetObject("tlpFooter.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.tlpFooter.Name = "tlpFooter"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.errProvider.SetIconAlignment(Me.lnkHelp, CType(resources.GetObject("lnkHelp.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.MicrosoftTeamsChannel
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.errProvider.SetIconAlignment(Me.btnCancel, CType(resources.GetObject("btnCancel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.errProvider.SetIconAlignment(Me.btnSave, CType(resources.GetObject("btnSave.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'cbxLanguages
        '
        Me.cbxLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.errProvider.SetIconAlignment(Me.cbxLanguages, CType(resources.GetObject("cbxLanguages.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.cbxLanguages, "cbxLanguages")
        Me.cbxLanguages.Name = "cbxLanguages"
        '
        'lblLanguage
        '
        resources.ApplyResources(Me.lblLanguage, "lblLanguage")
        Me.errProvider.SetIconAlignment(Me.lblLanguage, CType(resources.GetObject("lblLanguage.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblLanguage.Name = "lblLanguage"
        '
        'cmsCertificates
        '
        Me.errProvider.SetIconAlignment(Me.cmsCertificates, CType(resources.GetObject("cmsCertificates.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.cmsCertificates.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmActivateCertificate, Me.tsmExportCertificate, Me.tsmExportCertificatePublicKey, Me.tsmRemoveCertificates, Me.tsmCertificatesSeparator1, Me.tsmGenerateCertificate, Me.tsmImportCertificate})
        Me.cmsCertificates.Name = "cmsCertificates"
        resources.ApplyResources(Me.cmsCertificates, "cmsCertificates")
        '
        'tsmActivateCertificate
        '
        Me.tsmActivateCertificate.Image = My.Resources.Resources.BulletGreen
        Me.tsmActivateCertificate.Name = "tsmActivateCertificate"
        resources.ApplyResources(Me.tsmActivateCertificate, "tsmActivateCertificate")
        '
        'tsmExportCertificate
        '
        Me.tsmExportCertificate.Image = My.Resources.Resources.ArrowRight
        Me.tsmExportCertificate.Name = "tsmExportCertificate"
        resources.ApplyResources(Me.tsmExportCertificate, "tsmExportCertificate")
        '
        'tsmExportCertificatePublicKey
        '
        Me.tsmExportCertificatePublicKey.Image = My.Resources.Resources.ArrowRight
        Me.tsmExportCertificatePublicKey.Name = "tsmExportCertificatePublicKey"
        resources.ApplyResources(Me.tsmExportCertificatePublicKey, "tsmExportCertificatePublicKey")
        '
        'tsmRemoveCertificates
        '
        Me.tsmRemoveCertificates.Image = My.Resources.Resources.Delete
        Me.tsmRemoveCertificates.Name = "tsmRemoveCertificates"
        resources.ApplyResources(Me.tsmRemoveCertificates, "tsmRemoveCertificates")
        '
        'tsmCertificatesSeparator1
        '
        Me.tsmCertificatesSeparator1.Name = "tsmCertificatesSeparator1"
        resources.ApplyResources(Me.tsmCertificatesSeparator1, "tsmCertificatesSeparator1")
        '
        'tsmGenerateCertificate
        '
        Me.tsmGenerateCertificate.Image = My.Resources.Resources.Add
        Me.tsmGenerateCertificate.Name = "tsmGenerateCertificate"
        resources.ApplyResources(Me.tsmGenerateCertificate, "tsmGenerateCertificate")
        '
        'tsmImportCertificate
        '
        Me.tsmImportCertificate.Image = My.Resources.Resources.Import
        Me.tsmImportCertificate.Name = "tsmImportCertificate"
        resources.ApplyResources(Me.tsmImportCertificate, "tsmImportCertificate")
        '
        'ofdCertificate
        '
        Me.ofdCertificate.DefaultExt = "p12"
        '
        'sfdCertificate
        '
        Me.sfdCertificate.DefaultExt = "p12"
        '
        'frmMicrosoftTeamsChannel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMicrosoftTeamsChannel"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpEndOfSupportWarning.ResumeLayout(False)
        Me.tlpEndOfSupportWarning.PerformLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFooter.ResumeLayout(False)
        Me.tlpFooter.PerformLayout()
        Me.cmsCertificates.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtNotice As EnhancedTextBox
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents ofdCertificate As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdCertificate As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtName As EnhancedTextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents cmsCertificates As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmActivateCertificate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExportCertificate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExportCertificatePublicKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRemoveCertificates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCertificatesSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmGenerateCertificate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmImportCertificate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCancel As Button
    Friend WithEvents tlpFooter As TableLayoutPanel
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents btnSave As Button
    Friend WithEvents lblLanguage As Label
    Friend WithEvents cbxLanguages As ComboBox
    Friend WithEvents txtUri As EnhancedTextBox
    Friend WithEvents lblUri As Label
    Friend WithEvents cbxTimezones As ComboBox
    Friend WithEvents lblTimezone As Label
    Friend WithEvents tlpEndOfSupportWarning As TableLayoutPanel
    Friend WithEvents pbxWarning As PictureBox
    Friend WithEvents lblEndOfSupportTitle As Label
    Friend WithEvents lblEndOfSupprtInfo As Label
    Friend WithEvents lnkFurtherInformation As LinkLabel
    Friend WithEvents tlpEndOfSupportWarningBorder As TableLayoutPanel
    Friend WithEvents cmbChannelType As ComboBox
    Friend WithEvents lblChannelType As Label
End Class
