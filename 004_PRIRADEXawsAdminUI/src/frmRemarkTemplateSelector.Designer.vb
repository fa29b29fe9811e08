<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemarkTemplateSelector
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemarkTemplateSelector))
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSelect = New System.Windows.Forms.Button
        Me.uclRemarkTemplateSelector = New PRIRADEX.aws.Admin.UI.RemarkTemplateSelector
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.TreeNodeImageList, "TreeNodeImageList")
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 1)
        Me.tlpContent.Controls.Add(Me.uclRemarkTemplateSelector, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSelect, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'uclRemarkTemplateSelector
        '
        Me.tlpContent.SetColumnSpan(Me.uclRemarkTemplateSelector, 2)
        resources.ApplyResources(Me.uclRemarkTemplateSelector, "uclRemarkTemplateSelector")
        Me.uclRemarkTemplateSelector.Name = "uclRemarkTemplateSelector"
        Me.uclRemarkTemplateSelector.RootTemplateFolder = Nothing
        '
        'frmRemarkTemplateSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRemarkTemplateSelector"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents uclRemarkTemplateSelector As PRIRADEX.aws.Admin.UI.RemarkTemplateSelector
End Class
