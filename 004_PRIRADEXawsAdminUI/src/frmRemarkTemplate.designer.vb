<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemarkTemplate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemarkTemplate))
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.rteTemplateEditor = New PRIRADEX.aws.Admin.UI.uclRemarkTemplateEditor()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.ucReadOnlyBanner = New PRIRADEX.aws.Admin.UI.DefaultModeReadOnlyBanner()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.RemarkTemplates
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
        'rteTemplateEditor
        '
        Me.rteTemplateEditor.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.rteTemplateEditor, "rteTemplateEditor")
        Me.rteTemplateEditor.InitialMobileRemark = Nothing
        Me.rteTemplateEditor.InitialRemark = Nothing
        Me.rteTemplateEditor.Name = "rteTemplateEditor"
        Me.rteTemplateEditor.Template = Nothing
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.BackColor = System.Drawing.Color.White
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpContent.Controls.Add(Me.rteTemplateEditor, 0, 1)
        Me.tlpContent.Controls.Add(Me.ucReadOnlyBanner, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpFormActions
        '
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSave, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'ucReadOnlyBanner
        '
        resources.ApplyResources(Me.ucReadOnlyBanner, "ucReadOnlyBanner")
        Me.ucReadOnlyBanner.Name = "ucReadOnlyBanner"
        '
        'frmRemarkTemplate
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MinimizeBox = False
        Me.Name = "frmRemarkTemplate"
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents rteTemplateEditor As PRIRADEX.aws.Admin.UI.uclRemarkTemplateEditor
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ucReadOnlyBanner As PRIRADEX.aws.Admin.UI.DefaultModeReadOnlyBanner
End Class
