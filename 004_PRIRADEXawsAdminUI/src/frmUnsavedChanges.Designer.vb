<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnsavedChanges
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnsavedChanges))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxRevert = New System.Windows.Forms.PictureBox()
        Me.flpActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDiscardChanges = New System.Windows.Forms.Button()
        Me.lblContent = New System.Windows.Forms.Label()
        Me.tlpContent.SuspendLayout()
        CType(Me.pbxRevert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.pbxRevert, 0, 0)
        Me.tlpContent.Controls.Add(Me.flpActions, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblContent, 1, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'pbxRevert
        '
        Me.pbxRevert.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.UnsavedChanges
        resources.ApplyResources(Me.pbxRevert, "pbxRevert")
        Me.pbxRevert.Name = "pbxRevert"
        Me.pbxRevert.TabStop = False
        '
        'flpActions
        '
        resources.ApplyResources(Me.flpActions, "flpActions")
        Me.flpActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.flpActions, 2)
        Me.flpActions.Controls.Add(Me.btnCancel)
        Me.flpActions.Controls.Add(Me.btnDiscardChanges)
        Me.flpActions.Name = "flpActions"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnDiscardChanges
        '
        resources.ApplyResources(Me.btnDiscardChanges, "btnDiscardChanges")
        Me.btnDiscardChanges.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnDiscardChanges.Name = "btnDiscardChanges"
        Me.btnDiscardChanges.UseVisualStyleBackColor = True
        '
        'lblContent
        '
        resources.ApplyResources(Me.lblContent, "lblContent")
        Me.lblContent.Name = "lblContent"
        '
        'frmUnsavedChanges
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUnsavedChanges"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        CType(Me.pbxRevert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpActions.ResumeLayout(False)
        Me.flpActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbxRevert As System.Windows.Forms.PictureBox
    Friend WithEvents flpActions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDiscardChanges As System.Windows.Forms.Button
    Friend WithEvents lblContent As System.Windows.Forms.Label
End Class
