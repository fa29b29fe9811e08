<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailAddressDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailAddressDetails))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDescription = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTimezone = New System.Windows.Forms.Label()
        Me.lblTimezoneCaption = New System.Windows.Forms.Label()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.lblLanguageCaption = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.tlpContent.SetColumnSpan(Me.txtDescription, 2)
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        '
        'lblNotice
        '
        resources.ApplyResources(Me.lblNotice, "lblNotice")
        Me.lblNotice.Name = "lblNotice"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblAddress
        '
        Me.lblAddress.AutoEllipsis = True
        resources.ApplyResources(Me.lblAddress, "lblAddress")
        Me.lblAddress.Name = "lblAddress"
        '
        'lblName
        '
        Me.lblName.AutoEllipsis = True
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.EmailPoolBackground
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.lblTimezone, 0, 7)
        Me.tlpContent.Controls.Add(Me.lblTimezoneCaption, 0, 6)
        Me.tlpContent.Controls.Add(Me.lblLanguage, 0, 5)
        Me.tlpContent.Controls.Add(Me.lblLanguageCaption, 0, 4)
        Me.tlpContent.Controls.Add(Me.Label3, 0, 0)
        Me.tlpContent.Controls.Add(Me.txtDescription, 0, 9)
        Me.tlpContent.Controls.Add(Me.lblName, 0, 3)
        Me.tlpContent.Controls.Add(Me.lblNotice, 0, 8)
        Me.tlpContent.Controls.Add(Me.lblAddress, 0, 1)
        Me.tlpContent.Controls.Add(Me.Label1, 0, 2)
        Me.tlpContent.Controls.Add(Me.Panel3, 1, 0)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 10)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblTimezone
        '
        Me.lblTimezone.AutoEllipsis = True
        Me.tlpContent.SetColumnSpan(Me.lblTimezone, 2)
        resources.ApplyResources(Me.lblTimezone, "lblTimezone")
        Me.lblTimezone.Name = "lblTimezone"
        '
        'lblTimezoneCaption
        '
        resources.ApplyResources(Me.lblTimezoneCaption, "lblTimezoneCaption")
        Me.lblTimezoneCaption.Name = "lblTimezoneCaption"
        '
        'lblLanguage
        '
        Me.lblLanguage.AutoEllipsis = True
        Me.tlpContent.SetColumnSpan(Me.lblLanguage, 2)
        resources.ApplyResources(Me.lblLanguage, "lblLanguage")
        Me.lblLanguage.Name = "lblLanguage"
        '
        'lblLanguageCaption
        '
        resources.ApplyResources(Me.lblLanguageCaption, "lblLanguageCaption")
        Me.lblLanguageCaption.Name = "lblLanguageCaption"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Name = "Panel3"
        Me.tlpContent.SetRowSpan(Me.Panel3, 4)
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnClose, 1, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'frmEmailAddressDetails
        '
        Me.AcceptButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailAddressDetails"
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As EnhancedTextBox
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents lblTimezone As Label
    Friend WithEvents lblTimezoneCaption As Label
    Friend WithEvents lblLanguage As Label
    Friend WithEvents lblLanguageCaption As Label
End Class
