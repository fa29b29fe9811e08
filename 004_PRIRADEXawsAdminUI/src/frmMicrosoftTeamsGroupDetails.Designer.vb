<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMicrosoftTeamsGroupDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMicrosoftTeamsGroupDetails))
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
        Me.selTeams = New PRIRADEX.aws.Admin.UI.MicrosoftTeamsSelection()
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
        Me.tlpContent.Controls.Add(Me.selTeams, 0, 5)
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
        Me.PictureBox1.Image = My.Resources.MicrosoftTeamsBackground
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'selTeams
        '
        Me.selTeams.AllowGroupSelection = True
        Me.selTeams.AllowNewItems = False
        Me.tlpContent.SetColumnSpan(Me.selTeams, 2)
        resources.ApplyResources(Me.selTeams, "selTeams")
        Me.selTeams.Name = "selTeams"
        Me.selTeams.ShowMenu = False
        '
        'frmMicrosoftTeamsGroupDetails
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMicrosoftTeamsGroupDetails"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblNameCaption As Label
    Friend WithEvents lblName As Label
    Friend WithEvents lblDescriptionCaption As Label
    Friend WithEvents txtDescription As EnhancedTextBox
    Friend WithEvents lblContentCaption As Label
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents btnClose As Button
    Friend WithEvents selTeams As MicrosoftTeamsSelection
End Class
