<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmApplicationGroupDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmApplicationGroupDetails))
        Me.lblNameCaption = New System.Windows.Forms.Label()
        Me.txtDescription = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblApplicationsCaption = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblNoticeCaption = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pbxIcon = New System.Windows.Forms.PictureBox()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.ApplicationSelection1 = New PRIRADEX.aws.Admin.UI.ApplicationSelection()
        Me.tlpContent.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.pbxIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFormActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNameCaption
        '
        resources.ApplyResources(Me.lblNameCaption, "lblNameCaption")
        Me.lblNameCaption.Name = "lblNameCaption"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.tlpContent.SetColumnSpan(Me.txtDescription, 2)
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        '
        'lblApplicationsCaption
        '
        resources.ApplyResources(Me.lblApplicationsCaption, "lblApplicationsCaption")
        Me.lblApplicationsCaption.Name = "lblApplicationsCaption"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'lblName
        '
        Me.lblName.AutoEllipsis = True
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'lblNoticeCaption
        '
        resources.ApplyResources(Me.lblNoticeCaption, "lblNoticeCaption")
        Me.lblNoticeCaption.Name = "lblNoticeCaption"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.BackColor = System.Drawing.Color.White
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 6)
        Me.tlpContent.Controls.Add(Me.Panel3, 1, 0)
        Me.tlpContent.Controls.Add(Me.lblName, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblApplicationsCaption, 0, 4)
        Me.tlpContent.Controls.Add(Me.txtDescription, 0, 3)
        Me.tlpContent.Controls.Add(Me.lblNameCaption, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblNoticeCaption, 0, 2)
        Me.tlpContent.Controls.Add(Me.ApplicationSelection1, 0, 5)
        Me.tlpContent.Name = "tlpContent"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.pbxIcon)
        Me.Panel3.Name = "Panel3"
        Me.tlpContent.SetRowSpan(Me.Panel3, 3)
        '
        'pbxIcon
        '
        Me.pbxIcon.Image = My.Resources.ApplicationPoolBackground
        resources.ApplyResources(Me.pbxIcon, "pbxIcon")
        Me.pbxIcon.Name = "pbxIcon"
        Me.pbxIcon.TabStop = False
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnClose, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'ApplicationSelection1
        '
        Me.ApplicationSelection1.AllowGroupSelection = True
        Me.ApplicationSelection1.AllowNewItems = False
        resources.ApplyResources(Me.ApplicationSelection1, "ApplicationSelection1")
        Me.tlpContent.SetColumnSpan(Me.ApplicationSelection1, 2)
        Me.ApplicationSelection1.Name = "ApplicationSelection1"
        Me.ApplicationSelection1.ShowMenu = False
        '
        'frmApplicationGroupDetails
        '
        Me.AcceptButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.Controls.Add(Me.Panel2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmApplicationGroupDetails"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.pbxIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNameCaption As System.Windows.Forms.Label
    Friend WithEvents txtDescription As EnhancedTextBox
    Friend WithEvents lblApplicationsCaption As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblNoticeCaption As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ApplicationSelection1 As ApplicationSelection
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pbxIcon As System.Windows.Forms.PictureBox
    Friend WithEvents tlpFormActions As TableLayoutPanel
End Class
