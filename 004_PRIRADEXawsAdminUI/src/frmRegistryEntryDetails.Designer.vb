<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistryEntryDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistryEntryDetails))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.txtContent = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.txtPath = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblContentCaption = New System.Windows.Forms.Label()
        Me.lblPathCaption = New System.Windows.Forms.Label()
        Me.txtDescription = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblDescriptionCaption = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblNameCaption = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.txtContent, 0, 7)
        Me.tlpContent.Controls.Add(Me.txtPath, 0, 5)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 8)
        Me.tlpContent.Controls.Add(Me.lblContentCaption, 0, 6)
        Me.tlpContent.Controls.Add(Me.lblPathCaption, 0, 4)
        Me.tlpContent.Controls.Add(Me.txtDescription, 0, 3)
        Me.tlpContent.Controls.Add(Me.lblDescriptionCaption, 0, 2)
        Me.tlpContent.Controls.Add(Me.lblName, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblNameCaption, 0, 0)
        Me.tlpContent.Controls.Add(Me.Panel1, 1, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'txtContent
        '
        Me.txtContent.BackColor = System.Drawing.SystemColors.Window
        Me.tlpContent.SetColumnSpan(Me.txtContent, 2)
        resources.ApplyResources(Me.txtContent, "txtContent")
        Me.txtContent.Name = "txtContent"
        Me.txtContent.ReadOnly = True
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.tlpContent.SetColumnSpan(Me.txtPath, 2)
        resources.ApplyResources(Me.txtPath, "txtPath")
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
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
        'lblContentCaption
        '
        resources.ApplyResources(Me.lblContentCaption, "lblContentCaption")
        Me.tlpContent.SetColumnSpan(Me.lblContentCaption, 2)
        Me.lblContentCaption.Name = "lblContentCaption"
        '
        'lblPathCaption
        '
        resources.ApplyResources(Me.lblPathCaption, "lblPathCaption")
        Me.tlpContent.SetColumnSpan(Me.lblPathCaption, 2)
        Me.lblPathCaption.Name = "lblPathCaption"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.tlpContent.SetColumnSpan(Me.txtDescription, 2)
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        '
        'lblDescriptionCaption
        '
        resources.ApplyResources(Me.lblDescriptionCaption, "lblDescriptionCaption")
        Me.lblDescriptionCaption.Name = "lblDescriptionCaption"
        '
        'lblName
        '
        Me.lblName.AutoEllipsis = True
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'lblNameCaption
        '
        resources.ApplyResources(Me.lblNameCaption, "lblNameCaption")
        Me.lblNameCaption.Name = "lblNameCaption"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Name = "Panel1"
        Me.tlpContent.SetRowSpan(Me.Panel1, 3)
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.RegistryPoolBackground
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'frmRegistryEntryDetails
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistryEntryDetails"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionCaption As System.Windows.Forms.Label
    Friend WithEvents txtDescription As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents lblContentCaption As System.Windows.Forms.Label
    Friend WithEvents lblPathCaption As System.Windows.Forms.Label
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtContent As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents txtPath As PRIRADEX.aws.Admin.UI.EnhancedTextBox
End Class
