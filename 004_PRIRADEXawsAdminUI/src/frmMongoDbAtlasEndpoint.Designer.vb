<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMongoDbAtlasEndpoint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMongoDbAtlasEndpoint))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblPrePublishScriptPath = New System.Windows.Forms.Label()
        Me.txtPostPublishScript = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblPostPublishScriptPath = New System.Windows.Forms.Label()
        Me.txtPrePublishScript = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.tbcContentTabs = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpEncryptMessageFile = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPrivacy = New System.Windows.Forms.Label()
        Me.rdbEncryptionNone = New System.Windows.Forms.RadioButton()
        Me.rdbEncryptionEncryptWithSharedKey = New System.Windows.Forms.RadioButton()
        Me.rdbEncryptionEncrypt = New System.Windows.Forms.RadioButton()
        Me.pbxEncryptionEncryptInfo = New System.Windows.Forms.PictureBox()
        Me.tlpExpiredRemarkPublicationOffset = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPublishOptions = New System.Windows.Forms.Label()
        Me.lblExpiredRemarks = New System.Windows.Forms.Label()
        Me.lblExpiredRemarksPublicationOffsetDescription = New System.Windows.Forms.Label()
        Me.lblExpiredRemarksPublicationOffset = New System.Windows.Forms.Label()
        Me.numExpiredRemarkPublicationOffset = New System.Windows.Forms.NumericUpDown()
        Me.tplAzureData = New System.Windows.Forms.TableLayoutPanel()
        Me.txtClientSdkBaseUrl = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.txtApplicationId = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblApplicationId = New System.Windows.Forms.Label()
        Me.txtDataApiUrl = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblDataApiUrl = New System.Windows.Forms.Label()
        Me.txtClientApiKey = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblClientApiKey = New System.Windows.Forms.Label()
        Me.txtAdminApiKey = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblAdminApiKey = New System.Windows.Forms.Label()
        Me.tlpAzureContainerUrl = New System.Windows.Forms.TableLayoutPanel()
        Me.txtDataSource = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblDataSource = New System.Windows.Forms.Label()
        Me.txtDatabaseName = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.lblCollectionName = New System.Windows.Forms.Label()
        Me.txtCollectionName = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblDatabaseName = New System.Windows.Forms.Label()
        Me.lblClientSdkBaseUrl = New System.Windows.Forms.Label()
        Me.lblCommonInfo = New System.Windows.Forms.Label()
        Me.lblMore = New System.Windows.Forms.Label()
        Me.tlpTestConnection = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlConnectionTest = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkStatus = New System.Windows.Forms.LinkLabel()
        Me.pbxStatus = New System.Windows.Forms.PictureBox()
        Me.btnConnectionTest = New System.Windows.Forms.Button()
        Me.tlpExportClientConnectionSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExportClientConnectionSettings = New System.Windows.Forms.Button()
        Me.tabExtended = New System.Windows.Forms.TabPage()
        Me.tlpExtended = New System.Windows.Forms.TableLayoutPanel()
        Me.rdbProxySourceSpecific = New System.Windows.Forms.RadioButton()
        Me.rdbProxySourceAutoDetect = New System.Windows.Forms.RadioButton()
        Me.lblScripts = New System.Windows.Forms.Label()
        Me.lblProxyCaption = New System.Windows.Forms.Label()
        Me.rdbProxySourceNone = New System.Windows.Forms.RadioButton()
        Me.tlpProxySpecificSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.rdbProxySpecificCredentialsSpecific = New System.Windows.Forms.RadioButton()
        Me.rdbProxySpecificCredentialsNone = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tlpProxySpecificCredentialsSpecificSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.txtProxySpecificPassword = New PRIRADEX.Utils.UI.Forms.WatermarkTextBox()
        Me.lblProxyPassword = New System.Windows.Forms.Label()
        Me.lblProxyUsername = New System.Windows.Forms.Label()
        Me.txtProxySpecificUsername = New PRIRADEX.Utils.UI.Forms.WatermarkTextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblProxyPort = New System.Windows.Forms.Label()
        Me.lblProxyAddress = New System.Windows.Forms.Label()
        Me.txtProxySpecificAddress = New PRIRADEX.Utils.UI.Forms.WatermarkTextBox()
        Me.numProxyPort = New System.Windows.Forms.NumericUpDown()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.ofdScriptFileSelector = New System.Windows.Forms.OpenFileDialog()
        Me.toolTipEncryptionNoActiveCertificate = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel4.SuspendLayout()
        Me.tbcContentTabs.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tlpEncryptMessageFile.SuspendLayout()
        CType(Me.pbxEncryptionEncryptInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpExpiredRemarkPublicationOffset.SuspendLayout()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tplAzureData.SuspendLayout()
        Me.tlpAzureContainerUrl.SuspendLayout()
        Me.tlpTestConnection.SuspendLayout()
        Me.pnlConnectionTest.SuspendLayout()
        CType(Me.pbxStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpExportClientConnectionSettings.SuspendLayout()
        Me.tabExtended.SuspendLayout()
        Me.tlpExtended.SuspendLayout()
        Me.tlpProxySpecificSettings.SuspendLayout()
        Me.tlpProxySpecificCredentialsSpecificSettings.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.numProxyPort, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tabGeneral.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.tabGeneral, "tabGeneral")
        Me.tabGeneral.Name = "tabGeneral"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.tlpEncryptMessageFile, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tlpExpiredRemarkPublicationOffset, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tplAzureData, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCommonInfo, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMore, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.tlpTestConnection, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.tlpExportClientConnectionSettings, 0, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'tlpEncryptMessageFile
        '
        resources.ApplyResources(Me.tlpEncryptMessageFile, "tlpEncryptMessageFile")
        Me.tlpEncryptMessageFile.Controls.Add(Me.lblPrivacy, 0, 0)
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionNone, 0, 1)
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionEncryptWithSharedKey, 0, 2)
        Me.tlpEncryptMessageFile.Controls.Add(Me.rdbEncryptionEncrypt, 0, 3)
        Me.tlpEncryptMessageFile.Controls.Add(Me.pbxEncryptionEncryptInfo, 1, 3)
        Me.tlpEncryptMessageFile.Name = "tlpEncryptMessageFile"
        '
        'lblPrivacy
        '
        resources.ApplyResources(Me.lblPrivacy, "lblPrivacy")
        Me.lblPrivacy.Name = "lblPrivacy"
        '
        'rdbEncryptionNone
        '
        resources.ApplyResources(Me.rdbEncryptionNone, "rdbEncryptionNone")
        Me.tlpEncryptMessageFile.SetColumnSpan(Me.rdbEncryptionNone, 2)
        Me.rdbEncryptionNone.Name = "rdbEncryptionNone"
        Me.rdbEncryptionNone.TabStop = True
        Me.rdbEncryptionNone.UseVisualStyleBackColor = True
        '
        'rdbEncryptionEncryptWithSharedKey
        '
        resources.ApplyResources(Me.rdbEncryptionEncryptWithSharedKey, "rdbEncryptionEncryptWithSharedKey")
        Me.tlpEncryptMessageFile.SetColumnSpan(Me.rdbEncryptionEncryptWithSharedKey, 2)
        Me.rdbEncryptionEncryptWithSharedKey.Name = "rdbEncryptionEncryptWithSharedKey"
        Me.rdbEncryptionEncryptWithSharedKey.TabStop = True
        Me.rdbEncryptionEncryptWithSharedKey.UseVisualStyleBackColor = True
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
        'tlpExpiredRemarkPublicationOffset
        '
        resources.ApplyResources(Me.tlpExpiredRemarkPublicationOffset, "tlpExpiredRemarkPublicationOffset")
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.lblPublishOptions, 0, 0)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.lblExpiredRemarks, 0, 1)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.lblExpiredRemarksPublicationOffsetDescription, 1, 1)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.lblExpiredRemarksPublicationOffset, 0, 2)
        Me.tlpExpiredRemarkPublicationOffset.Controls.Add(Me.numExpiredRemarkPublicationOffset, 1, 2)
        Me.tlpExpiredRemarkPublicationOffset.Name = "tlpExpiredRemarkPublicationOffset"
        '
        'lblPublishOptions
        '
        resources.ApplyResources(Me.lblPublishOptions, "lblPublishOptions")
        Me.lblPublishOptions.Name = "lblPublishOptions"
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
        'tplAzureData
        '
        resources.ApplyResources(Me.tplAzureData, "tplAzureData")
        Me.tplAzureData.Controls.Add(Me.txtClientSdkBaseUrl, 0, 10)
        Me.tplAzureData.Controls.Add(Me.txtApplicationId, 0, 3)
        Me.tplAzureData.Controls.Add(Me.lblApplicationId, 0, 2)
        Me.tplAzureData.Controls.Add(Me.txtDataApiUrl, 0, 1)
        Me.tplAzureData.Controls.Add(Me.lblDataApiUrl, 0, 0)
        Me.tplAzureData.Controls.Add(Me.txtClientApiKey, 0, 8)
        Me.tplAzureData.Controls.Add(Me.lblClientApiKey, 0, 7)
        Me.tplAzureData.Controls.Add(Me.txtAdminApiKey, 0, 6)
        Me.tplAzureData.Controls.Add(Me.lblAdminApiKey, 0, 5)
        Me.tplAzureData.Controls.Add(Me.tlpAzureContainerUrl, 0, 4)
        Me.tplAzureData.Controls.Add(Me.lblClientSdkBaseUrl, 0, 9)
        Me.tplAzureData.Name = "tplAzureData"
        '
        'txtClientSdkBaseUrl
        '
        resources.ApplyResources(Me.txtClientSdkBaseUrl, "txtClientSdkBaseUrl")
        Me.txtClientSdkBaseUrl.BackColor = System.Drawing.SystemColors.Window
        Me.txtClientSdkBaseUrl.Name = "txtClientSdkBaseUrl"
        '
        'txtApplicationId
        '
        resources.ApplyResources(Me.txtApplicationId, "txtApplicationId")
        Me.txtApplicationId.BackColor = System.Drawing.SystemColors.Window
        Me.txtApplicationId.Name = "txtApplicationId"
        '
        'lblApplicationId
        '
        resources.ApplyResources(Me.lblApplicationId, "lblApplicationId")
        Me.lblApplicationId.Name = "lblApplicationId"
        '
        'txtDataApiUrl
        '
        resources.ApplyResources(Me.txtDataApiUrl, "txtDataApiUrl")
        Me.txtDataApiUrl.BackColor = System.Drawing.SystemColors.Window
        Me.txtDataApiUrl.Name = "txtDataApiUrl"
        '
        'lblDataApiUrl
        '
        resources.ApplyResources(Me.lblDataApiUrl, "lblDataApiUrl")
        Me.lblDataApiUrl.Name = "lblDataApiUrl"
        '
        'txtClientApiKey
        '
        resources.ApplyResources(Me.txtClientApiKey, "txtClientApiKey")
        Me.txtClientApiKey.BackColor = System.Drawing.SystemColors.Window
        Me.txtClientApiKey.Name = "txtClientApiKey"
        Me.txtClientApiKey.UseSystemPasswordChar = True
        '
        'lblClientApiKey
        '
        resources.ApplyResources(Me.lblClientApiKey, "lblClientApiKey")
        Me.lblClientApiKey.Name = "lblClientApiKey"
        '
        'txtAdminApiKey
        '
        resources.ApplyResources(Me.txtAdminApiKey, "txtAdminApiKey")
        Me.txtAdminApiKey.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdminApiKey.Name = "txtAdminApiKey"
        Me.txtAdminApiKey.UseSystemPasswordChar = True
        '
        'lblAdminApiKey
        '
        resources.ApplyResources(Me.lblAdminApiKey, "lblAdminApiKey")
        Me.lblAdminApiKey.Name = "lblAdminApiKey"
        '
        'tlpAzureContainerUrl
        '
        resources.ApplyResources(Me.tlpAzureContainerUrl, "tlpAzureContainerUrl")
        Me.tlpAzureContainerUrl.Controls.Add(Me.txtDataSource, 0, 1)
        Me.tlpAzureContainerUrl.Controls.Add(Me.lblDataSource, 0, 0)
        Me.tlpAzureContainerUrl.Controls.Add(Me.txtDatabaseName, 0, 1)
        Me.tlpAzureContainerUrl.Controls.Add(Me.lblCollectionName, 2, 0)
        Me.tlpAzureContainerUrl.Controls.Add(Me.txtCollectionName, 2, 1)
        Me.tlpAzureContainerUrl.Controls.Add(Me.lblDatabaseName, 1, 0)
        Me.tlpAzureContainerUrl.Name = "tlpAzureContainerUrl"
        '
        'txtDataSource
        '
        Me.txtDataSource.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtDataSource, "txtDataSource")
        Me.txtDataSource.Name = "txtDataSource"
        '
        'lblDataSource
        '
        resources.ApplyResources(Me.lblDataSource, "lblDataSource")
        Me.lblDataSource.Name = "lblDataSource"
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtDatabaseName, "txtDatabaseName")
        Me.txtDatabaseName.Name = "txtDatabaseName"
        '
        'lblCollectionName
        '
        resources.ApplyResources(Me.lblCollectionName, "lblCollectionName")
        Me.lblCollectionName.Name = "lblCollectionName"
        '
        'txtCollectionName
        '
        resources.ApplyResources(Me.txtCollectionName, "txtCollectionName")
        Me.txtCollectionName.BackColor = System.Drawing.SystemColors.Window
        Me.txtCollectionName.Name = "txtCollectionName"
        Me.txtCollectionName.ReadOnly = True
        Me.txtCollectionName.TabStop = False
        '
        'lblDatabaseName
        '
        resources.ApplyResources(Me.lblDatabaseName, "lblDatabaseName")
        Me.lblDatabaseName.Name = "lblDatabaseName"
        '
        'lblClientSdkBaseUrl
        '
        resources.ApplyResources(Me.lblClientSdkBaseUrl, "lblClientSdkBaseUrl")
        Me.lblClientSdkBaseUrl.Name = "lblClientSdkBaseUrl"
        '
        'lblCommonInfo
        '
        resources.ApplyResources(Me.lblCommonInfo, "lblCommonInfo")
        Me.lblCommonInfo.Name = "lblCommonInfo"
        '
        'lblMore
        '
        resources.ApplyResources(Me.lblMore, "lblMore")
        Me.lblMore.Name = "lblMore"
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
        Me.pbxStatus.Image = My.Resources.Resources.Loading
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
        'tlpExportClientConnectionSettings
        '
        resources.ApplyResources(Me.tlpExportClientConnectionSettings, "tlpExportClientConnectionSettings")
        Me.tlpExportClientConnectionSettings.Controls.Add(Me.btnExportClientConnectionSettings, 0, 0)
        Me.tlpExportClientConnectionSettings.Name = "tlpExportClientConnectionSettings"
        '
        'btnExportClientConnectionSettings
        '
        resources.ApplyResources(Me.btnExportClientConnectionSettings, "btnExportClientConnectionSettings")
        Me.btnExportClientConnectionSettings.Name = "btnExportClientConnectionSettings"
        Me.btnExportClientConnectionSettings.UseVisualStyleBackColor = True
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
        Me.tlpExtended.Controls.Add(Me.rdbProxySourceSpecific, 0, 8)
        Me.tlpExtended.Controls.Add(Me.rdbProxySourceAutoDetect, 0, 7)
        Me.tlpExtended.Controls.Add(Me.lblScripts, 0, 0)
        Me.tlpExtended.Controls.Add(Me.lblPrePublishScriptPath, 0, 1)
        Me.tlpExtended.Controls.Add(Me.txtPrePublishScript, 0, 2)
        Me.tlpExtended.Controls.Add(Me.lblPostPublishScriptPath, 0, 3)
        Me.tlpExtended.Controls.Add(Me.txtPostPublishScript, 0, 4)
        Me.tlpExtended.Controls.Add(Me.lblProxyCaption, 0, 5)
        Me.tlpExtended.Controls.Add(Me.rdbProxySourceNone, 0, 6)
        Me.tlpExtended.Controls.Add(Me.tlpProxySpecificSettings, 0, 9)
        Me.tlpExtended.Name = "tlpExtended"
        '
        'rdbProxySourceSpecific
        '
        resources.ApplyResources(Me.rdbProxySourceSpecific, "rdbProxySourceSpecific")
        Me.rdbProxySourceSpecific.Name = "rdbProxySourceSpecific"
        Me.rdbProxySourceSpecific.TabStop = True
        Me.rdbProxySourceSpecific.UseVisualStyleBackColor = True
        '
        'rdbProxySourceAutoDetect
        '
        resources.ApplyResources(Me.rdbProxySourceAutoDetect, "rdbProxySourceAutoDetect")
        Me.rdbProxySourceAutoDetect.Name = "rdbProxySourceAutoDetect"
        Me.rdbProxySourceAutoDetect.TabStop = True
        Me.rdbProxySourceAutoDetect.UseVisualStyleBackColor = True
        '
        'lblScripts
        '
        resources.ApplyResources(Me.lblScripts, "lblScripts")
        Me.lblScripts.Name = "lblScripts"
        '
        'lblProxyCaption
        '
        resources.ApplyResources(Me.lblProxyCaption, "lblProxyCaption")
        Me.lblProxyCaption.Name = "lblProxyCaption"
        '
        'rdbProxySourceNone
        '
        resources.ApplyResources(Me.rdbProxySourceNone, "rdbProxySourceNone")
        Me.rdbProxySourceNone.Name = "rdbProxySourceNone"
        Me.rdbProxySourceNone.TabStop = True
        Me.rdbProxySourceNone.UseVisualStyleBackColor = True
        '
        'tlpProxySpecificSettings
        '
        resources.ApplyResources(Me.tlpProxySpecificSettings, "tlpProxySpecificSettings")
        Me.tlpProxySpecificSettings.Controls.Add(Me.rdbProxySpecificCredentialsSpecific, 0, 4)
        Me.tlpProxySpecificSettings.Controls.Add(Me.rdbProxySpecificCredentialsNone, 0, 3)
        Me.tlpProxySpecificSettings.Controls.Add(Me.Label1, 0, 2)
        Me.tlpProxySpecificSettings.Controls.Add(Me.tlpProxySpecificCredentialsSpecificSettings, 0, 5)
        Me.tlpProxySpecificSettings.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.tlpProxySpecificSettings.Name = "tlpProxySpecificSettings"
        '
        'rdbProxySpecificCredentialsSpecific
        '
        resources.ApplyResources(Me.rdbProxySpecificCredentialsSpecific, "rdbProxySpecificCredentialsSpecific")
        Me.rdbProxySpecificCredentialsSpecific.Name = "rdbProxySpecificCredentialsSpecific"
        Me.rdbProxySpecificCredentialsSpecific.TabStop = True
        Me.rdbProxySpecificCredentialsSpecific.UseVisualStyleBackColor = True
        '
        'rdbProxySpecificCredentialsNone
        '
        resources.ApplyResources(Me.rdbProxySpecificCredentialsNone, "rdbProxySpecificCredentialsNone")
        Me.rdbProxySpecificCredentialsNone.Name = "rdbProxySpecificCredentialsNone"
        Me.rdbProxySpecificCredentialsNone.TabStop = True
        Me.rdbProxySpecificCredentialsNone.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tlpProxySpecificCredentialsSpecificSettings
        '
        resources.ApplyResources(Me.tlpProxySpecificCredentialsSpecificSettings, "tlpProxySpecificCredentialsSpecificSettings")
        Me.tlpProxySpecificCredentialsSpecificSettings.Controls.Add(Me.txtProxySpecificPassword, 1, 1)
        Me.tlpProxySpecificCredentialsSpecificSettings.Controls.Add(Me.lblProxyPassword, 1, 0)
        Me.tlpProxySpecificCredentialsSpecificSettings.Controls.Add(Me.lblProxyUsername, 0, 0)
        Me.tlpProxySpecificCredentialsSpecificSettings.Controls.Add(Me.txtProxySpecificUsername, 0, 1)
        Me.tlpProxySpecificCredentialsSpecificSettings.Name = "tlpProxySpecificCredentialsSpecificSettings"
        '
        'txtProxySpecificPassword
        '
        resources.ApplyResources(Me.txtProxySpecificPassword, "txtProxySpecificPassword")
        Me.txtProxySpecificPassword.FontWatermark = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.txtProxySpecificPassword.ForeColorWatermark = System.Drawing.SystemColors.GrayText
        Me.txtProxySpecificPassword.Name = "txtProxySpecificPassword"
        Me.txtProxySpecificPassword.UseSystemPasswordChar = True
        '
        'lblProxyPassword
        '
        resources.ApplyResources(Me.lblProxyPassword, "lblProxyPassword")
        Me.lblProxyPassword.Name = "lblProxyPassword"
        '
        'lblProxyUsername
        '
        resources.ApplyResources(Me.lblProxyUsername, "lblProxyUsername")
        Me.lblProxyUsername.Name = "lblProxyUsername"
        '
        'txtProxySpecificUsername
        '
        resources.ApplyResources(Me.txtProxySpecificUsername, "txtProxySpecificUsername")
        Me.txtProxySpecificUsername.FontWatermark = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.txtProxySpecificUsername.ForeColorWatermark = System.Drawing.SystemColors.GrayText
        Me.txtProxySpecificUsername.Name = "txtProxySpecificUsername"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.lblProxyPort, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblProxyAddress, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtProxySpecificAddress, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.numProxyPort, 1, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'lblProxyPort
        '
        resources.ApplyResources(Me.lblProxyPort, "lblProxyPort")
        Me.lblProxyPort.Name = "lblProxyPort"
        '
        'lblProxyAddress
        '
        resources.ApplyResources(Me.lblProxyAddress, "lblProxyAddress")
        Me.lblProxyAddress.Name = "lblProxyAddress"
        '
        'txtProxySpecificAddress
        '
        resources.ApplyResources(Me.txtProxySpecificAddress, "txtProxySpecificAddress")
        Me.txtProxySpecificAddress.FontWatermark = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.txtProxySpecificAddress.ForeColorWatermark = System.Drawing.SystemColors.GrayText
        Me.txtProxySpecificAddress.Name = "txtProxySpecificAddress"
        '
        'numProxyPort
        '
        resources.ApplyResources(Me.numProxyPort, "numProxyPort")
        Me.numProxyPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numProxyPort.Name = "numProxyPort"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = Global.PRIRADEX.aws.Admin.Core.Help.HelpLinkType.PublishWebDavEndpoint
        '
        'ofdScriptFileSelector
        '
        resources.ApplyResources(Me.ofdScriptFileSelector, "ofdScriptFileSelector")
        '
        'frmMongoDbAtlasEndpoint
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tbcContentTabs)
        Me.Controls.Add(Me.lnkHelp)
        Me.Controls.Add(Me.FlowLayoutPanel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMongoDbAtlasEndpoint"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.tbcContentTabs.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tlpEncryptMessageFile.ResumeLayout(False)
        Me.tlpEncryptMessageFile.PerformLayout()
        CType(Me.pbxEncryptionEncryptInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpExpiredRemarkPublicationOffset.ResumeLayout(False)
        Me.tlpExpiredRemarkPublicationOffset.PerformLayout()
        CType(Me.numExpiredRemarkPublicationOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tplAzureData.ResumeLayout(False)
        Me.tplAzureData.PerformLayout()
        Me.tlpAzureContainerUrl.ResumeLayout(False)
        Me.tlpAzureContainerUrl.PerformLayout()
        Me.tlpTestConnection.ResumeLayout(False)
        Me.tlpTestConnection.PerformLayout()
        Me.pnlConnectionTest.ResumeLayout(False)
        Me.pnlConnectionTest.PerformLayout()
        CType(Me.pbxStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpExportClientConnectionSettings.ResumeLayout(False)
        Me.tlpExportClientConnectionSettings.PerformLayout()
        Me.tabExtended.ResumeLayout(False)
        Me.tlpExtended.ResumeLayout(False)
        Me.tlpExtended.PerformLayout()
        Me.tlpProxySpecificSettings.ResumeLayout(False)
        Me.tlpProxySpecificSettings.PerformLayout()
        Me.tlpProxySpecificCredentialsSpecificSettings.ResumeLayout(False)
        Me.tlpProxySpecificCredentialsSpecificSettings.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.numProxyPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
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
    Friend WithEvents toolTipEncryptionNoActiveCertificate As System.Windows.Forms.ToolTip
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTestConnection As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlConnectionTest As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lnkStatus As System.Windows.Forms.LinkLabel
    Friend WithEvents pbxStatus As System.Windows.Forms.PictureBox
    Friend WithEvents btnConnectionTest As System.Windows.Forms.Button
    Friend WithEvents tlpEncryptMessageFile As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPrivacy As System.Windows.Forms.Label
    Friend WithEvents rdbEncryptionNone As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEncryptionEncryptWithSharedKey As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEncryptionEncrypt As System.Windows.Forms.RadioButton
    Friend WithEvents pbxEncryptionEncryptInfo As System.Windows.Forms.PictureBox
    Friend WithEvents tlpExpiredRemarkPublicationOffset As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPublishOptions As System.Windows.Forms.Label
    Friend WithEvents lblExpiredRemarks As System.Windows.Forms.Label
    Friend WithEvents lblExpiredRemarksPublicationOffsetDescription As System.Windows.Forms.Label
    Friend WithEvents lblExpiredRemarksPublicationOffset As System.Windows.Forms.Label
    Friend WithEvents numExpiredRemarkPublicationOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents tplAzureData As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDataSource As System.Windows.Forms.Label
    Friend WithEvents lblClientApiKey As System.Windows.Forms.Label
    Friend WithEvents txtAdminApiKey As WatermarkTextBox
    Friend WithEvents lblAdminApiKey As System.Windows.Forms.Label
    Friend WithEvents lblCommonInfo As System.Windows.Forms.Label
    Friend WithEvents txtClientApiKey As WatermarkTextBox
    Friend WithEvents tlpAzureContainerUrl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtDatabaseName As WatermarkTextBox
    Friend WithEvents lblCollectionName As System.Windows.Forms.Label
    Friend WithEvents btnExportClientConnectionSettings As System.Windows.Forms.Button
    Friend WithEvents lblMore As System.Windows.Forms.Label
    Friend WithEvents txtDataApiUrl As WatermarkTextBox
    Friend WithEvents lblDataApiUrl As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseName As System.Windows.Forms.Label
    Friend WithEvents txtApplicationId As WatermarkTextBox
    Friend WithEvents lblApplicationId As System.Windows.Forms.Label
    Friend WithEvents txtDataSource As WatermarkTextBox
    Friend WithEvents tlpExportClientConnectionSettings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtClientSdkBaseUrl As WatermarkTextBox
    Friend WithEvents lblClientSdkBaseUrl As System.Windows.Forms.Label
    Friend WithEvents txtCollectionName As EnhancedTextBox
    Friend WithEvents lblProxyCaption As Label
    Friend WithEvents rdbProxySourceNone As RadioButton
    Friend WithEvents rdbProxySourceSpecific As RadioButton
    Friend WithEvents rdbProxySourceAutoDetect As RadioButton
    Friend WithEvents tlpProxySpecificSettings As TableLayoutPanel
    Friend WithEvents lblProxyAddress As Label
    Friend WithEvents txtProxySpecificAddress As PRIRADEX.Utils.UI.Forms.WatermarkTextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents rdbProxySpecificCredentialsSpecific As RadioButton
    Friend WithEvents rdbProxySpecificCredentialsNone As RadioButton
    Friend WithEvents tlpProxySpecificCredentialsSpecificSettings As TableLayoutPanel
    Friend WithEvents lblProxyUsername As Label
    Friend WithEvents lblProxyPassword As Label
    Friend WithEvents txtProxySpecificPassword As PRIRADEX.Utils.UI.Forms.WatermarkTextBox
    Friend WithEvents txtProxySpecificUsername As PRIRADEX.Utils.UI.Forms.WatermarkTextBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents lblProxyPort As Label
    Friend WithEvents numProxyPort As NumericUpDown
End Class
