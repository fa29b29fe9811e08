<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodeRegistration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodeRegistration))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCommonDescription = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.txtLabel = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblValidTo = New System.Windows.Forms.Label()
        Me.cbxDefineValidTo = New System.Windows.Forms.CheckBox()
        Me.dtpValidTo = New System.Windows.Forms.DateTimePicker()
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.txtNotice = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.txtCode = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tlpContent.SuspendLayout()
        Me.tlpFooter.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.lblCommonDescription, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblCode, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblLabel, 0, 3)
        Me.tlpContent.Controls.Add(Me.txtLabel, 0, 4)
        Me.tlpContent.Controls.Add(Me.lblValidTo, 0, 6)
        Me.tlpContent.Controls.Add(Me.cbxDefineValidTo, 0, 5)
        Me.tlpContent.Controls.Add(Me.dtpValidTo, 0, 7)
        Me.tlpContent.Controls.Add(Me.tlpFooter, 0, 10)
        Me.tlpContent.Controls.Add(Me.lblNotice, 0, 8)
        Me.tlpContent.Controls.Add(Me.txtNotice, 0, 9)
        Me.tlpContent.Controls.Add(Me.txtCode, 0, 2)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblCommonDescription
        '
        resources.ApplyResources(Me.lblCommonDescription, "lblCommonDescription")
        Me.lblCommonDescription.Name = "lblCommonDescription"
        '
        'lblCode
        '
        resources.ApplyResources(Me.lblCode, "lblCode")
        Me.lblCode.Name = "lblCode"
        '
        'lblLabel
        '
        resources.ApplyResources(Me.lblLabel, "lblLabel")
        Me.lblLabel.Name = "lblLabel"
        '
        'txtLabel
        '
        resources.ApplyResources(Me.txtLabel, "txtLabel")
        Me.txtLabel.Name = "txtLabel"
        '
        'lblValidTo
        '
        resources.ApplyResources(Me.lblValidTo, "lblValidTo")
        Me.lblValidTo.Name = "lblValidTo"
        '
        'cbxDefineValidTo
        '
        resources.ApplyResources(Me.cbxDefineValidTo, "cbxDefineValidTo")
        Me.cbxDefineValidTo.Name = "cbxDefineValidTo"
        Me.cbxDefineValidTo.UseVisualStyleBackColor = True
        '
        'dtpValidTo
        '
        resources.ApplyResources(Me.dtpValidTo, "dtpValidTo")
        Me.dtpValidTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpValidTo.Name = "dtpValidTo"
        '
        'tlpFooter
        '
        resources.ApplyResources(Me.tlpFooter, "tlpFooter")
        Me.tlpFooter.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFooter.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFooter.Controls.Add(Me.btnSave, 1, 0)
        Me.tlpFooter.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFooter.Name = "tlpFooter"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.MobileRemarkGroupCodeRegistration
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
        'lblNotice
        '
        resources.ApplyResources(Me.lblNotice, "lblNotice")
        Me.lblNotice.Name = "lblNotice"
        '
        'txtNotice
        '
        resources.ApplyResources(Me.txtNotice, "txtNotice")
        Me.txtNotice.Name = "txtNotice"
        '
        'txtCode
        '
        resources.ApplyResources(Me.txtCode, "txtCode")
        Me.txtCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCode.Name = "txtCode"
        Me.txtCode.ReadOnly = True
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        '
        'frmCodeRegistration
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCodeRegistration"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFooter.ResumeLayout(False)
        Me.tlpFooter.PerformLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents lblCommonDescription As Label
    Friend WithEvents lblCode As Label
    Friend WithEvents lblLabel As Label
    Friend WithEvents txtLabel As EnhancedTextBox
    Friend WithEvents lblValidTo As Label
    Friend WithEvents cbxDefineValidTo As CheckBox
    Friend WithEvents dtpValidTo As DateTimePicker
    Friend WithEvents tlpFooter As TableLayoutPanel
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents errProvider As ErrorProvider
    Friend WithEvents lblNotice As Label
    Friend WithEvents txtNotice As EnhancedTextBox
    Friend WithEvents txtCode As EnhancedTextBox
End Class
