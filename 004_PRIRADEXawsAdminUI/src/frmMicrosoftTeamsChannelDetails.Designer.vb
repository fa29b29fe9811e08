<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMicrosoftTeamsChannelDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMicrosoftTeamsChannelDetails))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpEndOfSupportWarning = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxWarning = New System.Windows.Forms.PictureBox()
        Me.lblEndOfSupportTitle = New System.Windows.Forms.Label()
        Me.lblEndOfSupprtInfo = New System.Windows.Forms.Label()
        Me.lnkFurtherInformation = New System.Windows.Forms.LinkLabel()
        Me.tlpEndOfSupportWarningBorder = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTimezone = New System.Windows.Forms.Label()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.lblUri = New System.Windows.Forms.Label()
        Me.lblTimezoneCaption = New System.Windows.Forms.Label()
        Me.lblLanguageCaption = New System.Windows.Forms.Label()
        Me.lblUriCaption = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtDescription = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.lblDescriptionCaption = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblNameCaption = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tlpContent.SuspendLayout()
        Me.tlpEndOfSupportWarning.SuspendLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFormActions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.tlpEndOfSupportWarning, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblTimezone, 0, 8)
        Me.tlpContent.Controls.Add(Me.lblLanguage, 0, 6)
        Me.tlpContent.Controls.Add(Me.lblUri, 0, 4)
        Me.tlpContent.Controls.Add(Me.lblTimezoneCaption, 0, 7)
        Me.tlpContent.Controls.Add(Me.lblLanguageCaption, 0, 5)
        Me.tlpContent.Controls.Add(Me.lblUriCaption, 0, 3)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 11)
        Me.tlpContent.Controls.Add(Me.txtDescription, 0, 10)
        Me.tlpContent.Controls.Add(Me.lblDescriptionCaption, 0, 9)
        Me.tlpContent.Controls.Add(Me.lblName, 0, 2)
        Me.tlpContent.Controls.Add(Me.lblNameCaption, 0, 1)
        Me.tlpContent.Controls.Add(Me.Panel1, 1, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpEndOfSupportWarning
        '
        resources.ApplyResources(Me.tlpEndOfSupportWarning, "tlpEndOfSupportWarning")
        Me.tlpEndOfSupportWarning.BackColor = System.Drawing.SystemColors.Info
        Me.tlpContent.SetColumnSpan(Me.tlpEndOfSupportWarning, 2)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.pbxWarning, 0, 0)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.lblEndOfSupportTitle, 1, 0)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.lblEndOfSupprtInfo, 1, 1)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.lnkFurtherInformation, 1, 2)
        Me.tlpEndOfSupportWarning.Controls.Add(Me.tlpEndOfSupportWarningBorder, 0, 3)
        Me.tlpEndOfSupportWarning.Name = "tlpEndOfSupportWarning"
        '
        'pbxWarning
        '
        resources.ApplyResources(Me.pbxWarning, "pbxWarning")
        Me.pbxWarning.Image = My.Resources.Resources.Warning
        Me.pbxWarning.Name = "pbxWarning"
        Me.pbxWarning.TabStop = False
        '
        'lblEndOfSupportTitle
        '
        resources.ApplyResources(Me.lblEndOfSupportTitle, "lblEndOfSupportTitle")
        Me.lblEndOfSupportTitle.Name = "lblEndOfSupportTitle"
        '
        'lblEndOfSupprtInfo
        '
        resources.ApplyResources(Me.lblEndOfSupprtInfo, "lblEndOfSupprtInfo")
        Me.lblEndOfSupprtInfo.Name = "lblEndOfSupprtInfo"
        '
        'lnkFurtherInformation
        '
        resources.ApplyResources(Me.lnkFurtherInformation, "lnkFurtherInformation")
        Me.lnkFurtherInformation.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkFurtherInformation.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkFurtherInformation.Name = "lnkFurtherInformation"
        Me.lnkFurtherInformation.TabStop = True
        Me.lnkFurtherInformation.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'tlpEndOfSupportWarningBorder
        '
        resources.ApplyResources(Me.tlpEndOfSupportWarningBorder, "tlpEndOfSupportWarningBorder")
        Me.tlpEndOfSupportWarningBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.tlpEndOfSupportWarning.SetColumnSpan(Me.tlpEndOfSupportWarningBorder, 2)
        Me.tlpEndOfSupportWarningBorder.Name = "tlpEndOfSupportWarningBorder"
        '
        'lblTimezone
        '
        resources.ApplyResources(Me.lblTimezone, "lblTimezone")
        Me.lblTimezone.AutoEllipsis = True
        Me.lblTimezone.Name = "lblTimezone"
        '
        'lblLanguage
        '
        resources.ApplyResources(Me.lblLanguage, "lblLanguage")
        Me.lblLanguage.AutoEllipsis = True
        Me.lblLanguage.Name = "lblLanguage"
        '
        'lblUri
        '
        resources.ApplyResources(Me.lblUri, "lblUri")
        Me.lblUri.AutoEllipsis = True
        Me.lblUri.Name = "lblUri"
        '
        'lblTimezoneCaption
        '
        resources.ApplyResources(Me.lblTimezoneCaption, "lblTimezoneCaption")
        Me.lblTimezoneCaption.Name = "lblTimezoneCaption"
        '
        'lblLanguageCaption
        '
        resources.ApplyResources(Me.lblLanguageCaption, "lblLanguageCaption")
        Me.lblLanguageCaption.Name = "lblLanguageCaption"
        '
        'lblUriCaption
        '
        resources.ApplyResources(Me.lblUriCaption, "lblUriCaption")
        Me.lblUriCaption.Name = "lblUriCaption"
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
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.tlpContent.SetColumnSpan(Me.txtDescription, 2)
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
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.AutoEllipsis = True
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
        Me.tlpContent.SetRowSpan(Me.Panel1, 9)
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources.MicrosoftTeamsBackground
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'frmMicrosoftTeamsChannelDetails
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMicrosoftTeamsChannelDetails"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpEndOfSupportWarning.ResumeLayout(False)
        Me.tlpEndOfSupportWarning.PerformLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblNameCaption As Label
    Friend WithEvents lblName As Label
    Friend WithEvents lblDescriptionCaption As Label
    Friend WithEvents txtDescription As EnhancedTextBox
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents btnClose As Button
    Friend WithEvents lblTimezone As Label
    Friend WithEvents lblLanguage As Label
    Friend WithEvents lblUri As Label
    Friend WithEvents lblTimezoneCaption As Label
    Friend WithEvents lblLanguageCaption As Label
    Friend WithEvents lblUriCaption As Label
    Friend WithEvents tlpEndOfSupportWarning As TableLayoutPanel
    Friend WithEvents pbxWarning As PictureBox
    Friend WithEvents lblEndOfSupportTitle As Label
    Friend WithEvents lblEndOfSupprtInfo As Label
    Friend WithEvents lnkFurtherInformation As LinkLabel
    Friend WithEvents tlpEndOfSupportWarningBorder As TableLayoutPanel
End Class
