<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPassword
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPassword))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblConfirmPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.txtPasswordConfirmation = New PRIRADEX.aws.Admin.UI.WatermarkTextBox()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnConfirm = New System.Windows.Forms.Button()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tlpContent.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.BackColor = System.Drawing.Color.White
        Me.tlpContent.Controls.Add(Me.lblIntro, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblPassword, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblConfirmPassword, 0, 3)
        Me.tlpContent.Controls.Add(Me.txtPassword, 0, 2)
        Me.tlpContent.Controls.Add(Me.txtPasswordConfirmation, 0, 4)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 6)
        Me.errProvider.SetError(Me.tlpContent, resources.GetString("tlpContent.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpContent, CType(resources.GetObject("tlpContent.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpContent, CType(resources.GetObject("tlpContent.IconPadding"), Integer))
        Me.tlpContent.Name = "tlpContent"
        '
        'lblIntro
        '
        resources.ApplyResources(Me.lblIntro, "lblIntro")
        Me.errProvider.SetError(Me.lblIntro, resources.GetString("lblIntro.Error"))
        Me.errProvider.SetIconAlignment(Me.lblIntro, CType(resources.GetObject("lblIntro.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblIntro, CType(resources.GetObject("lblIntro.IconPadding"), Integer))
        Me.lblIntro.Name = "lblIntro"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.errProvider.SetError(Me.lblPassword, resources.GetString("lblPassword.Error"))
        Me.errProvider.SetIconAlignment(Me.lblPassword, CType(resources.GetObject("lblPassword.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblPassword, CType(resources.GetObject("lblPassword.IconPadding"), Integer))
        Me.lblPassword.Name = "lblPassword"
        '
        'lblConfirmPassword
        '
        resources.ApplyResources(Me.lblConfirmPassword, "lblConfirmPassword")
        Me.errProvider.SetError(Me.lblConfirmPassword, resources.GetString("lblConfirmPassword.Error"))
        Me.errProvider.SetIconAlignment(Me.lblConfirmPassword, CType(resources.GetObject("lblConfirmPassword.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblConfirmPassword, CType(resources.GetObject("lblConfirmPassword.IconPadding"), Integer))
        Me.lblConfirmPassword.Name = "lblConfirmPassword"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.errProvider.SetError(Me.txtPassword, resources.GetString("txtPassword.Error"))
        Me.errProvider.SetIconAlignment(Me.txtPassword, CType(resources.GetObject("txtPassword.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtPassword, CType(resources.GetObject("txtPassword.IconPadding"), Integer))
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.ShowClearButton = True
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtPasswordConfirmation
        '
        resources.ApplyResources(Me.txtPasswordConfirmation, "txtPasswordConfirmation")
        Me.txtPasswordConfirmation.BackColor = System.Drawing.SystemColors.Window
        Me.errProvider.SetError(Me.txtPasswordConfirmation, resources.GetString("txtPasswordConfirmation.Error"))
        Me.errProvider.SetIconAlignment(Me.txtPasswordConfirmation, CType(resources.GetObject("txtPasswordConfirmation.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtPasswordConfirmation, CType(resources.GetObject("txtPasswordConfirmation.IconPadding"), Integer))
        Me.txtPasswordConfirmation.Name = "txtPasswordConfirmation"
        Me.txtPasswordConfirmation.ShowClearButton = True
        Me.txtPasswordConfirmation.UseSystemPasswordChar = True
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Controls.Add(Me.btnConfirm, 1, 0)
        Me.errProvider.SetError(Me.tlpFormActions, resources.GetString("tlpFormActions.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpFormActions, CType(resources.GetObject("tlpFormActions.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpFormActions, CType(resources.GetObject("tlpFormActions.IconPadding"), Integer))
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.errProvider.SetError(Me.btnCancel, resources.GetString("btnCancel.Error"))
        Me.errProvider.SetIconAlignment(Me.btnCancel, CType(resources.GetObject("btnCancel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.btnCancel, CType(resources.GetObject("btnCancel.IconPadding"), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnConfirm
        '
        resources.ApplyResources(Me.btnConfirm, "btnConfirm")
        Me.errProvider.SetError(Me.btnConfirm, resources.GetString("btnConfirm.Error"))
        Me.errProvider.SetIconAlignment(Me.btnConfirm, CType(resources.GetObject("btnConfirm.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.btnConfirm, CType(resources.GetObject("btnConfirm.IconPadding"), Integer))
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.UseVisualStyleBackColor = True
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'frmPassword
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPassword"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As UI.WatermarkTextBox
    Friend WithEvents txtPasswordConfirmation As UI.WatermarkTextBox
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnConfirm As System.Windows.Forms.Button
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
End Class
