<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMicrosoftTeamsPreview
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMicrosoftTeamsPreview))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pbxStatus = New System.Windows.Forms.PictureBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        CType(Me.pbxStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 1)
        Me.tlpContent.Controls.Add(Me.pbxStatus, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblStatus, 1, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnClose, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pbxStatus
        '
        Me.pbxStatus.Image = My.Resources.Resources.Loading
        resources.ApplyResources(Me.pbxStatus, "pbxStatus")
        Me.pbxStatus.Name = "pbxStatus"
        Me.pbxStatus.TabStop = False
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'frmMicrosoftTeamsPreview
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMicrosoftTeamsPreview"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        CType(Me.pbxStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents btnClose As Button
    Friend WithEvents pbxStatus As PictureBox
    Friend WithEvents lblStatus As Label
End Class
