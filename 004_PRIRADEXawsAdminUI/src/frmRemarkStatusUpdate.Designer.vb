<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemarkStatusUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso (components IsNot Nothing) Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemarkStatusUpdate))
        Me.lnkMessage = New System.Windows.Forms.LinkLabel()
        Me.rtbMessage = New PRIRADEX.aws.Admin.UI.WpfRichTextBoxWithActions()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.irbSilent = New System.Windows.Forms.RadioButton()
        Me.irbInsertion = New System.Windows.Forms.RadioButton()
        Me.irbFullscreen = New System.Windows.Forms.RadioButton()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbxStatusUpdate = New System.Windows.Forms.GroupBox()
        Me.numInMinutes = New System.Windows.Forms.NumericUpDown()
        Me.dtpOnDate = New System.Windows.Forms.DateTimePicker()
        Me.rdbOnDate = New System.Windows.Forms.RadioButton()
        Me.rdbTimeOffset = New System.Windows.Forms.RadioButton()
        Me.gbxPresentation = New System.Windows.Forms.GroupBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.gbxStatusUpdate.SuspendLayout()
        CType(Me.numInMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxPresentation.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lnkMessage
        '
        Me.lnkMessage.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkMessage, "lnkMessage")
        Me.lnkMessage.BackColor = System.Drawing.Color.Transparent
        Me.lnkMessage.Image = My.Resources.Resources.WorldSmall
        Me.lnkMessage.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkMessage.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkMessage.Name = "lnkMessage"
        Me.lnkMessage.TabStop = True
        Me.lnkMessage.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'rtbMessage
        '
        resources.ApplyResources(Me.rtbMessage, "rtbMessage")
        Me.rtbMessage.Name = "rtbMessage"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnPreview)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.BackColor = System.Drawing.SystemColors.Control
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'irbSilent
        '
        Me.irbSilent.Image = My.Resources.Resources.NotificationSilentSmall
        resources.ApplyResources(Me.irbSilent, "irbSilent")
        Me.irbSilent.Name = "irbSilent"
        Me.irbSilent.TabStop = True
        Me.ToolTip1.SetToolTip(Me.irbSilent, resources.GetString("irbSilent.ToolTip"))
        Me.irbSilent.UseVisualStyleBackColor = True
        '
        'irbInsertion
        '
        Me.irbInsertion.Image = My.Resources.Resources.NotificationInsertionSmall
        resources.ApplyResources(Me.irbInsertion, "irbInsertion")
        Me.irbInsertion.Name = "irbInsertion"
        Me.irbInsertion.TabStop = True
        Me.ToolTip1.SetToolTip(Me.irbInsertion, resources.GetString("irbInsertion.ToolTip"))
        Me.irbInsertion.UseVisualStyleBackColor = True
        '
        'irbFullscreen
        '
        Me.irbFullscreen.Image = My.Resources.Resources.NotificationFullscreenSmall
        resources.ApplyResources(Me.irbFullscreen, "irbFullscreen")
        Me.irbFullscreen.Name = "irbFullscreen"
        Me.irbFullscreen.TabStop = True
        Me.ToolTip1.SetToolTip(Me.irbFullscreen, resources.GetString("irbFullscreen.ToolTip"))
        Me.irbFullscreen.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.gbxStatusUpdate)
        Me.FlowLayoutPanel1.Controls.Add(Me.gbxPresentation)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'gbxStatusUpdate
        '
        Me.gbxStatusUpdate.Controls.Add(Me.numInMinutes)
        Me.gbxStatusUpdate.Controls.Add(Me.dtpOnDate)
        Me.gbxStatusUpdate.Controls.Add(Me.rdbOnDate)
        Me.gbxStatusUpdate.Controls.Add(Me.rdbTimeOffset)
        resources.ApplyResources(Me.gbxStatusUpdate, "gbxStatusUpdate")
        Me.gbxStatusUpdate.Name = "gbxStatusUpdate"
        Me.gbxStatusUpdate.TabStop = False
        '
        'numInMinutes
        '
        resources.ApplyResources(Me.numInMinutes, "numInMinutes")
        Me.numInMinutes.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.numInMinutes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numInMinutes.Name = "numInMinutes"
        Me.numInMinutes.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'dtpOnDate
        '
        resources.ApplyResources(Me.dtpOnDate, "dtpOnDate")
        Me.dtpOnDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOnDate.MaxDate = New Date(9000, 12, 31, 0, 0, 0, 0)
        Me.dtpOnDate.Name = "dtpOnDate"
        '
        'rdbOnDate
        '
        resources.ApplyResources(Me.rdbOnDate, "rdbOnDate")
        Me.rdbOnDate.Name = "rdbOnDate"
        Me.rdbOnDate.UseVisualStyleBackColor = True
        '
        'rdbTimeOffset
        '
        resources.ApplyResources(Me.rdbTimeOffset, "rdbTimeOffset")
        Me.rdbTimeOffset.Name = "rdbTimeOffset"
        Me.rdbTimeOffset.UseVisualStyleBackColor = True
        '
        'gbxPresentation
        '
        Me.gbxPresentation.Controls.Add(Me.irbSilent)
        Me.gbxPresentation.Controls.Add(Me.irbInsertion)
        Me.gbxPresentation.Controls.Add(Me.irbFullscreen)
        resources.ApplyResources(Me.gbxPresentation, "gbxPresentation")
        Me.gbxPresentation.Name = "gbxPresentation"
        Me.gbxPresentation.TabStop = False
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        '
        'FlowLayoutPanel6
        '
        resources.ApplyResources(Me.FlowLayoutPanel6, "FlowLayoutPanel6")
        Me.FlowLayoutPanel6.Controls.Add(Me.lblMessage)
        Me.FlowLayoutPanel6.Controls.Add(Me.lnkMessage)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.Panel2.Controls.Add(Me.rtbMessage)
        Me.Panel2.Controls.Add(Me.FlowLayoutPanel6)
        Me.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'frmRemarkStatusUpdate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmRemarkStatusUpdate"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.gbxStatusUpdate.ResumeLayout(False)
        Me.gbxStatusUpdate.PerformLayout()
        CType(Me.numInMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxPresentation.ResumeLayout(False)
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lnkMessage As System.Windows.Forms.LinkLabel
    Friend WithEvents rtbMessage As WpfRichTextBoxWithActions
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents gbxStatusUpdate As System.Windows.Forms.GroupBox
    Friend WithEvents numInMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents dtpOnDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents rdbOnDate As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTimeOffset As System.Windows.Forms.RadioButton
    Friend WithEvents gbxPresentation As System.Windows.Forms.GroupBox
    Friend WithEvents irbSilent As System.Windows.Forms.RadioButton
    Friend WithEvents irbInsertion As System.Windows.Forms.RadioButton
    Friend WithEvents irbFullscreen As System.Windows.Forms.RadioButton
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel6 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
