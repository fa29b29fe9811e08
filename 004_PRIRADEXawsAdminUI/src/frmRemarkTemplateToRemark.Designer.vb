<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemarkTemplateToRemark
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemarkTemplateToRemark))
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.wzcWizard = New PRIRADEX.aws.Admin.UI.EnhancedTabControl()
        Me.tabTemplates = New System.Windows.Forms.TabPage()
        Me.uclRemarkTemplateSelector = New PRIRADEX.aws.Admin.UI.RemarkTemplateSelector()
        Me.tabTypeMismatch = New System.Windows.Forms.TabPage()
        Me.tlpTypeMismatch = New System.Windows.Forms.TableLayoutPanel()
        Me.uclRemarkTemplateTypeMismatch = New PRIRADEX.aws.Admin.UI.RemarkTemplateTypeMismatch()
        Me.tabStartDate = New System.Windows.Forms.TabPage()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.wzcWizard.SuspendLayout()
        Me.tabTemplates.SuspendLayout()
        Me.tabTypeMismatch.SuspendLayout()
        Me.tlpTypeMismatch.SuspendLayout()
        Me.tabStartDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.TreeNodeImageList, "TreeNodeImageList")
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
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
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.RemarkTemplateToRemark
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
        'wzcWizard
        '
        Me.wzcWizard.Controls.Add(Me.tabTemplates)
        Me.wzcWizard.Controls.Add(Me.tabTypeMismatch)
        Me.wzcWizard.Controls.Add(Me.tabStartDate)
        resources.ApplyResources(Me.wzcWizard, "wzcWizard")
        Me.wzcWizard.Name = "wzcWizard"
        Me.wzcWizard.SelectedIndex = 0
        Me.wzcWizard.TabHeadersVisible = False
        Me.wzcWizard.TabStop = False
        '
        'tabTemplates
        '
        Me.tabTemplates.BackColor = System.Drawing.SystemColors.Window
        Me.tabTemplates.Controls.Add(Me.uclRemarkTemplateSelector)
        resources.ApplyResources(Me.tabTemplates, "tabTemplates")
        Me.tabTemplates.Name = "tabTemplates"
        '
        'uclRemarkTemplateSelector
        '
        resources.ApplyResources(Me.uclRemarkTemplateSelector, "uclRemarkTemplateSelector")
        Me.uclRemarkTemplateSelector.Name = "uclRemarkTemplateSelector"
        Me.uclRemarkTemplateSelector.RootTemplateFolder = Nothing
        Me.uclRemarkTemplateSelector.TemplateTargetType = PRIRADEX.aws.Admin.Core.RemarkTemplateTargetType.All
        '
        'tabTypeMismatch
        '
        Me.tabTypeMismatch.Controls.Add(Me.tlpTypeMismatch)
        resources.ApplyResources(Me.tabTypeMismatch, "tabTypeMismatch")
        Me.tabTypeMismatch.Name = "tabTypeMismatch"
        Me.tabTypeMismatch.UseVisualStyleBackColor = True
        '
        'tlpTypeMismatch
        '
        resources.ApplyResources(Me.tlpTypeMismatch, "tlpTypeMismatch")
        Me.tlpTypeMismatch.Controls.Add(Me.uclRemarkTemplateTypeMismatch, 0, 0)
        Me.tlpTypeMismatch.Name = "tlpTypeMismatch"
        '
        'uclRemarkTemplateTypeMismatch
        '
        resources.ApplyResources(Me.uclRemarkTemplateTypeMismatch, "uclRemarkTemplateTypeMismatch")
        Me.uclRemarkTemplateTypeMismatch.ImagePlacement = PRIRADEX.aws.Admin.UI.RemarkTemplateTypeMismatch.ImageLocation.Left
        Me.uclRemarkTemplateTypeMismatch.Name = "uclRemarkTemplateTypeMismatch"
        Me.uclRemarkTemplateTypeMismatch.SourceType = PRIRADEX.aws.Admin.Core.RemarkTemplateTargetType.All
        Me.uclRemarkTemplateTypeMismatch.TargetType = PRIRADEX.aws.Admin.Core.RemarkTemplateTargetType.All
        '
        'tabStartDate
        '
        Me.tabStartDate.BackColor = System.Drawing.SystemColors.Window
        Me.tabStartDate.Controls.Add(Me.lblStartTime)
        Me.tabStartDate.Controls.Add(Me.dtpStartTime)
        Me.tabStartDate.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tabStartDate, "tabStartDate")
        Me.tabStartDate.Name = "tabStartDate"
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.Name = "lblStartTime"
        '
        'dtpStartTime
        '
        resources.ApplyResources(Me.dtpStartTime, "dtpStartTime")
        Me.dtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartTime.Name = "dtpStartTime"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'frmRemarkTemplateToRemark
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.wzcWizard)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRemarkTemplateToRemark"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.wzcWizard.ResumeLayout(False)
        Me.tabTemplates.ResumeLayout(False)
        Me.tabTypeMismatch.ResumeLayout(False)
        Me.tlpTypeMismatch.ResumeLayout(False)
        Me.tabStartDate.ResumeLayout(False)
        Me.tabStartDate.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents wzcWizard As PRIRADEX.aws.Admin.UI.EnhancedTabControl
    Friend WithEvents tabTemplates As System.Windows.Forms.TabPage
    Friend WithEvents tabStartDate As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents dtpStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents uclRemarkTemplateSelector As PRIRADEX.aws.Admin.UI.RemarkTemplateSelector
    Friend WithEvents tabTypeMismatch As System.Windows.Forms.TabPage
    Friend WithEvents tlpTypeMismatch As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents uclRemarkTemplateTypeMismatch As PRIRADEX.aws.Admin.UI.RemarkTemplateTypeMismatch
End Class
