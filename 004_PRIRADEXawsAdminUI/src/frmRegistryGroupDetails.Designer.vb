<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistryGroupDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistryGroupDetails))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblContentCaption = New System.Windows.Forms.Label()
        Me.txtDescription = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblDescriptionCaption = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblNameCaption = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.selRegistry = New PRIRADEX.aws.Admin.UI.RegistrySelection()
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 6)
        Me.tlpContent.Controls.Add(Me.lblContentCaption, 0, 4)
        Me.tlpContent.Controls.Add(Me.txtDescription, 0, 3)
        Me.tlpContent.Controls.Add(Me.lblDescriptionCaption, 0, 2)
        Me.tlpContent.Controls.Add(Me.lblName, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblNameCaption, 0, 0)
        Me.tlpContent.Controls.Add(Me.Panel1, 1, 0)
        Me.tlpContent.Controls.Add(Me.selRegistry, 0, 5)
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
        'lblContentCaption
        '
        resources.ApplyResources(Me.lblContentCaption, "lblContentCaption")
        Me.tlpContent.SetColumnSpan(Me.lblContentCaption, 2)
        Me.lblContentCaption.Name = "lblContentCaption"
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
        'selRegistry
        '
        Me.selRegistry.AllowGroupSelection = True
        Me.selRegistry.AllowNewItems = False
        Me.tlpContent.SetColumnSpan(Me.selRegistry, 2)
        resources.ApplyResources(Me.selRegistry, "selRegistry")
        Me.selRegistry.Name = "selRegistry"
        Me.selRegistry.ShowMenu = False
        '
        'frmRegistryGroupDetails
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistryGroupDetails"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionCaption As System.Windows.Forms.Label
    Friend WithEvents txtDescription As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents lblContentCaption As System.Windows.Forms.Label
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents selRegistry As PRIRADEX.aws.Admin.UI.RegistrySelection
End Class
