<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWindowTitle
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
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWindowTitle))
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnSaveCaption = New System.Windows.Forms.Button()
		Me.lblDescription = New System.Windows.Forms.Label()
		Me.rdbExact = New System.Windows.Forms.RadioButton()
		Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
		Me.rdbStartsWith = New System.Windows.Forms.RadioButton()
		Me.gbxTitleComparisonMode = New System.Windows.Forms.GroupBox()
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.rdbContains = New System.Windows.Forms.RadioButton()
		Me.rdbEndsWith = New System.Windows.Forms.RadioButton()
		Me.lblTitleDescription = New System.Windows.Forms.Label()
		Me.lblTitlePattern = New System.Windows.Forms.Label()
		Me.txtTitlePattern = New EnhancedTextBox()
		Me.txtTitleDescription = New EnhancedTextBox()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.lnkHelp = New HelpLink()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.Panel3 = New System.Windows.Forms.Panel()
		CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.gbxTitleComparisonMode.SuspendLayout()
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnCancel
		'
		resources.ApplyResources(Me.btnCancel, "btnCancel")
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.errProvider.SetIconAlignment(Me.btnCancel, CType(resources.GetObject("btnCancel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'btnSaveCaption
		'
		resources.ApplyResources(Me.btnSaveCaption, "btnSaveCaption")
		Me.errProvider.SetIconAlignment(Me.btnSaveCaption, CType(resources.GetObject("btnSaveCaption.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.btnSaveCaption.Name = "btnSaveCaption"
		Me.btnSaveCaption.UseVisualStyleBackColor = True
		'
		'lblDescription
		'
		resources.ApplyResources(Me.lblDescription, "lblDescription")
		Me.errProvider.SetIconAlignment(Me.lblDescription, CType(resources.GetObject("lblDescription.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.lblDescription.Name = "lblDescription"
		'
		'rdbExact
		'
		resources.ApplyResources(Me.rdbExact, "rdbExact")
		Me.errProvider.SetIconAlignment(Me.rdbExact, CType(resources.GetObject("rdbExact.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.rdbExact.Name = "rdbExact"
		Me.rdbExact.UseVisualStyleBackColor = True
		'
		'errProvider
		'
		Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
		Me.errProvider.ContainerControl = Me
		resources.ApplyResources(Me.errProvider, "errProvider")
		'
		'rdbStartsWith
		'
		resources.ApplyResources(Me.rdbStartsWith, "rdbStartsWith")
		Me.errProvider.SetIconAlignment(Me.rdbStartsWith, CType(resources.GetObject("rdbStartsWith.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.rdbStartsWith.Name = "rdbStartsWith"
		Me.rdbStartsWith.UseVisualStyleBackColor = True
		'
		'gbxTitleComparisonMode
		'
		Me.gbxTitleComparisonMode.Controls.Add(Me.FlowLayoutPanel1)
		Me.errProvider.SetIconAlignment(Me.gbxTitleComparisonMode, CType(resources.GetObject("gbxTitleComparisonMode.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		resources.ApplyResources(Me.gbxTitleComparisonMode, "gbxTitleComparisonMode")
		Me.gbxTitleComparisonMode.Name = "gbxTitleComparisonMode"
		Me.gbxTitleComparisonMode.TabStop = False
		'
		'FlowLayoutPanel1
		'
		resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
		Me.FlowLayoutPanel1.Controls.Add(Me.rdbExact)
		Me.FlowLayoutPanel1.Controls.Add(Me.rdbStartsWith)
		Me.FlowLayoutPanel1.Controls.Add(Me.rdbContains)
		Me.FlowLayoutPanel1.Controls.Add(Me.rdbEndsWith)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		'
		'rdbContains
		'
		resources.ApplyResources(Me.rdbContains, "rdbContains")
		Me.errProvider.SetIconAlignment(Me.rdbContains, CType(resources.GetObject("rdbContains.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.rdbContains.Checked = True
		Me.rdbContains.Name = "rdbContains"
		Me.rdbContains.UseVisualStyleBackColor = True
		Me.rdbContains.TabStop = True
		'
		'rdbEndsWith
		'
		resources.ApplyResources(Me.rdbEndsWith, "rdbEndsWith")
		Me.errProvider.SetIconAlignment(Me.rdbEndsWith, CType(resources.GetObject("rdbEndsWith.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.rdbEndsWith.Name = "rdbEndsWith"
		Me.rdbEndsWith.UseVisualStyleBackColor = True
		'
		'lblTitleDescription
		'
		resources.ApplyResources(Me.lblTitleDescription, "lblTitleDescription")
		Me.errProvider.SetIconAlignment(Me.lblTitleDescription, CType(resources.GetObject("lblTitleDescription.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.lblTitleDescription.Name = "lblTitleDescription"
		'
		'lblTitlePattern
		'
		resources.ApplyResources(Me.lblTitlePattern, "lblTitlePattern")
		Me.errProvider.SetIconAlignment(Me.lblTitlePattern, CType(resources.GetObject("lblTitlePattern.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.lblTitlePattern.Name = "lblTitlePattern"
		'
		'txtTitlePattern
		'
		resources.ApplyResources(Me.txtTitlePattern, "txtTitlePattern")
		Me.errProvider.SetIconAlignment(Me.txtTitlePattern, CType(resources.GetObject("txtTitlePattern.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.txtTitlePattern.Name = "txtTitlePattern"
		'
		'txtTitleDescription
		'
		resources.ApplyResources(Me.txtTitleDescription, "txtTitleDescription")
		Me.errProvider.SetIconAlignment(Me.txtTitleDescription, CType(resources.GetObject("txtTitleDescription.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
		Me.txtTitleDescription.Name = "txtTitleDescription"
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.lnkHelp)
		Me.Panel1.Controls.Add(Me.btnCancel)
		Me.Panel1.Controls.Add(Me.btnSaveCaption)
		resources.ApplyResources(Me.Panel1, "Panel1")
		Me.Panel1.Name = "Panel1"
		'
		'lnkHelp
		'
		resources.ApplyResources(Me.lnkHelp, "lnkHelp")
		Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
		Me.lnkHelp.Name = "lnkHelp"
		Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.ApplicationWindowCaptions
		'
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.SystemColors.Window
		Me.Panel2.Controls.Add(Me.Panel3)
		Me.Panel2.Controls.Add(Me.lblDescription)
		Me.Panel2.Controls.Add(Me.gbxTitleComparisonMode)
		Me.Panel2.Controls.Add(Me.lblTitleDescription)
		Me.Panel2.Controls.Add(Me.txtTitlePattern)
		Me.Panel2.Controls.Add(Me.lblTitlePattern)
		resources.ApplyResources(Me.Panel2, "Panel2")
		Me.Panel2.Name = "Panel2"
		'
		'Panel3
		'
		resources.ApplyResources(Me.Panel3, "Panel3")
		Me.Panel3.Controls.Add(Me.txtTitleDescription)
		Me.Panel3.Name = "Panel3"
		'
		'frmWindowTitle
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.CancelButton = Me.btnCancel
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Panel2)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmWindowTitle"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
		Me.gbxTitleComparisonMode.ResumeLayout(False)
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.Panel2.ResumeLayout(False)
		Me.Panel2.PerformLayout()
		Me.Panel3.ResumeLayout(False)
		Me.Panel3.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents btnSaveCaption As System.Windows.Forms.Button
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents lblDescription As System.Windows.Forms.Label
	Friend WithEvents gbxTitleComparisonMode As System.Windows.Forms.GroupBox
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents rdbExact As System.Windows.Forms.RadioButton
	Friend WithEvents rdbStartsWith As System.Windows.Forms.RadioButton
	Friend WithEvents rdbContains As System.Windows.Forms.RadioButton
	Friend WithEvents rdbEndsWith As System.Windows.Forms.RadioButton
	Friend WithEvents lblTitleDescription As System.Windows.Forms.Label
	Friend WithEvents txtTitlePattern As EnhancedTextBox
	Friend WithEvents txtTitleDescription As EnhancedTextBox
	Friend WithEvents lblTitlePattern As System.Windows.Forms.Label
	Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
End Class
