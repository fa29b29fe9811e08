<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemarkTemplateFromRemark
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemarkTemplateFromRemark))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.wzcWizard = New PRIRADEX.aws.Admin.UI.EnhancedTabControl()
        Me.tabTemplateDetails = New System.Windows.Forms.TabPage()
        Me.rteTemplaetEditor = New PRIRADEX.aws.Admin.UI.uclRemarkTemplateEditor()
        Me.tabTemplateLocation = New System.Windows.Forms.TabPage()
        Me.tlpTemplateLocation = New System.Windows.Forms.TableLayoutPanel()
        Me.FramePanel2 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tvwTemplateFolders = New PRIRADEX.aws.Admin.UI.EnhancedTreeView()
        Me.tspTemplateFolders = New PRIRADEX.aws.Admin.UI.EnhancedToolStrip()
        Me.tmiWarningAddItem = New System.Windows.Forms.ToolStripButton()
        Me.lblCommonDescription = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.wzcWizard.SuspendLayout()
        Me.tabTemplateDetails.SuspendLayout()
        Me.tabTemplateLocation.SuspendLayout()
        Me.tlpTemplateLocation.SuspendLayout()
        Me.FramePanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tspTemplateFolders.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Controls.Add(Me.lnkHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnNext)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Name = "btnBack"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.RemarkTemplateFromRemark
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.TreeNodeImageList, "TreeNodeImageList")
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'wzcWizard
        '
        Me.wzcWizard.Controls.Add(Me.tabTemplateDetails)
        Me.wzcWizard.Controls.Add(Me.tabTemplateLocation)
        resources.ApplyResources(Me.wzcWizard, "wzcWizard")
        Me.wzcWizard.Name = "wzcWizard"
        Me.wzcWizard.SelectedIndex = 0
        Me.wzcWizard.TabHeadersVisible = False
        Me.wzcWizard.TabStop = False
        '
        'tabTemplateDetails
        '
        Me.tabTemplateDetails.BackColor = System.Drawing.SystemColors.Window
        Me.tabTemplateDetails.Controls.Add(Me.rteTemplaetEditor)
        resources.ApplyResources(Me.tabTemplateDetails, "tabTemplateDetails")
        Me.tabTemplateDetails.Name = "tabTemplateDetails"
        '
        'rteTemplaetEditor
        '
        Me.rteTemplaetEditor.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.rteTemplaetEditor, "rteTemplaetEditor")
        Me.rteTemplaetEditor.InitialMobileRemark = Nothing
        Me.rteTemplaetEditor.InitialRemark = Nothing
        Me.rteTemplaetEditor.Name = "rteTemplaetEditor"
        Me.rteTemplaetEditor.Template = Nothing
        '
        'tabTemplateLocation
        '
        Me.tabTemplateLocation.BackColor = System.Drawing.SystemColors.Window
        Me.tabTemplateLocation.Controls.Add(Me.tlpTemplateLocation)
        resources.ApplyResources(Me.tabTemplateLocation, "tabTemplateLocation")
        Me.tabTemplateLocation.Name = "tabTemplateLocation"
        '
        'tlpTemplateLocation
        '
        resources.ApplyResources(Me.tlpTemplateLocation, "tlpTemplateLocation")
        Me.tlpTemplateLocation.Controls.Add(Me.FramePanel2, 0, 1)
        Me.tlpTemplateLocation.Controls.Add(Me.lblCommonDescription, 0, 0)
        Me.tlpTemplateLocation.Name = "tlpTemplateLocation"
        '
        'FramePanel2
        '
        Me.FramePanel2.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel2.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel2.BorderWidth = 1
        Me.FramePanel2.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.FramePanel2, "FramePanel2")
        Me.FramePanel2.Name = "FramePanel2"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.tvwTemplateFolders, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.tspTemplateFolders, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'tvwTemplateFolders
        '
        Me.tvwTemplateFolders.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tvwTemplateFolders, "tvwTemplateFolders")
        Me.tvwTemplateFolders.DragHighlightColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tvwTemplateFolders.FullRowSelect = True
        Me.tvwTemplateFolders.HideSelection = False
        Me.tvwTemplateFolders.ImageList = Me.TreeNodeImageList
        Me.tvwTemplateFolders.ItemHeight = 18
        Me.tvwTemplateFolders.Name = "tvwTemplateFolders"
        Me.tvwTemplateFolders.ShowLines = False
        '
        'tspTemplateFolders
        '
        resources.ApplyResources(Me.tspTemplateFolders, "tspTemplateFolders")
        Me.tspTemplateFolders.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspTemplateFolders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiWarningAddItem})
        Me.tspTemplateFolders.Name = "tspTemplateFolders"
        Me.tspTemplateFolders.Stretch = True
        Me.tspTemplateFolders.TabStop = True
        '
        'tmiWarningAddItem
        '
        Me.tmiWarningAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tmiWarningAddItem, "tmiWarningAddItem")
        Me.tmiWarningAddItem.Name = "tmiWarningAddItem"
        '
        'lblCommonDescription
        '
        resources.ApplyResources(Me.lblCommonDescription, "lblCommonDescription")
        Me.lblCommonDescription.Name = "lblCommonDescription"
        '
        'frmRemarkTemplateFromRemark
        '
        Me.AcceptButton = Me.btnNext
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.wzcWizard)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRemarkTemplateFromRemark"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.wzcWizard.ResumeLayout(False)
        Me.tabTemplateDetails.ResumeLayout(False)
        Me.tabTemplateLocation.ResumeLayout(False)
        Me.tlpTemplateLocation.ResumeLayout(False)
        Me.tlpTemplateLocation.PerformLayout()
        Me.FramePanel2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tspTemplateFolders.ResumeLayout(False)
        Me.tspTemplateFolders.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents wzcWizard As PRIRADEX.aws.Admin.UI.EnhancedTabControl
    Friend WithEvents tabTemplateLocation As System.Windows.Forms.TabPage
    Friend WithEvents FramePanel2 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tvwTemplateFolders As EnhancedTreeView
    Friend WithEvents lblCommonDescription As System.Windows.Forms.Label
    Friend WithEvents tabTemplateDetails As System.Windows.Forms.TabPage
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents rteTemplaetEditor As uclRemarkTemplateEditor
    Friend WithEvents tspTemplateFolders As PRIRADEX.aws.Admin.UI.EnhancedToolStrip
    Friend WithEvents tmiWarningAddItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTemplateLocation As System.Windows.Forms.TableLayoutPanel
End Class
