<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MobileDeviceSearch
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MobileDeviceSearch))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pbxError = New System.Windows.Forms.PictureBox()
        Me.lnkShowError = New System.Windows.Forms.LinkLabel()
        Me.flpError = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lnkShowMore = New System.Windows.Forms.LinkLabel()
        Me.tlpListFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.ElementHostCmbRegistrationOptionsFilter = New System.Windows.Forms.Integration.ElementHost()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxSearch = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDevicesCount = New System.Windows.Forms.Label()
        Me.pnlDevices = New System.Windows.Forms.Panel()
        Me.lblNoDevices = New System.Windows.Forms.Label()
        Me.lpLoading = New PRIRADEX.aws.Admin.UI.LoadingPanel()
        Me.dgvMobileDeviceList = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmDeviceId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmOwner = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRegistrationDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRegisteredWith = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDeviceModel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmAppVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmLastActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDeviceDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tsmRemoveDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeviceSubscriptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsActions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.pbxError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpError.SuspendLayout()
        Me.tlpListFooter.SuspendLayout()
        Me.tlpListHeader.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.pnlDevices.SuspendLayout()
        CType(Me.dgvMobileDeviceList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbxError
        '
        resources.ApplyResources(Me.pbxError, "pbxError")
        Me.pbxError.Image = My.Resources.Resources.Warning
        Me.pbxError.Name = "pbxError"
        Me.pbxError.TabStop = False
        '
        'lnkShowError
        '
        Me.lnkShowError.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkShowError, "lnkShowError")
        Me.lnkShowError.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkShowError.Name = "lnkShowError"
        Me.lnkShowError.TabStop = True
        Me.lnkShowError.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'flpError
        '
        resources.ApplyResources(Me.flpError, "flpError")
        Me.flpError.BackColor = System.Drawing.Color.Pink
        Me.flpError.Controls.Add(Me.pbxError)
        Me.flpError.Controls.Add(Me.lblError)
        Me.flpError.Controls.Add(Me.lnkShowError)
        Me.flpError.Name = "flpError"
        '
        'lblError
        '
        resources.ApplyResources(Me.lblError, "lblError")
        Me.lblError.Name = "lblError"
        '
        'lnkShowMore
        '
        Me.lnkShowMore.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkShowMore, "lnkShowMore")
        Me.lnkShowMore.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkShowMore.Name = "lnkShowMore"
        Me.lnkShowMore.TabStop = True
        Me.lnkShowMore.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'tlpListFooter
        '
        resources.ApplyResources(Me.tlpListFooter, "tlpListFooter")
        Me.tlpListFooter.Controls.Add(Me.lnkShowMore, 1, 0)
        Me.tlpListFooter.Controls.Add(Me.lblDevicesCount, 2, 0)
        Me.tlpListFooter.Name = "tlpListFooter"
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.BackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRefresh.FlatAppearance.BorderSize = 0
        Me.btnRefresh.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.Image = My.Resources.Resources.Refresh
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'ElementHostCmbRegistrationOptionsFilter
        '
        resources.ApplyResources(Me.ElementHostCmbRegistrationOptionsFilter, "ElementHostCmbRegistrationOptionsFilter")
        Me.ElementHostCmbRegistrationOptionsFilter.Name = "ElementHostCmbRegistrationOptionsFilter"
        Me.ElementHostCmbRegistrationOptionsFilter.Child = Nothing
        '
        'tlpListHeader
        '
        resources.ApplyResources(Me.tlpListHeader, "tlpListHeader")
        Me.tlpListHeader.Controls.Add(Me.sbxSearch, 2, 0)
        Me.tlpListHeader.Controls.Add(Me.btnRefresh, 3, 0)
        Me.tlpListHeader.Controls.Add(Me.ElementHostCmbRegistrationOptionsFilter, 0, 0)
        Me.tlpListHeader.Name = "tlpListHeader"
        '
        'sbxSearch
        '
        Me.sbxSearch.AllowEmptySearch = True
        Me.sbxSearch.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.sbxSearch, "sbxSearch")
        Me.sbxSearch.Name = "sbxSearch"
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.tlpListHeader, 0, 0)
        Me.tlpContent.Controls.Add(Me.tlpListFooter, 0, 2)
        Me.tlpContent.Controls.Add(Me.flpError, 0, 3)
        Me.tlpContent.Controls.Add(Me.pnlDevices, 0, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblDevicesCount
        '
        resources.ApplyResources(Me.lblDevicesCount, "lblDevicesCount")
        Me.lblDevicesCount.Name = "lblDevicesCount"
        '
        'pnlDevices
        '
        Me.pnlDevices.Controls.Add(Me.lblNoDevices)
        Me.pnlDevices.Controls.Add(Me.lpLoading)
        Me.pnlDevices.Controls.Add(Me.dgvMobileDeviceList)
        resources.ApplyResources(Me.pnlDevices, "pnlDevices")
        Me.pnlDevices.Name = "pnlDevices"
        '
        'lblNoDevices
        '
        resources.ApplyResources(Me.lblNoDevices, "lblNoDevices")
        Me.lblNoDevices.BackColor = System.Drawing.Color.White
        Me.lblNoDevices.Name = "lblNoDevices"
        '
        'lpLoading
        '
        resources.ApplyResources(Me.lpLoading, "lpLoading")
        Me.lpLoading.BackColor = System.Drawing.SystemColors.Window
        Me.lpLoading.BorderColor = System.Drawing.Color.Silver
        Me.lpLoading.BorderWidth = 1
        Me.lpLoading.Name = "lpLoading"
        '
        'dgvMobileDeviceList
        '
        Me.dgvMobileDeviceList.AllowUserToAddRows = False
        Me.dgvMobileDeviceList.AllowUserToDeleteRows = False
        Me.dgvMobileDeviceList.AllowUserToOrderColumns = True
        Me.dgvMobileDeviceList.AllowUserToResizeRows = False
        Me.dgvMobileDeviceList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMobileDeviceList.BackgroundColor = System.Drawing.Color.White
        Me.dgvMobileDeviceList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMobileDeviceList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMobileDeviceList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMobileDeviceList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMobileDeviceList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmDeviceId, Me.clmOwner, Me.clmRegistrationDate, Me.clmRegisteredWith, Me.clmDeviceModel, Me.clmAppVersion, Me.clmLastActivity, Me.clmDeviceDescription, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvMobileDeviceList, "dgvMobileDeviceList")
        Me.dgvMobileDeviceList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvMobileDeviceList.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvMobileDeviceList.GroupByColumn = Nothing
        Me.dgvMobileDeviceList.Name = "dgvMobileDeviceList"
        Me.dgvMobileDeviceList.ReadOnly = True
        Me.dgvMobileDeviceList.RowHeadersVisible = False
        Me.dgvMobileDeviceList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMobileDeviceList.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmType
        '
        Me.clmType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmType.FillWeight = 19.28934!
        resources.ApplyResources(Me.clmType, "clmType")
        Me.clmType.Name = "clmType"
        Me.clmType.ReadOnly = True
        Me.clmType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmDeviceId
        '
        Me.clmDeviceId.FillWeight = 20.0!
        resources.ApplyResources(Me.clmDeviceId, "clmDeviceId")
        Me.clmDeviceId.Name = "clmDeviceId"
        Me.clmDeviceId.ReadOnly = True
        '
        'clmOwner
        '
        Me.clmOwner.FillWeight = 28.45178!
        resources.ApplyResources(Me.clmOwner, "clmOwner")
        Me.clmOwner.Name = "clmOwner"
        Me.clmOwner.ReadOnly = True
        '
        'clmRegistrationDate
        '
        Me.clmRegistrationDate.FillWeight = 28.45178!
        resources.ApplyResources(Me.clmRegistrationDate, "clmRegistrationDate")
        Me.clmRegistrationDate.Name = "clmRegistrationDate"
        Me.clmRegistrationDate.ReadOnly = True
        '
        'clmRegisteredWith
        '
        Me.clmRegisteredWith.FillWeight = 28.45178!
        resources.ApplyResources(Me.clmRegisteredWith, "clmRegisteredWith")
        Me.clmRegisteredWith.Name = "clmRegisteredWith"
        Me.clmRegisteredWith.ReadOnly = True
        '
        'clmDeviceModel
        '
        Me.clmDeviceModel.FillWeight = 28.45178!
        resources.ApplyResources(Me.clmDeviceModel, "clmDeviceModel")
        Me.clmDeviceModel.Name = "clmDeviceModel"
        Me.clmDeviceModel.ReadOnly = True
        '
        'clmAppVersion
        '
        Me.clmAppVersion.FillWeight = 28.0!
        resources.ApplyResources(Me.clmAppVersion, "clmAppVersion")
        Me.clmAppVersion.Name = "clmAppVersion"
        Me.clmAppVersion.ReadOnly = True
        '
        'clmLastActivity
        '
        Me.clmLastActivity.FillWeight = 28.0!
        resources.ApplyResources(Me.clmLastActivity, "clmLastActivity")
        Me.clmLastActivity.Name = "clmLastActivity"
        Me.clmLastActivity.ReadOnly = True
        '
        'clmDeviceDescription
        '
        Me.clmDeviceDescription.FillWeight = 28.45178!
        resources.ApplyResources(Me.clmDeviceDescription, "clmDeviceDescription")
        Me.clmDeviceDescription.Name = "clmDeviceDescription"
        Me.clmDeviceDescription.ReadOnly = True
        '
        'clmTypeValue
        '
        resources.ApplyResources(Me.clmTypeValue, "clmTypeValue")
        Me.clmTypeValue.Name = "clmTypeValue"
        Me.clmTypeValue.ReadOnly = True
        '
        'tsmRemoveDevice
        '
        Me.tsmRemoveDevice.Image = My.Resources.Resources.Delete
        Me.tsmRemoveDevice.Name = "tsmRemoveDevice"
        resources.ApplyResources(Me.tsmRemoveDevice, "tsmRemoveDevice")
        '
        'tsmDeviceSubscriptions
        '
        Me.tsmDeviceSubscriptions.Image = My.Resources.Resources.MobileDeviceSubscriptions
        Me.tsmDeviceSubscriptions.Name = "tsmDeviceSubscriptions"
        resources.ApplyResources(Me.tsmDeviceSubscriptions, "tsmDeviceSubscriptions")
        '
        'cmsActions
        '
        Me.cmsActions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmDeviceSubscriptions, Me.tsmRemoveDevice})
        Me.cmsActions.Name = "cmsActions"
        resources.ApplyResources(Me.cmsActions, "cmsActions")
        '
        'MobileDeviceSearch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "MobileDeviceSearch"
        CType(Me.pbxError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpError.ResumeLayout(False)
        Me.flpError.PerformLayout()
        Me.tlpListFooter.ResumeLayout(False)
        Me.tlpListFooter.PerformLayout()
        Me.tlpListHeader.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.pnlDevices.ResumeLayout(False)
        Me.pnlDevices.PerformLayout()
        CType(Me.dgvMobileDeviceList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsActions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmDeviceId As DataGridViewTextBoxColumn
    Friend WithEvents clmOwner As DataGridViewTextBoxColumn
    Friend WithEvents clmRegistrationDate As DataGridViewTextBoxColumn
    Friend WithEvents clmRegisteredWith As DataGridViewTextBoxColumn
    Friend WithEvents clmDeviceModel As DataGridViewTextBoxColumn
    Friend WithEvents clmAppVersion As DataGridViewTextBoxColumn
    Friend WithEvents clmLastActivity As DataGridViewTextBoxColumn
    Friend WithEvents clmDeviceDescription As DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn
    Friend WithEvents tsmRemoveDevice As ToolStripMenuItem
    Friend WithEvents tsmDeviceSubscriptions As ToolStripMenuItem
    Private WithEvents pbxError As PictureBox
    Private WithEvents lnkShowError As LinkLabel
    Private WithEvents flpError As FlowLayoutPanel
    Private WithEvents lblError As Label
    Private WithEvents lnkShowMore As LinkLabel
    Private WithEvents tlpListFooter As TableLayoutPanel
    Private WithEvents sbxSearch As SearchBox
    Private WithEvents btnRefresh As Button
    Private WithEvents ElementHostCmbRegistrationOptionsFilter As System.Windows.Forms.Integration.ElementHost
    Private WithEvents tlpListHeader As TableLayoutPanel
    Private WithEvents tlpContent As TableLayoutPanel
    Private WithEvents dgvMobileDeviceList As GuidKeyDataGridView
    Private WithEvents cmsActions As ContextMenuStrip
    Private WithEvents pnlDevices As Panel
    Friend WithEvents lpLoading As LoadingPanel
    Friend WithEvents lblNoDevices As Label
    Friend WithEvents lblDevicesCount As Label
End Class
