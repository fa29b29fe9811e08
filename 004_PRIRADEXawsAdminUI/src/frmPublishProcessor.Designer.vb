<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPublishProcessor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPublishProcessor))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.frpEndpoints = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.dgvEndpoints = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmResult = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pbxProgress = New System.Windows.Forms.PictureBox()
        Me.flpProgress = New System.Windows.Forms.FlowLayoutPanel()
        Me.tlpPublication = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxPublicationStatus = New System.Windows.Forms.PictureBox()
        Me.lblPublication = New System.Windows.Forms.Label()
        Me.lblEndpointPublicationCompleted = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpPushNotificationDelivery = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxPushNotificationDeliveryStatus = New System.Windows.Forms.PictureBox()
        Me.lblPushNotificationDelivery = New System.Windows.Forms.Label()
        Me.lblNotifiedDevices = New System.Windows.Forms.Label()
        Me.frpNotifiedDevices = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.dgvNotifiedDevices = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmRemarkGroupType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmRemarkGroupTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemarkGroupName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmNotifiedDevices = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpNotifyExternalRecipients = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxNotifyExternalRecipientsStatus = New System.Windows.Forms.PictureBox()
        Me.lblNotifyExternalRecipients = New System.Windows.Forms.Label()
        Me.lblNotifyExternalRecipientsCompleted = New System.Windows.Forms.Label()
        Me.frpEndpoints.SuspendLayout()
        CType(Me.dgvEndpoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpProgress.SuspendLayout()
        Me.tlpPublication.SuspendLayout()
        CType(Me.pbxPublicationStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.tlpPushNotificationDelivery.SuspendLayout()
        CType(Me.pbxPushNotificationDeliveryStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frpNotifiedDevices.SuspendLayout()
        CType(Me.dgvNotifiedDevices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpNotifyExternalRecipients.SuspendLayout()
        CType(Me.pbxNotifyExternalRecipientsStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.lblProgress.Name = "lblProgress"
        '
        'frpEndpoints
        '
        resources.ApplyResources(Me.frpEndpoints, "frpEndpoints")
        Me.frpEndpoints.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frpEndpoints.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpEndpoints.BorderWidth = 1
        Me.frpEndpoints.Controls.Add(Me.dgvEndpoints)
        Me.frpEndpoints.Name = "frpEndpoints"
        '
        'dgvEndpoints
        '
        Me.dgvEndpoints.AllowUserToAddRows = False
        Me.dgvEndpoints.AllowUserToDeleteRows = False
        Me.dgvEndpoints.AllowUserToResizeRows = False
        Me.dgvEndpoints.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvEndpoints.BackgroundColor = System.Drawing.Color.White
        Me.dgvEndpoints.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvEndpoints.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvEndpoints.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvEndpoints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEndpoints.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmContent, Me.clmResult, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvEndpoints, "dgvEndpoints")
        Me.dgvEndpoints.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvEndpoints.GroupByColumn = Nothing
        Me.dgvEndpoints.MultiSelect = False
        Me.dgvEndpoints.Name = "dgvEndpoints"
        Me.dgvEndpoints.ReadOnly = True
        Me.dgvEndpoints.RowHeadersVisible = False
        Me.dgvEndpoints.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEndpoints.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        '
        'clmType
        '
        Me.clmType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmType, "clmType")
        Me.clmType.Name = "clmType"
        Me.clmType.ReadOnly = True
        Me.clmType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmContent
        '
        Me.clmContent.FillWeight = 60.0!
        resources.ApplyResources(Me.clmContent, "clmContent")
        Me.clmContent.Name = "clmContent"
        Me.clmContent.ReadOnly = True
        '
        'clmResult
        '
        Me.clmResult.FillWeight = 40.0!
        resources.ApplyResources(Me.clmResult, "clmResult")
        Me.clmResult.Name = "clmResult"
        Me.clmResult.ReadOnly = True
        '
        'clmTypeValue
        '
        Me.clmTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeValue, "clmTypeValue")
        Me.clmTypeValue.Name = "clmTypeValue"
        Me.clmTypeValue.ReadOnly = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pbxProgress
        '
        Me.pbxProgress.Image = My.Resources.Resources.Loading
        resources.ApplyResources(Me.pbxProgress, "pbxProgress")
        Me.pbxProgress.Name = "pbxProgress"
        Me.pbxProgress.TabStop = False
        '
        'flpProgress
        '
        resources.ApplyResources(Me.flpProgress, "flpProgress")
        Me.flpProgress.Controls.Add(Me.pbxProgress)
        Me.flpProgress.Controls.Add(Me.lblProgress)
        Me.flpProgress.Name = "flpProgress"
        '
        'tlpPublication
        '
        resources.ApplyResources(Me.tlpPublication, "tlpPublication")
        Me.tlpPublication.Controls.Add(Me.frpEndpoints, 1, 2)
        Me.tlpPublication.Controls.Add(Me.pbxPublicationStatus, 0, 0)
        Me.tlpPublication.Controls.Add(Me.lblPublication, 1, 0)
        Me.tlpPublication.Controls.Add(Me.lblEndpointPublicationCompleted, 1, 1)
        Me.tlpPublication.Name = "tlpPublication"
        '
        'pbxPublicationStatus
        '
        Me.pbxPublicationStatus.Image = My.Resources.Resources.ArrowRight
        resources.ApplyResources(Me.pbxPublicationStatus, "pbxPublicationStatus")
        Me.pbxPublicationStatus.Name = "pbxPublicationStatus"
        Me.pbxPublicationStatus.TabStop = False
        '
        'lblPublication
        '
        resources.ApplyResources(Me.lblPublication, "lblPublication")
        Me.lblPublication.Name = "lblPublication"
        '
        'lblEndpointPublicationCompleted
        '
        resources.ApplyResources(Me.lblEndpointPublicationCompleted, "lblEndpointPublicationCompleted")
        Me.lblEndpointPublicationCompleted.Name = "lblEndpointPublicationCompleted"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.flpProgress, 0, 3)
        Me.tlpContent.Controls.Add(Me.tlpPublication, 0, 0)
        Me.tlpContent.Controls.Add(Me.tlpPushNotificationDelivery, 0, 1)
        Me.tlpContent.Controls.Add(Me.tlpNotifyExternalRecipients, 0, 2)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpPushNotificationDelivery
        '
        resources.ApplyResources(Me.tlpPushNotificationDelivery, "tlpPushNotificationDelivery")
        Me.tlpPushNotificationDelivery.Controls.Add(Me.pbxPushNotificationDeliveryStatus, 0, 0)
        Me.tlpPushNotificationDelivery.Controls.Add(Me.lblPushNotificationDelivery, 1, 0)
        Me.tlpPushNotificationDelivery.Controls.Add(Me.lblNotifiedDevices, 1, 1)
        Me.tlpPushNotificationDelivery.Controls.Add(Me.frpNotifiedDevices, 1, 2)
        Me.tlpPushNotificationDelivery.Name = "tlpPushNotificationDelivery"
        '
        'pbxPushNotificationDeliveryStatus
        '
        Me.pbxPushNotificationDeliveryStatus.Image = My.Resources.Resources.ArrowRight
        resources.ApplyResources(Me.pbxPushNotificationDeliveryStatus, "pbxPushNotificationDeliveryStatus")
        Me.pbxPushNotificationDeliveryStatus.Name = "pbxPushNotificationDeliveryStatus"
        Me.pbxPushNotificationDeliveryStatus.TabStop = False
        '
        'lblPushNotificationDelivery
        '
        resources.ApplyResources(Me.lblPushNotificationDelivery, "lblPushNotificationDelivery")
        Me.lblPushNotificationDelivery.Name = "lblPushNotificationDelivery"
        '
        'lblNotifiedDevices
        '
        resources.ApplyResources(Me.lblNotifiedDevices, "lblNotifiedDevices")
        Me.lblNotifiedDevices.Name = "lblNotifiedDevices"
        '
        'frpNotifiedDevices
        '
        Me.frpNotifiedDevices.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frpNotifiedDevices.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpNotifiedDevices.BorderWidth = 1
        Me.frpNotifiedDevices.Controls.Add(Me.dgvNotifiedDevices)
        resources.ApplyResources(Me.frpNotifiedDevices, "frpNotifiedDevices")
        Me.frpNotifiedDevices.Name = "frpNotifiedDevices"
        '
        'dgvNotifiedDevices
        '
        Me.dgvNotifiedDevices.AllowUserToAddRows = False
        Me.dgvNotifiedDevices.AllowUserToDeleteRows = False
        Me.dgvNotifiedDevices.AllowUserToResizeRows = False
        Me.dgvNotifiedDevices.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvNotifiedDevices.BackgroundColor = System.Drawing.Color.White
        Me.dgvNotifiedDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvNotifiedDevices.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvNotifiedDevices.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvNotifiedDevices.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNotifiedDevices.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmRemarkGroupType, Me.clmRemarkGroupTypeValue, Me.clmRemarkGroupName, Me.clmNotifiedDevices})
        resources.ApplyResources(Me.dgvNotifiedDevices, "dgvNotifiedDevices")
        Me.dgvNotifiedDevices.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvNotifiedDevices.GroupByColumn = Nothing
        Me.dgvNotifiedDevices.MultiSelect = False
        Me.dgvNotifiedDevices.Name = "dgvNotifiedDevices"
        Me.dgvNotifiedDevices.ReadOnly = True
        Me.dgvNotifiedDevices.RowHeadersVisible = False
        Me.dgvNotifiedDevices.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNotifiedDevices.StandardTab = True
        '
        'clmRemarkGroupType
        '
        Me.clmRemarkGroupType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRemarkGroupType, "clmRemarkGroupType")
        Me.clmRemarkGroupType.Name = "clmRemarkGroupType"
        Me.clmRemarkGroupType.ReadOnly = True
        Me.clmRemarkGroupType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmRemarkGroupType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmRemarkGroupTypeValue
        '
        Me.clmRemarkGroupTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRemarkGroupTypeValue, "clmRemarkGroupTypeValue")
        Me.clmRemarkGroupTypeValue.Name = "clmRemarkGroupTypeValue"
        Me.clmRemarkGroupTypeValue.ReadOnly = True
        '
        'clmRemarkGroupName
        '
        Me.clmRemarkGroupName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmRemarkGroupName.FillWeight = 7.00415!
        resources.ApplyResources(Me.clmRemarkGroupName, "clmRemarkGroupName")
        Me.clmRemarkGroupName.Name = "clmRemarkGroupName"
        Me.clmRemarkGroupName.ReadOnly = True
        '
        'clmNotifiedDevices
        '
        Me.clmNotifiedDevices.FillWeight = 4.056458!
        resources.ApplyResources(Me.clmNotifiedDevices, "clmNotifiedDevices")
        Me.clmNotifiedDevices.Name = "clmNotifiedDevices"
        Me.clmNotifiedDevices.ReadOnly = True
        '
        'tlpNotifyExternalRecipients
        '
        resources.ApplyResources(Me.tlpNotifyExternalRecipients, "tlpNotifyExternalRecipients")
        Me.tlpNotifyExternalRecipients.Controls.Add(Me.pbxNotifyExternalRecipientsStatus, 0, 0)
        Me.tlpNotifyExternalRecipients.Controls.Add(Me.lblNotifyExternalRecipients, 1, 0)
        Me.tlpNotifyExternalRecipients.Controls.Add(Me.lblNotifyExternalRecipientsCompleted, 1, 1)
        Me.tlpNotifyExternalRecipients.Name = "tlpNotifyExternalRecipients"
        '
        'pbxNotifyExternalRecipientsStatus
        '
        Me.pbxNotifyExternalRecipientsStatus.Image = My.Resources.Resources.ArrowRight
        resources.ApplyResources(Me.pbxNotifyExternalRecipientsStatus, "pbxNotifyExternalRecipientsStatus")
        Me.pbxNotifyExternalRecipientsStatus.Name = "pbxNotifyExternalRecipientsStatus"
        Me.pbxNotifyExternalRecipientsStatus.TabStop = False
        '
        'lblNotifyExternalRecipients
        '
        resources.ApplyResources(Me.lblNotifyExternalRecipients, "lblNotifyExternalRecipients")
        Me.lblNotifyExternalRecipients.Name = "lblNotifyExternalRecipients"
        '
        'lblNotifyExternalRecipientsCompleted
        '
        resources.ApplyResources(Me.lblNotifyExternalRecipientsCompleted, "lblNotifyExternalRecipientsCompleted")
        Me.lblNotifyExternalRecipientsCompleted.Name = "lblNotifyExternalRecipientsCompleted"
        '
        'frmPublishProcessor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPublishProcessor"
        Me.frpEndpoints.ResumeLayout(False)
        CType(Me.dgvEndpoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpProgress.ResumeLayout(False)
        Me.flpProgress.PerformLayout()
        Me.tlpPublication.ResumeLayout(False)
        Me.tlpPublication.PerformLayout()
        CType(Me.pbxPublicationStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpPushNotificationDelivery.ResumeLayout(False)
        Me.tlpPushNotificationDelivery.PerformLayout()
        CType(Me.pbxPushNotificationDeliveryStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frpNotifiedDevices.ResumeLayout(False)
        CType(Me.dgvNotifiedDevices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpNotifyExternalRecipients.ResumeLayout(False)
        Me.tlpNotifyExternalRecipients.PerformLayout()
        CType(Me.pbxNotifyExternalRecipientsStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblProgress As Label
    Friend WithEvents frpEndpoints As Utils.UI.Forms.FramePanel
    Friend WithEvents dgvEndpoints As GuidKeyDataGridView
    Friend WithEvents btnClose As Button
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmContent As DataGridViewTextBoxColumn
    Friend WithEvents clmResult As DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents pbxProgress As PictureBox
    Friend WithEvents flpProgress As FlowLayoutPanel
    Friend WithEvents tlpPublication As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents pbxPublicationStatus As PictureBox
    Friend WithEvents lblPublication As Label
    Friend WithEvents tlpPushNotificationDelivery As TableLayoutPanel
    Friend WithEvents pbxPushNotificationDeliveryStatus As PictureBox
    Friend WithEvents lblPushNotificationDelivery As Label
    Friend WithEvents tlpNotifyExternalRecipients As TableLayoutPanel
    Friend WithEvents pbxNotifyExternalRecipientsStatus As PictureBox
    Friend WithEvents lblNotifyExternalRecipients As Label
    Friend WithEvents lblNotifiedDevices As Label
    Friend WithEvents frpNotifiedDevices As Utils.UI.Forms.FramePanel
    Friend WithEvents dgvNotifiedDevices As GuidKeyDataGridView
    Friend WithEvents clmRemarkGroupType As DataGridViewImageColumn
    Friend WithEvents clmRemarkGroupTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents clmRemarkGroupName As DataGridViewTextBoxColumn
    Friend WithEvents clmNotifiedDevices As DataGridViewTextBoxColumn
    Friend WithEvents lblEndpointPublicationCompleted As Label
    Friend WithEvents lblNotifyExternalRecipientsCompleted As Label
End Class
