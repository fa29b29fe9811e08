Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSaveRemovedRemark
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaveRemovedRemark))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOutro = New System.Windows.Forms.Label()
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRestoreAndUpdate = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSaveNewRemark = New System.Windows.Forms.Button()
        Me.pbxWarning = New System.Windows.Forms.PictureBox()
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.BackColor = System.Drawing.Color.White
        Me.tlpContent.Controls.Add(Me.lblOutro, 1, 1)
        Me.tlpContent.Controls.Add(Me.lblIntro, 1, 0)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpContent.Controls.Add(Me.pbxWarning, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblOutro
        '
        resources.ApplyResources(Me.lblOutro, "lblOutro")
        Me.lblOutro.Name = "lblOutro"
        '
        'lblIntro
        '
        resources.ApplyResources(Me.lblIntro, "lblIntro")
        Me.lblIntro.Name = "lblIntro"
        '
        'tlpFormActions
        '
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnRestoreAndUpdate, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 3, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSaveNewRemark, 2, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnRestoreAndUpdate
        '
        resources.ApplyResources(Me.btnRestoreAndUpdate, "btnRestoreAndUpdate")
        Me.btnRestoreAndUpdate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnRestoreAndUpdate.Name = "btnRestoreAndUpdate"
        Me.btnRestoreAndUpdate.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSaveNewRemark
        '
        resources.ApplyResources(Me.btnSaveNewRemark, "btnSaveNewRemark")
        Me.btnSaveNewRemark.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSaveNewRemark.Name = "btnSaveNewRemark"
        Me.btnSaveNewRemark.UseVisualStyleBackColor = True
        '
        'pbxWarning
        '
        Me.pbxWarning.Image = My.Resources.Resources.WarningRemark
        resources.ApplyResources(Me.pbxWarning, "pbxWarning")
        Me.pbxWarning.Name = "pbxWarning"
        Me.pbxWarning.TabStop = False
        '
        'frmSaveRemovedRemark
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSaveRemovedRemark"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents pbxWarning As PictureBox
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSaveNewRemark As Button
    Friend WithEvents lblOutro As Label
    Friend WithEvents lblIntro As Label
    Friend WithEvents btnRestoreAndUpdate As Button
End Class
