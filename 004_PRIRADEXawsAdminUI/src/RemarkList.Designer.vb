Partial Class RemarkList
    Inherits ContentBase
    Implements IChangeableOptions

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RemarkList))
        Me.dgvRemarks = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmTypeImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmPresentationType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmReason = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmStartTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEndTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTimeSpecification = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStatusValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeImageValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPresentationTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTimeSpecificationValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmImpact = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCreationDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmModificationDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCreatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmModifiedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmNotice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmApplications = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmMessage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmExternalId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmOrigin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemovalDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemovedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmArchivalDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmArchivedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTags = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContentType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsRemarks = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRemarksRestore = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarksEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarksArchive = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarksRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarksEnabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmResolve = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRefreshImpact = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmChangeDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNotifyExternalRecipients = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCreateTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCreateAndExportXmlTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRemarksAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemarksAddFromTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmColumnType = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnStartTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnEndTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnTimeSpecification = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnPresentationType = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnImpact = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnCreationDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnModificationDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnCreatedBy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnModifiedBy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnNotice = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnApplications = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnMessage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnExternalId = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnOrigin = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnTags = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColumnContentType = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpListFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRowCount = New System.Windows.Forms.Label()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        CType(Me.dgvRemarks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsRemarks.SuspendLayout()
        Me.cmsColumns.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.tlpListFooter.SuspendLayout()
        Me.tlpListHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvRemarks
        '
        Me.dgvRemarks.AllowUserToAddRows = False
        Me.dgvRemarks.AllowUserToDeleteRows = False
        Me.dgvRemarks.AllowUserToOrderColumns = True
        Me.dgvRemarks.AllowUserToResizeRows = False
        Me.dgvRemarks.BackgroundColor = System.Drawing.Color.White
        Me.dgvRemarks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRemarks.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRemarks.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRemarks.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRemarks.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTypeImage, Me.clmPresentationType, Me.clmReason, Me.clmStatus, Me.clmStartTime, Me.clmEndTime, Me.clmTimeSpecification, Me.clmID, Me.clmStatusValue, Me.clmTypeImageValue, Me.clmPresentationTypeValue, Me.clmTimeSpecificationValue, Me.clmImpact, Me.clmCreationDate, Me.clmModificationDate, Me.clmCreatedBy, Me.clmModifiedBy, Me.clmNotice, Me.clmApplications, Me.clmMessage, Me.clmExternalId, Me.clmOrigin, Me.clmRemovalDate, Me.clmRemovedBy, Me.clmArchivalDate, Me.clmArchivedBy, Me.clmTags, Me.clmContentType})
        resources.ApplyResources(Me.dgvRemarks, "dgvRemarks")
        Me.dgvRemarks.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRemarks.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvRemarks.GroupByColumn = Nothing
        Me.dgvRemarks.Name = "dgvRemarks"
        Me.dgvRemarks.ReadOnly = True
        Me.dgvRemarks.RowHeadersVisible = False
        Me.dgvRemarks.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRemarks.StandardTab = True
        '
        'clmTypeImage
        '
        Me.clmTypeImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImage, "clmTypeImage")
        Me.clmTypeImage.Name = "clmTypeImage"
        Me.clmTypeImage.ReadOnly = True
        Me.clmTypeImage.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmTypeImage.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmPresentationType
        '
        Me.clmPresentationType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmPresentationType.FillWeight = 65.25556!
        resources.ApplyResources(Me.clmPresentationType, "clmPresentationType")
        Me.clmPresentationType.Name = "clmPresentationType"
        Me.clmPresentationType.ReadOnly = True
        Me.clmPresentationType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmPresentationType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmReason
        '
        resources.ApplyResources(Me.clmReason, "clmReason")
        Me.clmReason.Name = "clmReason"
        Me.clmReason.ReadOnly = True
        '
        'clmStatus
        '
        Me.clmStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmStatus.FillWeight = 40.60914!
        resources.ApplyResources(Me.clmStatus, "clmStatus")
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.ReadOnly = True
        Me.clmStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmStartTime
        '
        Me.clmStartTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmStartTime, "clmStartTime")
        Me.clmStartTime.Name = "clmStartTime"
        Me.clmStartTime.ReadOnly = True
        Me.clmStartTime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmEndTime
        '
        Me.clmEndTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmEndTime, "clmEndTime")
        Me.clmEndTime.Name = "clmEndTime"
        Me.clmEndTime.ReadOnly = True
        Me.clmEndTime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmTimeSpecification
        '
        Me.clmTimeSpecification.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmTimeSpecification.FillWeight = 40.0!
        resources.ApplyResources(Me.clmTimeSpecification, "clmTimeSpecification")
        Me.clmTimeSpecification.Name = "clmTimeSpecification"
        Me.clmTimeSpecification.ReadOnly = True
        Me.clmTimeSpecification.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmTimeSpecification.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmStatusValue
        '
        Me.clmStatusValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmStatusValue, "clmStatusValue")
        Me.clmStatusValue.Name = "clmStatusValue"
        Me.clmStatusValue.ReadOnly = True
        Me.clmStatusValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmTypeImageValue
        '
        Me.clmTypeImageValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeImageValue, "clmTypeImageValue")
        Me.clmTypeImageValue.Name = "clmTypeImageValue"
        Me.clmTypeImageValue.ReadOnly = True
        Me.clmTypeImageValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmPresentationTypeValue
        '
        Me.clmPresentationTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmPresentationTypeValue, "clmPresentationTypeValue")
        Me.clmPresentationTypeValue.Name = "clmPresentationTypeValue"
        Me.clmPresentationTypeValue.ReadOnly = True
        Me.clmPresentationTypeValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmTimeSpecificationValue
        '
        Me.clmTimeSpecificationValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTimeSpecificationValue, "clmTimeSpecificationValue")
        Me.clmTimeSpecificationValue.Name = "clmTimeSpecificationValue"
        Me.clmTimeSpecificationValue.ReadOnly = True
        Me.clmTimeSpecificationValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmImpact
        '
        Me.clmImpact.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmImpact, "clmImpact")
        Me.clmImpact.Name = "clmImpact"
        Me.clmImpact.ReadOnly = True
        '
        'clmCreationDate
        '
        Me.clmCreationDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmCreationDate, "clmCreationDate")
        Me.clmCreationDate.Name = "clmCreationDate"
        Me.clmCreationDate.ReadOnly = True
        Me.clmCreationDate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmModificationDate
        '
        Me.clmModificationDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmModificationDate, "clmModificationDate")
        Me.clmModificationDate.Name = "clmModificationDate"
        Me.clmModificationDate.ReadOnly = True
        Me.clmModificationDate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmCreatedBy
        '
        resources.ApplyResources(Me.clmCreatedBy, "clmCreatedBy")
        Me.clmCreatedBy.Name = "clmCreatedBy"
        Me.clmCreatedBy.ReadOnly = True
        '
        'clmModifiedBy
        '
        resources.ApplyResources(Me.clmModifiedBy, "clmModifiedBy")
        Me.clmModifiedBy.Name = "clmModifiedBy"
        Me.clmModifiedBy.ReadOnly = True
        '
        'clmNotice
        '
        resources.ApplyResources(Me.clmNotice, "clmNotice")
        Me.clmNotice.Name = "clmNotice"
        Me.clmNotice.ReadOnly = True
        '
        'clmApplications
        '
        resources.ApplyResources(Me.clmApplications, "clmApplications")
        Me.clmApplications.Name = "clmApplications"
        Me.clmApplications.ReadOnly = True
        '
        'clmMessage
        '
        resources.ApplyResources(Me.clmMessage, "clmMessage")
        Me.clmMessage.Name = "clmMessage"
        Me.clmMessage.ReadOnly = True
        '
        'clmExternalId
        '
        resources.ApplyResources(Me.clmExternalId, "clmExternalId")
        Me.clmExternalId.Name = "clmExternalId"
        Me.clmExternalId.ReadOnly = True
        '
        'clmOrigin
        '
        resources.ApplyResources(Me.clmOrigin, "clmOrigin")
        Me.clmOrigin.Name = "clmOrigin"
        Me.clmOrigin.ReadOnly = True
        '
        'clmRemovalDate
        '
        Me.clmRemovalDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmRemovalDate, "clmRemovalDate")
        Me.clmRemovalDate.Name = "clmRemovalDate"
        Me.clmRemovalDate.ReadOnly = True
        Me.clmRemovalDate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmRemovedBy
        '
        resources.ApplyResources(Me.clmRemovedBy, "clmRemovedBy")
        Me.clmRemovedBy.Name = "clmRemovedBy"
        Me.clmRemovedBy.ReadOnly = True
        '
        'clmArchivalDate
        '
        Me.clmArchivalDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmArchivalDate, "clmArchivalDate")
        Me.clmArchivalDate.Name = "clmArchivalDate"
        Me.clmArchivalDate.ReadOnly = True
        Me.clmArchivalDate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmArchivedBy
        '
        resources.ApplyResources(Me.clmArchivedBy, "clmArchivedBy")
        Me.clmArchivedBy.Name = "clmArchivedBy"
        Me.clmArchivedBy.ReadOnly = True
        '
        'clmTags
        '
        resources.ApplyResources(Me.clmTags, "clmTags")
        Me.clmTags.Name = "clmTags"
        Me.clmTags.ReadOnly = True
        '
        'clmContentType
        '
        resources.ApplyResources(Me.clmContentType, "clmContentType")
        Me.clmContentType.Name = "clmContentType"
        Me.clmContentType.ReadOnly = True
        '
        'cmsRemarks
        '
        Me.cmsRemarks.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRemarksRestore, Me.tsmRemarksEdit, Me.tsmRemarksArchive, Me.tsmRemarksRemove, Me.tsmRemarksEnabled, Me.tsmResolve, Me.tsmRefreshImpact, Me.tsmChangeDate, Me.tsmPreview, Me.tsmNotifyExternalRecipients, Me.tsmCreateTemplate, Me.tsmCreateAndExportXmlTemplate, Me.tsmSeparator1, Me.tsmMove, Me.tsmCopy, Me.tsmPaste, Me.tsmSeparator3, Me.tsmRemarksAdd, Me.tsmRemarksAddFromTemplate})
        Me.cmsRemarks.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.cmsRemarks, "cmsRemarks")
        '
        'tsmRemarksRestore
        '
        Me.tsmRemarksRestore.Image = My.Resources.Resources.ArrowUndo
        Me.tsmRemarksRestore.Name = "tsmRemarksRestore"
        resources.ApplyResources(Me.tsmRemarksRestore, "tsmRemarksRestore")
        '
        'tsmRemarksEdit
        '
        resources.ApplyResources(Me.tsmRemarksEdit, "tsmRemarksEdit")
        Me.tsmRemarksEdit.Image = My.Resources.Resources.NoteEdit
        Me.tsmRemarksEdit.Name = "tsmRemarksEdit"
        '
        'tsmRemarksArchive
        '
        Me.tsmRemarksArchive.Image = My.Resources.Resources.NoteArchive
        Me.tsmRemarksArchive.Name = "tsmRemarksArchive"
        resources.ApplyResources(Me.tsmRemarksArchive, "tsmRemarksArchive")
        '
        'tsmRemarksRemove
        '
        Me.tsmRemarksRemove.Image = My.Resources.Resources.NoteDelete
        Me.tsmRemarksRemove.Name = "tsmRemarksRemove"
        resources.ApplyResources(Me.tsmRemarksRemove, "tsmRemarksRemove")
        '
        'tsmRemarksEnabled
        '
        Me.tsmRemarksEnabled.Image = My.Resources.Resources.BulletRed
        Me.tsmRemarksEnabled.Name = "tsmRemarksEnabled"
        resources.ApplyResources(Me.tsmRemarksEnabled, "tsmRemarksEnabled")
        '
        'tsmResolve
        '
        Me.tsmResolve.Image = My.Resources.Resources.RemarkTypeResolveMessageSmall
        Me.tsmResolve.Name = "tsmResolve"
        resources.ApplyResources(Me.tsmResolve, "tsmResolve")
        '
        'tsmRefreshImpact
        '
        Me.tsmRefreshImpact.Image = My.Resources.Resources.RemarkImpact
        Me.tsmRefreshImpact.Name = "tsmRefreshImpact"
        resources.ApplyResources(Me.tsmRefreshImpact, "tsmRefreshImpact")
        '
        'tsmChangeDate
        '
        Me.tsmChangeDate.Image = My.Resources.Resources.DateShift
        Me.tsmChangeDate.Name = "tsmChangeDate"
        resources.ApplyResources(Me.tsmChangeDate, "tsmChangeDate")
        '
        'tsmPreview
        '
        Me.tsmPreview.Image = My.Resources.Resources.Eye
        Me.tsmPreview.Name = "tsmPreview"
        resources.ApplyResources(Me.tsmPreview, "tsmPreview")
        '
        'tsmNotifyExternalRecipients
        '
        Me.tsmNotifyExternalRecipients.Image = My.Resources.Resources.EmailExport
        Me.tsmNotifyExternalRecipients.Name = "tsmNotifyExternalRecipients"
        resources.ApplyResources(Me.tsmNotifyExternalRecipients, "tsmNotifyExternalRecipients")
        '
        'tsmCreateTemplate
        '
        Me.tsmCreateTemplate.Image = My.Resources.Resources.RemarkTemplatesExport
        Me.tsmCreateTemplate.Name = "tsmCreateTemplate"
        resources.ApplyResources(Me.tsmCreateTemplate, "tsmCreateTemplate")
        '
        'tsmCreateAndExportXmlTemplate
        '
        Me.tsmCreateAndExportXmlTemplate.Image = My.Resources.Resources.RemarkTemplatesExport
        Me.tsmCreateAndExportXmlTemplate.Name = "tsmCreateAndExportXmlTemplate"
        resources.ApplyResources(Me.tsmCreateAndExportXmlTemplate, "tsmCreateAndExportXmlTemplate")
        '
        'tsmSeparator1
        '
        Me.tsmSeparator1.Name = "tsmSeparator1"
        resources.ApplyResources(Me.tsmSeparator1, "tsmSeparator1")
        '
        'tsmMove
        '
        Me.tsmMove.Image = My.Resources.Resources.Cut
        Me.tsmMove.Name = "tsmMove"
        resources.ApplyResources(Me.tsmMove, "tsmMove")
        '
        'tsmCopy
        '
        Me.tsmCopy.Image = My.Resources.Resources.Copy
        Me.tsmCopy.Name = "tsmCopy"
        resources.ApplyResources(Me.tsmCopy, "tsmCopy")
        '
        'tsmPaste
        '
        Me.tsmPaste.Image = My.Resources.Resources.Paste
        Me.tsmPaste.Name = "tsmPaste"
        resources.ApplyResources(Me.tsmPaste, "tsmPaste")
        '
        'tsmSeparator3
        '
        Me.tsmSeparator3.Name = "tsmSeparator3"
        resources.ApplyResources(Me.tsmSeparator3, "tsmSeparator3")
        '
        'tsmRemarksAdd
        '
        Me.tsmRemarksAdd.Image = My.Resources.Resources.NoteAdd
        Me.tsmRemarksAdd.Name = "tsmRemarksAdd"
        resources.ApplyResources(Me.tsmRemarksAdd, "tsmRemarksAdd")
        '
        'tsmRemarksAddFromTemplate
        '
        Me.tsmRemarksAddFromTemplate.Image = My.Resources.Resources.NoteAdd
        Me.tsmRemarksAddFromTemplate.Name = "tsmRemarksAddFromTemplate"
        resources.ApplyResources(Me.tsmRemarksAddFromTemplate, "tsmRemarksAddFromTemplate")
        '
        'cmsColumns
        '
        Me.cmsColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmColumnType, Me.tsmColumnStatus, Me.tsmColumnStartTime, Me.tsmColumnEndTime, Me.tsmColumnTimeSpecification, Me.tsmColumnPresentationType, Me.tsmColumnImpact, Me.tsmColumnCreationDate, Me.tsmColumnModificationDate, Me.tsmColumnCreatedBy, Me.tsmColumnModifiedBy, Me.tsmColumnNotice, Me.tsmColumnApplications, Me.tsmColumnMessage, Me.tsmColumnExternalId, Me.tsmColumnOrigin, Me.tsmColumnTags, Me.tsmColumnContentType})
        Me.cmsColumns.Name = "cmsColumns"
        resources.ApplyResources(Me.cmsColumns, "cmsColumns")
        '
        'tsmColumnType
        '
        Me.tsmColumnType.Name = "tsmColumnType"
        resources.ApplyResources(Me.tsmColumnType, "tsmColumnType")
        '
        'tsmColumnStatus
        '
        Me.tsmColumnStatus.Name = "tsmColumnStatus"
        resources.ApplyResources(Me.tsmColumnStatus, "tsmColumnStatus")
        '
        'tsmColumnStartTime
        '
        Me.tsmColumnStartTime.Name = "tsmColumnStartTime"
        resources.ApplyResources(Me.tsmColumnStartTime, "tsmColumnStartTime")
        '
        'tsmColumnEndTime
        '
        Me.tsmColumnEndTime.Name = "tsmColumnEndTime"
        resources.ApplyResources(Me.tsmColumnEndTime, "tsmColumnEndTime")
        '
        'tsmColumnTimeSpecification
        '
        Me.tsmColumnTimeSpecification.Name = "tsmColumnTimeSpecification"
        resources.ApplyResources(Me.tsmColumnTimeSpecification, "tsmColumnTimeSpecification")
        '
        'tsmColumnPresentationType
        '
        Me.tsmColumnPresentationType.Name = "tsmColumnPresentationType"
        resources.ApplyResources(Me.tsmColumnPresentationType, "tsmColumnPresentationType")
        '
        'tsmColumnImpact
        '
        Me.tsmColumnImpact.Name = "tsmColumnImpact"
        resources.ApplyResources(Me.tsmColumnImpact, "tsmColumnImpact")
        '
        'tsmColumnCreationDate
        '
        Me.tsmColumnCreationDate.Name = "tsmColumnCreationDate"
        resources.ApplyResources(Me.tsmColumnCreationDate, "tsmColumnCreationDate")
        '
        'tsmColumnModificationDate
        '
        Me.tsmColumnModificationDate.Name = "tsmColumnModificationDate"
        resources.ApplyResources(Me.tsmColumnModificationDate, "tsmColumnModificationDate")
        '
        'tsmColumnCreatedBy
        '
        Me.tsmColumnCreatedBy.Name = "tsmColumnCreatedBy"
        resources.ApplyResources(Me.tsmColumnCreatedBy, "tsmColumnCreatedBy")
        '
        'tsmColumnModifiedBy
        '
        Me.tsmColumnModifiedBy.Name = "tsmColumnModifiedBy"
        resources.ApplyResources(Me.tsmColumnModifiedBy, "tsmColumnModifiedBy")
        '
        'tsmColumnNotice
        '
        Me.tsmColumnNotice.Name = "tsmColumnNotice"
        resources.ApplyResources(Me.tsmColumnNotice, "tsmColumnNotice")
        '
        'tsmColumnApplications
        '
        Me.tsmColumnApplications.Name = "tsmColumnApplications"
        resources.ApplyResources(Me.tsmColumnApplications, "tsmColumnApplications")
        '
        'tsmColumnMessage
        '
        Me.tsmColumnMessage.Name = "tsmColumnMessage"
        resources.ApplyResources(Me.tsmColumnMessage, "tsmColumnMessage")
        '
        'tsmColumnExternalId
        '
        Me.tsmColumnExternalId.Name = "tsmColumnExternalId"
        resources.ApplyResources(Me.tsmColumnExternalId, "tsmColumnExternalId")
        '
        'tsmColumnOrigin
        '
        Me.tsmColumnOrigin.Name = "tsmColumnOrigin"
        resources.ApplyResources(Me.tsmColumnOrigin, "tsmColumnOrigin")
        '
        'tsmColumnTags
        '
        Me.tsmColumnTags.Name = "tsmColumnTags"
        resources.ApplyResources(Me.tsmColumnTags, "tsmColumnTags")
        '
        'tsmColumnContentType
        '
        Me.tsmColumnContentType.Name = "tsmColumnContentType"
        resources.ApplyResources(Me.tsmColumnContentType, "tsmColumnContentType")
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.tlpListFooter, 0, 2)
        Me.tlpContent.Controls.Add(Me.dgvRemarks, 0, 1)
        Me.tlpContent.Controls.Add(Me.tlpListHeader, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpListFooter
        '
        resources.ApplyResources(Me.tlpListFooter, "tlpListFooter")
        Me.tlpListFooter.Controls.Add(Me.lblRowCount, 0, 0)
        Me.tlpListFooter.Name = "tlpListFooter"
        '
        'lblRowCount
        '
        resources.ApplyResources(Me.lblRowCount, "lblRowCount")
        Me.lblRowCount.Name = "lblRowCount"
        '
        'tlpListHeader
        '
        resources.ApplyResources(Me.tlpListHeader, "tlpListHeader")
        Me.tlpListHeader.Controls.Add(Me.sbxFilter, 1, 0)
        Me.tlpListHeader.Name = "tlpListHeader"
        '
        'sbxFilter
        '
        Me.sbxFilter.AllowEmptySearch = False
        Me.sbxFilter.AllowInstantSearch = True
        resources.ApplyResources(Me.sbxFilter, "sbxFilter")
        Me.sbxFilter.BackColor = System.Drawing.SystemColors.Window
        Me.sbxFilter.IsFilter = True
        Me.sbxFilter.Name = "sbxFilter"
        '
        'RemarkList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "RemarkList"
        CType(Me.dgvRemarks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsRemarks.ResumeLayout(False)
        Me.cmsColumns.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpListFooter.ResumeLayout(False)
        Me.tlpListFooter.PerformLayout()
        Me.tlpListHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmsRemarks As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMove As System.Windows.Forms.ToolStripMenuItem
End Class
