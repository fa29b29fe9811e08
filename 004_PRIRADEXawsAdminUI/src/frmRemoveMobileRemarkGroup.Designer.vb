<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemoveMobileRemarkGroup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemoveMobileRemarkGroup))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnRemoveGlobal = New System.Windows.Forms.Button()
        Me.pbxRemove = New System.Windows.Forms.PictureBox()
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnRemoveLocally = New System.Windows.Forms.Button()
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        CType(Me.pbxRemove, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.BackColor = System.Drawing.Color.White
        Me.tlpContent.Controls.Add(Me.Label6, 1, 6)
        Me.tlpContent.Controls.Add(Me.Label5, 1, 5)
        Me.tlpContent.Controls.Add(Me.Label4, 1, 4)
        Me.tlpContent.Controls.Add(Me.Label3, 1, 3)
        Me.tlpContent.Controls.Add(Me.Label2, 1, 2)
        Me.tlpContent.Controls.Add(Me.Label1, 1, 1)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 7)
        Me.tlpContent.Controls.Add(Me.pbxRemove, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblIntro, 1, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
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
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tlpFormActions
        '
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 3, 0)
        Me.tlpFormActions.Controls.Add(Me.btnRemoveGlobal, 2, 0)
        Me.tlpFormActions.Controls.Add(Me.btnRemoveLocally, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnRemoveGlobal
        '
        resources.ApplyResources(Me.btnRemoveGlobal, "btnRemoveGlobal")
        Me.btnRemoveGlobal.Name = "btnRemoveGlobal"
        Me.btnRemoveGlobal.UseVisualStyleBackColor = True
        '
        'pbxRemove
        '
        Me.pbxRemove.Image = My.Resources.Resources.Questionmark
        resources.ApplyResources(Me.pbxRemove, "pbxRemove")
        Me.pbxRemove.Name = "pbxRemove"
        Me.tlpContent.SetRowSpan(Me.pbxRemove, 7)
        Me.pbxRemove.TabStop = False
        '
        'lblIntro
        '
        resources.ApplyResources(Me.lblIntro, "lblIntro")
        Me.lblIntro.Name = "lblIntro"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'btnRemoveLocally
        '
        resources.ApplyResources(Me.btnRemoveLocally, "btnRemoveLocally")
        Me.btnRemoveLocally.Name = "btnRemoveLocally"
        Me.btnRemoveLocally.UseVisualStyleBackColor = True
        '
        'frmRemoveMobileRemarkGroup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRemoveMobileRemarkGroup"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        CType(Me.pbxRemove, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents pbxRemove As PictureBox
    Friend WithEvents lblIntro As Label
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnRemoveGlobal As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents btnRemoveLocally As Button
End Class
