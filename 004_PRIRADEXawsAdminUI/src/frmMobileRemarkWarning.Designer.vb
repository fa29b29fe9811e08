<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMobileRemarkWarning
    Inherits System.Windows.Forms.Form

    'Die Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMobileRemarkWarning))
        Me.gbxWarning = New System.Windows.Forms.GroupBox()
        Me.numWarningInMinutes = New System.Windows.Forms.NumericUpDown()
        Me.dtpWarningOnDate = New System.Windows.Forms.DateTimePicker()
        Me.rdbWarningOnDate = New System.Windows.Forms.RadioButton()
        Me.rdbWarningTimeOffset = New System.Windows.Forms.RadioButton()
        Me.lblWarningMessage = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rtbWarningMessage = New PRIRADEX.aws.Admin.UI.WpfRichTextBoxWithActions()
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lnkMessage = New System.Windows.Forms.LinkLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbxWarning.SuspendLayout()
        CType(Me.numWarningInMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxWarning
        '
        Me.gbxWarning.Controls.Add(Me.numWarningInMinutes)
        Me.gbxWarning.Controls.Add(Me.dtpWarningOnDate)
        Me.gbxWarning.Controls.Add(Me.rdbWarningOnDate)
        Me.gbxWarning.Controls.Add(Me.rdbWarningTimeOffset)
        resources.ApplyResources(Me.gbxWarning, "gbxWarning")
        Me.gbxWarning.Name = "gbxWarning"
        Me.gbxWarning.TabStop = False
        '
        'numWarningInMinutes
        '
        resources.ApplyResources(Me.numWarningInMinutes, "numWarningInMinutes")
        Me.numWarningInMinutes.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.numWarningInMinutes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numWarningInMinutes.Name = "numWarningInMinutes"
        Me.numWarningInMinutes.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'dtpWarningOnDate
        '
        resources.ApplyResources(Me.dtpWarningOnDate, "dtpWarningOnDate")
        Me.dtpWarningOnDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpWarningOnDate.MaxDate = New Date(9000, 12, 31, 0, 0, 0, 0)
        Me.dtpWarningOnDate.Name = "dtpWarningOnDate"
        '
        'rdbWarningOnDate
        '
        resources.ApplyResources(Me.rdbWarningOnDate, "rdbWarningOnDate")
        Me.rdbWarningOnDate.Name = "rdbWarningOnDate"
        Me.rdbWarningOnDate.UseVisualStyleBackColor = True
        '
        'rdbWarningTimeOffset
        '
        resources.ApplyResources(Me.rdbWarningTimeOffset, "rdbWarningTimeOffset")
        Me.rdbWarningTimeOffset.Name = "rdbWarningTimeOffset"
        Me.rdbWarningTimeOffset.UseVisualStyleBackColor = True
        '
        'lblWarningMessage
        '
        resources.ApplyResources(Me.lblWarningMessage, "lblWarningMessage")
        Me.lblWarningMessage.Name = "lblWarningMessage"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.gbxWarning)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.Panel2.Controls.Add(Me.rtbWarningMessage)
        Me.Panel2.Controls.Add(Me.FlowLayoutPanel6)
        Me.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'rtbWarningMessage
        '
        resources.ApplyResources(Me.rtbWarningMessage, "rtbWarningMessage")
        Me.rtbWarningMessage.Name = "rtbWarningMessage"
        '
        'FlowLayoutPanel6
        '
        resources.ApplyResources(Me.FlowLayoutPanel6, "FlowLayoutPanel6")
        Me.FlowLayoutPanel6.Controls.Add(Me.lblWarningMessage)
        Me.FlowLayoutPanel6.Controls.Add(Me.lnkMessage)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        '
        'lnkMessage
        '
        Me.lnkMessage.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkMessage, "lnkMessage")
        Me.lnkMessage.BackColor = System.Drawing.Color.Transparent
        Me.lnkMessage.Image = My.Resources.WorldSmall
        Me.lnkMessage.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkMessage.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkMessage.Name = "lnkMessage"
        Me.lnkMessage.TabStop = True
        Me.lnkMessage.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'frmMobileRemarkWarning
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmMobileRemarkWarning"
        Me.ShowInTaskbar = False
        Me.gbxWarning.ResumeLayout(False)
        Me.gbxWarning.PerformLayout()
        CType(Me.numWarningInMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbxWarning As GroupBox
    Friend WithEvents numWarningInMinutes As NumericUpDown
    Friend WithEvents dtpWarningOnDate As DateTimePicker
    Friend WithEvents rdbWarningOnDate As RadioButton
    Friend WithEvents rdbWarningTimeOffset As RadioButton
    Friend WithEvents lblWarningMessage As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents errProvider As ErrorProvider
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents FlowLayoutPanel6 As FlowLayoutPanel
    Friend WithEvents lnkMessage As LinkLabel
    Friend WithEvents rtbWarningMessage As WpfRichTextBoxWithActions
End Class
