<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPublish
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPublish))
        Me.btnPublish = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblPublishInfo = New System.Windows.Forms.Label()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxShowUnmodified = New System.Windows.Forms.CheckBox()
        Me.lblVisibility = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.cbxIncludeMobileClientNotification = New System.Windows.Forms.CheckBox()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.tblContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlRemarks = New System.Windows.Forms.Panel()
        Me.FramePanel1 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tspEndpoint = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tsbPreview = New System.Windows.Forms.ToolStripButton()
        Me.lvwRemarks = New PRIRADEX.Utils.UI.Forms.ListView()
        Me.clmReason = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmStartTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmEndTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmModifiedBy = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imlRemarks = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlEndpoints = New System.Windows.Forms.Panel()
        Me.FramePanel2 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lvwEndpoints = New PRIRADEX.Utils.UI.Forms.ListView()
        Me.clmEndpointContent = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmExpiredRemarkPublicationOffset = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmEndpointPublishingDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmEndpointPublished = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imlEndpoints = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tsbSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tlpMisc = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMisc = New System.Windows.Forms.Label()
        Me.cbxIncludeNotifyExternalRecipientsPreparation = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.tblContent.SuspendLayout()
        Me.pnlRemarks.SuspendLayout()
        Me.FramePanel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tspEndpoint.SuspendLayout()
        Me.pnlEndpoints.SuspendLayout()
        Me.FramePanel2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.tlpMisc.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPublish
        '
        resources.ApplyResources(Me.btnPublish, "btnPublish")
        Me.btnPublish.Name = "btnPublish"
        Me.btnPublish.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblPublishInfo
        '
        resources.ApplyResources(Me.lblPublishInfo, "lblPublishInfo")
        Me.lblPublishInfo.Name = "lblPublishInfo"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cbxShowUnmodified
        '
        resources.ApplyResources(Me.cbxShowUnmodified, "cbxShowUnmodified")
        Me.cbxShowUnmodified.Name = "cbxShowUnmodified"
        Me.cbxShowUnmodified.UseVisualStyleBackColor = True
        '
        'lblVisibility
        '
        resources.ApplyResources(Me.lblVisibility, "lblVisibility")
        Me.lblVisibility.AutoEllipsis = True
        Me.lblVisibility.Name = "lblVisibility"
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtons.Controls.Add(Me.TableLayoutPanel3)
        resources.ApplyResources(Me.pnlButtons, "pnlButtons")
        Me.pnlButtons.Name = "pnlButtons"
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnPublish, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lnkHelp, 0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.PublishDesktopRemarkGroup
        '
        'cbxIncludeMobileClientNotification
        '
        resources.ApplyResources(Me.cbxIncludeMobileClientNotification, "cbxIncludeMobileClientNotification")
        Me.cbxIncludeMobileClientNotification.Name = "cbxIncludeMobileClientNotification"
        Me.cbxIncludeMobileClientNotification.UseVisualStyleBackColor = True
        '
        'pnlContent
        '
        Me.pnlContent.BackColor = System.Drawing.SystemColors.Window
        Me.pnlContent.Controls.Add(Me.tblContent)
        resources.ApplyResources(Me.pnlContent, "pnlContent")
        Me.pnlContent.Name = "pnlContent"
        '
        'tblContent
        '
        resources.ApplyResources(Me.tblContent, "tblContent")
        Me.tblContent.BackColor = System.Drawing.SystemColors.Window
        Me.tblContent.Controls.Add(Me.lblPublishInfo, 0, 0)
        Me.tblContent.Controls.Add(Me.pnlRemarks, 0, 1)
        Me.tblContent.Controls.Add(Me.pnlEndpoints, 0, 2)
        Me.tblContent.Controls.Add(Me.tlpMisc, 0, 3)
        Me.tblContent.Name = "tblContent"
        '
        'pnlRemarks
        '
        Me.pnlRemarks.Controls.Add(Me.FramePanel1)
        Me.pnlRemarks.Controls.Add(Me.cbxShowUnmodified)
        Me.pnlRemarks.Controls.Add(Me.lblVisibility)
        Me.pnlRemarks.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.pnlRemarks, "pnlRemarks")
        Me.pnlRemarks.Name = "pnlRemarks"
        '
        'FramePanel1
        '
        resources.ApplyResources(Me.FramePanel1, "FramePanel1")
        Me.FramePanel1.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel1.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel1.BorderWidth = 1
        Me.FramePanel1.Controls.Add(Me.TableLayoutPanel1)
        Me.FramePanel1.Name = "FramePanel1"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.tspEndpoint, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lvwRemarks, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'tspEndpoint
        '
        resources.ApplyResources(Me.tspEndpoint, "tspEndpoint")
        Me.tspEndpoint.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspEndpoint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPreview})
        Me.tspEndpoint.Name = "tspEndpoint"
        Me.tspEndpoint.Stretch = True
        Me.tspEndpoint.TabStop = True
        '
        'tsbPreview
        '
        Me.tsbPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsbPreview, "tsbPreview")
        Me.tsbPreview.Name = "tsbPreview"
        '
        'lvwRemarks
        '
        Me.lvwRemarks.AllowColumnReorder = True
        Me.lvwRemarks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwRemarks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmReason, Me.clmStartTime, Me.clmEndTime, Me.clmModifiedBy, Me.clmStatus})
        resources.ApplyResources(Me.lvwRemarks, "lvwRemarks")
        Me.lvwRemarks.FullRowSelect = True
        Me.lvwRemarks.GridLines = True
        Me.lvwRemarks.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {CType(resources.GetObject("lvwRemarks.Groups"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("lvwRemarks.Groups1"), System.Windows.Forms.ListViewGroup)})
        Me.lvwRemarks.HideSelection = False
        Me.lvwRemarks.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("lvwRemarks.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwRemarks.Items1"), System.Windows.Forms.ListViewItem)})
        Me.lvwRemarks.MultiSelect = False
        Me.lvwRemarks.Name = "lvwRemarks"
        Me.lvwRemarks.ShowItemToolTips = True
        Me.lvwRemarks.SmallImageList = Me.imlRemarks
        Me.lvwRemarks.UseCompatibleStateImageBehavior = False
        Me.lvwRemarks.View = System.Windows.Forms.View.Details
        '
        'clmReason
        '
        resources.ApplyResources(Me.clmReason, "clmReason")
        '
        'clmStartTime
        '
        resources.ApplyResources(Me.clmStartTime, "clmStartTime")
        '
        'clmEndTime
        '
        resources.ApplyResources(Me.clmEndTime, "clmEndTime")
        '
        'clmModifiedBy
        '
        resources.ApplyResources(Me.clmModifiedBy, "clmModifiedBy")
        '
        'clmStatus
        '
        resources.ApplyResources(Me.clmStatus, "clmStatus")
        '
        'imlRemarks
        '
        Me.imlRemarks.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.imlRemarks, "imlRemarks")
        Me.imlRemarks.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlEndpoints
        '
        Me.pnlEndpoints.Controls.Add(Me.FramePanel2)
        Me.pnlEndpoints.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.pnlEndpoints, "pnlEndpoints")
        Me.pnlEndpoints.Name = "pnlEndpoints"
        '
        'FramePanel2
        '
        resources.ApplyResources(Me.FramePanel2, "FramePanel2")
        Me.FramePanel2.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel2.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel2.BorderWidth = 1
        Me.FramePanel2.Controls.Add(Me.TableLayoutPanel2)
        Me.FramePanel2.Name = "FramePanel2"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.lvwEndpoints, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'lvwEndpoints
        '
        Me.lvwEndpoints.AllowColumnReorder = True
        Me.lvwEndpoints.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwEndpoints.CheckBoxes = True
        Me.lvwEndpoints.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmEndpointContent, Me.clmExpiredRemarkPublicationOffset, Me.clmEndpointPublishingDate, Me.clmEndpointPublished})
        resources.ApplyResources(Me.lvwEndpoints, "lvwEndpoints")
        Me.lvwEndpoints.FullRowSelect = True
        Me.lvwEndpoints.GridLines = True
        Me.lvwEndpoints.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {CType(resources.GetObject("lvwEndpoints.Groups"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("lvwEndpoints.Groups1"), System.Windows.Forms.ListViewGroup)})
        Me.lvwEndpoints.HideSelection = False
        Me.lvwEndpoints.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("lvwEndpoints.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvwEndpoints.Items1"), System.Windows.Forms.ListViewItem)})
        Me.lvwEndpoints.Name = "lvwEndpoints"
        Me.lvwEndpoints.ShowItemToolTips = True
        Me.lvwEndpoints.SmallImageList = Me.imlEndpoints
        Me.lvwEndpoints.UseCompatibleStateImageBehavior = False
        Me.lvwEndpoints.View = System.Windows.Forms.View.Details
        '
        'clmEndpointContent
        '
        resources.ApplyResources(Me.clmEndpointContent, "clmEndpointContent")
        '
        'clmExpiredRemarkPublicationOffset
        '
        resources.ApplyResources(Me.clmExpiredRemarkPublicationOffset, "clmExpiredRemarkPublicationOffset")
        '
        'clmEndpointPublishingDate
        '
        resources.ApplyResources(Me.clmEndpointPublishingDate, "clmEndpointPublishingDate")
        '
        'clmEndpointPublished
        '
        resources.ApplyResources(Me.clmEndpointPublished, "clmEndpointPublished")
        '
        'imlEndpoints
        '
        Me.imlEndpoints.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.imlEndpoints, "imlEndpoints")
        Me.imlEndpoints.TransparentColor = System.Drawing.Color.Transparent
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSelectAll})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabStop = True
        '
        'tsbSelectAll
        '
        Me.tsbSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsbSelectAll, "tsbSelectAll")
        Me.tsbSelectAll.Name = "tsbSelectAll"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'tlpMisc
        '
        resources.ApplyResources(Me.tlpMisc, "tlpMisc")
        Me.tlpMisc.Controls.Add(Me.lblMisc, 0, 0)
        Me.tlpMisc.Controls.Add(Me.cbxIncludeNotifyExternalRecipientsPreparation, 0, 2)
        Me.tlpMisc.Controls.Add(Me.cbxIncludeMobileClientNotification, 0, 1)
        Me.tlpMisc.Name = "tlpMisc"
        '
        'lblMisc
        '
        resources.ApplyResources(Me.lblMisc, "lblMisc")
        Me.lblMisc.Name = "lblMisc"
        '
        'cbxIncludeNotifyExternalRecipientsPreparation
        '
        resources.ApplyResources(Me.cbxIncludeNotifyExternalRecipientsPreparation, "cbxIncludeNotifyExternalRecipientsPreparation")
        Me.cbxIncludeNotifyExternalRecipientsPreparation.Name = "cbxIncludeNotifyExternalRecipientsPreparation"
        Me.cbxIncludeNotifyExternalRecipientsPreparation.UseVisualStyleBackColor = True
        '
        'frmPublish
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlButtons)
        Me.MinimizeBox = False
        Me.Name = "frmPublish"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.pnlContent.ResumeLayout(False)
        Me.tblContent.ResumeLayout(False)
        Me.tblContent.PerformLayout()
        Me.pnlRemarks.ResumeLayout(False)
        Me.pnlRemarks.PerformLayout()
        Me.FramePanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tspEndpoint.ResumeLayout(False)
        Me.tspEndpoint.PerformLayout()
        Me.pnlEndpoints.ResumeLayout(False)
        Me.pnlEndpoints.PerformLayout()
        Me.FramePanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tlpMisc.ResumeLayout(False)
        Me.tlpMisc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnPublish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblPublishInfo As System.Windows.Forms.Label
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents clmReason As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStartTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmEndTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwRemarks As PRIRADEX.Utils.UI.Forms.ListView
    Friend WithEvents imlRemarks As System.Windows.Forms.ImageList
    Friend WithEvents cbxShowUnmodified As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblVisibility As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents clmModifiedBy As System.Windows.Forms.ColumnHeader
    Friend WithEvents tspEndpoint As PRIRADEX.aws.Admin.UI.EnhancedToolStrip
    Friend WithEvents tsbPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tblContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlRemarks As System.Windows.Forms.Panel
    Friend WithEvents pnlEndpoints As System.Windows.Forms.Panel
    Friend WithEvents lvwEndpoints As PRIRADEX.Utils.UI.Forms.ListView
    Friend WithEvents clmEndpointContent As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmEndpointPublished As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStrip1 As PRIRADEX.aws.Admin.UI.EnhancedToolStrip
    Friend WithEvents tsbSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents imlEndpoints As System.Windows.Forms.ImageList
    Friend WithEvents clmEndpointPublishingDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents FramePanel1 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FramePanel2 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbxIncludeMobileClientNotification As System.Windows.Forms.CheckBox
    Friend WithEvents tlpMisc As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblMisc As System.Windows.Forms.Label
    Friend WithEvents cbxIncludeNotifyExternalRecipientsPreparation As System.Windows.Forms.CheckBox
    Friend WithEvents clmExpiredRemarkPublicationOffset As System.Windows.Forms.ColumnHeader
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lnkHelp As HelpLink
End Class
