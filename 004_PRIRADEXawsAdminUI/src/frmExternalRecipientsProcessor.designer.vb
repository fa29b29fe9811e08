<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExternalRecipientsProcessor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExternalRecipientsProcessor))
        Me.frpEmailRecipients = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.lvwEmailRecipients = New PRIRADEX.Utils.UI.Forms.ListView()
        Me.clmRecipient = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imlStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.frpEmailRecipients.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tlpContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'frpEmailRecipients
        '
        resources.ApplyResources(Me.frpEmailRecipients, "frpEmailRecipients")
        Me.frpEmailRecipients.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpEmailRecipients.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpEmailRecipients.BorderWidth = 1
        Me.frpEmailRecipients.Controls.Add(Me.lvwEmailRecipients)
        Me.frpEmailRecipients.Name = "frpEmailRecipients"
        '
        'lvwEmailRecipients
        '
        Me.lvwEmailRecipients.AllowColumnReorder = True
        Me.lvwEmailRecipients.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwEmailRecipients.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmRecipient, Me.clmStatus})
        resources.ApplyResources(Me.lvwEmailRecipients, "lvwEmailRecipients")
        Me.lvwEmailRecipients.FullRowSelect = True
        Me.lvwEmailRecipients.GridLines = True
        Me.lvwEmailRecipients.HideSelection = False
        Me.lvwEmailRecipients.MultiSelect = False
        Me.lvwEmailRecipients.Name = "lvwEmailRecipients"
        Me.lvwEmailRecipients.ShowItemToolTips = True
        Me.lvwEmailRecipients.SmallImageList = Me.imlStatus
        Me.lvwEmailRecipients.UseCompatibleStateImageBehavior = False
        Me.lvwEmailRecipients.View = System.Windows.Forms.View.Details
        '
        'clmRecipient
        '
        resources.ApplyResources(Me.clmRecipient, "clmRecipient")
        '
        'clmStatus
        '
        resources.ApplyResources(Me.clmStatus, "clmStatus")
        '
        'imlStatus
        '
        Me.imlStatus.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        resources.ApplyResources(Me.imlStatus, "imlStatus")
        Me.imlStatus.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblDesc
        '
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.lblProgress.Name = "lblProgress"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.frpEmailRecipients, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblProgress, 0, 2)
        Me.tlpContent.Controls.Add(Me.lblDesc, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'frmExternalRecipientsProcessor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExternalRecipientsProcessor"
        Me.frpEmailRecipients.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frpEmailRecipients As Utils.UI.Forms.FramePanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvwEmailRecipients As Utils.UI.Forms.ListView
    Friend WithEvents clmRecipient As System.Windows.Forms.ColumnHeader
    Friend WithEvents imlStatus As System.Windows.Forms.ImageList
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
End Class
