<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MobileRemarkGroupView
    Inherits ContentBase

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MobileRemarkGroupView))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ActionLinkRemarks = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlPicture = New System.Windows.Forms.Panel()
        Me.pnlDetails = New System.Windows.Forms.Panel()
        Me.tlpDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblPublishingDate = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblModificationDate = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblCreationDate = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblPublicClientAccessLocation = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblRemarkGroupLicence = New System.Windows.Forms.Label()
        Me.lblRemarkGroupLicenceCaption = New System.Windows.Forms.Label()
        Me.lblRemarkGroupType = New System.Windows.Forms.Label()
        Me.lblRemarkGroupTypeCaption = New System.Windows.Forms.Label()
        Me.ActionLinkCategories = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.ActionLinkDevices = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.ActionLinkRegistrationOptions = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.frpPublicationLocations = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.dgvPublicationLocations = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmPublicationLocationType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmPublicationLocationTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPublicationLocationTarget = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPulicationLocationLastPublicationTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPublicationLocationLastPublishedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.pnlPicture.SuspendLayout()
        Me.pnlDetails.SuspendLayout()
        Me.tlpDetails.SuspendLayout()
        Me.frpPublicationLocations.SuspendLayout()
        CType(Me.dgvPublicationLocations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.MobileRemarkGroupBackground
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ActionLinkRemarks
        '
        resources.ApplyResources(Me.ActionLinkRemarks, "ActionLinkRemarks")
        Me.ActionLinkRemarks.BackColor = System.Drawing.Color.Transparent
        Me.ActionLinkRemarks.Image = My.Resources.Resources.RemarkTypeGeneralSmall
        Me.ActionLinkRemarks.Name = "ActionLinkRemarks"
        Me.ActionLinkRemarks.OptionBehind = Nothing
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.pnlPicture, 0, 0)
        Me.tlpContent.Controls.Add(Me.pnlDetails, 1, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'pnlPicture
        '
        resources.ApplyResources(Me.pnlPicture, "pnlPicture")
        Me.pnlPicture.Controls.Add(Me.PictureBox1)
        Me.pnlPicture.Name = "pnlPicture"
        '
        'pnlDetails
        '
        resources.ApplyResources(Me.pnlDetails, "pnlDetails")
        Me.pnlDetails.Controls.Add(Me.tlpDetails)
        Me.pnlDetails.Name = "pnlDetails"
        '
        'tlpDetails
        '
        resources.ApplyResources(Me.tlpDetails, "tlpDetails")
        Me.tlpDetails.Controls.Add(Me.Label1, 0, 0)
        Me.tlpDetails.Controls.Add(Me.lblDescription, 0, 20)
        Me.tlpDetails.Controls.Add(Me.Label9, 0, 19)
        Me.tlpDetails.Controls.Add(Me.lblPublishingDate, 0, 18)
        Me.tlpDetails.Controls.Add(Me.Label7, 0, 17)
        Me.tlpDetails.Controls.Add(Me.lblModificationDate, 0, 16)
        Me.tlpDetails.Controls.Add(Me.Label8, 0, 15)
        Me.tlpDetails.Controls.Add(Me.lblCreationDate, 0, 14)
        Me.tlpDetails.Controls.Add(Me.Label6, 0, 13)
        Me.tlpDetails.Controls.Add(Me.lblPublicClientAccessLocation, 0, 12)
        Me.tlpDetails.Controls.Add(Me.Label3, 0, 11)
        Me.tlpDetails.Controls.Add(Me.Label2, 0, 9)
        Me.tlpDetails.Controls.Add(Me.lblRemarkGroupLicence, 0, 8)
        Me.tlpDetails.Controls.Add(Me.lblRemarkGroupLicenceCaption, 0, 7)
        Me.tlpDetails.Controls.Add(Me.lblRemarkGroupType, 0, 6)
        Me.tlpDetails.Controls.Add(Me.lblRemarkGroupTypeCaption, 0, 5)
        Me.tlpDetails.Controls.Add(Me.ActionLinkCategories, 0, 4)
        Me.tlpDetails.Controls.Add(Me.ActionLinkDevices, 0, 3)
        Me.tlpDetails.Controls.Add(Me.ActionLinkRegistrationOptions, 0, 2)
        Me.tlpDetails.Controls.Add(Me.ActionLinkRemarks, 0, 1)
        Me.tlpDetails.Controls.Add(Me.frpPublicationLocations, 0, 10)
        Me.tlpDetails.Name = "tlpDetails"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'lblPublishingDate
        '
        resources.ApplyResources(Me.lblPublishingDate, "lblPublishingDate")
        Me.lblPublishingDate.Name = "lblPublishingDate"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'lblModificationDate
        '
        resources.ApplyResources(Me.lblModificationDate, "lblModificationDate")
        Me.lblModificationDate.Name = "lblModificationDate"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'lblCreationDate
        '
        resources.ApplyResources(Me.lblCreationDate, "lblCreationDate")
        Me.lblCreationDate.Name = "lblCreationDate"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'lblPublicClientAccessLocation
        '
        resources.ApplyResources(Me.lblPublicClientAccessLocation, "lblPublicClientAccessLocation")
        Me.lblPublicClientAccessLocation.Name = "lblPublicClientAccessLocation"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblRemarkGroupLicence
        '
        resources.ApplyResources(Me.lblRemarkGroupLicence, "lblRemarkGroupLicence")
        Me.lblRemarkGroupLicence.Name = "lblRemarkGroupLicence"
        '
        'lblRemarkGroupLicenceCaption
        '
        resources.ApplyResources(Me.lblRemarkGroupLicenceCaption, "lblRemarkGroupLicenceCaption")
        Me.lblRemarkGroupLicenceCaption.Name = "lblRemarkGroupLicenceCaption"
        '
        'lblRemarkGroupType
        '
        resources.ApplyResources(Me.lblRemarkGroupType, "lblRemarkGroupType")
        Me.lblRemarkGroupType.Name = "lblRemarkGroupType"
        '
        'lblRemarkGroupTypeCaption
        '
        resources.ApplyResources(Me.lblRemarkGroupTypeCaption, "lblRemarkGroupTypeCaption")
        Me.lblRemarkGroupTypeCaption.Name = "lblRemarkGroupTypeCaption"
        '
        'ActionLinkCategories
        '
        resources.ApplyResources(Me.ActionLinkCategories, "ActionLinkCategories")
        Me.ActionLinkCategories.BackColor = System.Drawing.Color.Transparent
        Me.ActionLinkCategories.Image = My.Resources.Resources.CategoriesSmall
        Me.ActionLinkCategories.Name = "ActionLinkCategories"
        Me.ActionLinkCategories.OptionBehind = Nothing
        '
        'ActionLinkDevices
        '
        resources.ApplyResources(Me.ActionLinkDevices, "ActionLinkDevices")
        Me.ActionLinkDevices.BackColor = System.Drawing.Color.Transparent
        Me.ActionLinkDevices.Image = My.Resources.Resources.MobileRemarkGroup
        Me.ActionLinkDevices.Name = "ActionLinkDevices"
        Me.ActionLinkDevices.OptionBehind = Nothing
        '
        'ActionLinkRegistrationOptions
        '
        resources.ApplyResources(Me.ActionLinkRegistrationOptions, "ActionLinkRegistrationOptions")
        Me.ActionLinkRegistrationOptions.BackColor = System.Drawing.Color.Transparent
        Me.ActionLinkRegistrationOptions.Image = My.Resources.Resources.Registration
        Me.ActionLinkRegistrationOptions.Name = "ActionLinkRegistrationOptions"
        Me.ActionLinkRegistrationOptions.OptionBehind = Nothing
        '
        'frpPublicationLocations
        '
        resources.ApplyResources(Me.frpPublicationLocations, "frpPublicationLocations")
        Me.frpPublicationLocations.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpPublicationLocations.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpPublicationLocations.BorderWidth = 1
        Me.frpPublicationLocations.Controls.Add(Me.dgvPublicationLocations)
        Me.frpPublicationLocations.Name = "frpPublicationLocations"
        '
        'dgvPublicationLocations
        '
        Me.dgvPublicationLocations.AllowUserToAddRows = False
        Me.dgvPublicationLocations.AllowUserToDeleteRows = False
        Me.dgvPublicationLocations.AllowUserToResizeRows = False
        Me.dgvPublicationLocations.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPublicationLocations.BackgroundColor = System.Drawing.Color.White
        Me.dgvPublicationLocations.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPublicationLocations.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPublicationLocations.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvPublicationLocations.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPublicationLocations.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmPublicationLocationType, Me.clmPublicationLocationTypeValue, Me.clmPublicationLocationTarget, Me.clmPulicationLocationLastPublicationTime, Me.clmPublicationLocationLastPublishedBy})
        resources.ApplyResources(Me.dgvPublicationLocations, "dgvPublicationLocations")
        Me.dgvPublicationLocations.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvPublicationLocations.GroupByColumn = Nothing
        Me.dgvPublicationLocations.MultiSelect = False
        Me.dgvPublicationLocations.Name = "dgvPublicationLocations"
        Me.dgvPublicationLocations.ReadOnly = True
        Me.dgvPublicationLocations.RowHeadersVisible = False
        Me.dgvPublicationLocations.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPublicationLocations.StandardTab = True
        '
        'clmPublicationLocationType
        '
        Me.clmPublicationLocationType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmPublicationLocationType.Frozen = True
        resources.ApplyResources(Me.clmPublicationLocationType, "clmPublicationLocationType")
        Me.clmPublicationLocationType.Name = "clmPublicationLocationType"
        Me.clmPublicationLocationType.ReadOnly = True
        Me.clmPublicationLocationType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmPublicationLocationTypeValue
        '
        resources.ApplyResources(Me.clmPublicationLocationTypeValue, "clmPublicationLocationTypeValue")
        Me.clmPublicationLocationTypeValue.Name = "clmPublicationLocationTypeValue"
        Me.clmPublicationLocationTypeValue.ReadOnly = True
        '
        'clmPublicationLocationTarget
        '
        Me.clmPublicationLocationTarget.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmPublicationLocationTarget.FillWeight = 66.83964!
        resources.ApplyResources(Me.clmPublicationLocationTarget, "clmPublicationLocationTarget")
        Me.clmPublicationLocationTarget.Name = "clmPublicationLocationTarget"
        Me.clmPublicationLocationTarget.ReadOnly = True
        '
        'clmPulicationLocationLastPublicationTime
        '
        Me.clmPulicationLocationLastPublicationTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmPulicationLocationLastPublicationTime.FillWeight = 63.38242!
        resources.ApplyResources(Me.clmPulicationLocationLastPublicationTime, "clmPulicationLocationLastPublicationTime")
        Me.clmPulicationLocationLastPublicationTime.Name = "clmPulicationLocationLastPublicationTime"
        Me.clmPulicationLocationLastPublicationTime.ReadOnly = True
        Me.clmPulicationLocationLastPublicationTime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmPublicationLocationLastPublishedBy
        '
        Me.clmPublicationLocationLastPublishedBy.FillWeight = 63.38243!
        resources.ApplyResources(Me.clmPublicationLocationLastPublishedBy, "clmPublicationLocationLastPublishedBy")
        Me.clmPublicationLocationLastPublishedBy.Name = "clmPublicationLocationLastPublishedBy"
        Me.clmPublicationLocationLastPublishedBy.ReadOnly = True
        '
        'MobileRemarkGroupView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "MobileRemarkGroupView"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.pnlPicture.ResumeLayout(False)
        Me.pnlPicture.PerformLayout()
        Me.pnlDetails.ResumeLayout(False)
        Me.pnlDetails.PerformLayout()
        Me.tlpDetails.ResumeLayout(False)
        Me.tlpDetails.PerformLayout()
        Me.frpPublicationLocations.ResumeLayout(False)
        CType(Me.dgvPublicationLocations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ActionLinkRemarks As ActionLink
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblCreationDate As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblModificationDate As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblPublishingDate As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents ActionLinkRegistrationOptions As ActionLink
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPublicClientAccessLocation As System.Windows.Forms.Label
    Friend WithEvents ActionLinkDevices As ActionLink
    Friend WithEvents lblRemarkGroupTypeCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkGroupType As System.Windows.Forms.Label
    Friend WithEvents ActionLinkCategories As ActionLink
    Friend WithEvents lblRemarkGroupLicenceCaption As System.Windows.Forms.Label
    Friend WithEvents lblRemarkGroupLicence As System.Windows.Forms.Label
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlPicture As System.Windows.Forms.Panel
    Friend WithEvents pnlDetails As System.Windows.Forms.Panel
    Friend WithEvents tlpDetails As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents frpPublicationLocations As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents dgvPublicationLocations As GuidKeyDataGridView
    Friend WithEvents clmPublicationLocationType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmPublicationLocationTypeValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPublicationLocationTarget As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPulicationLocationLastPublicationTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPublicationLocationLastPublishedBy As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
