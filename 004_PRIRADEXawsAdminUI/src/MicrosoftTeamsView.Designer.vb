<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MicrosoftTeamsView
    Inherits ContentBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MicrosoftTeamsView))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlPicture = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tlpDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.aclTeamsChannels = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.aclTeamsGroups = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.tlpContent.SuspendLayout()
        Me.pnlPicture.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.pnlPicture, 0, 0)
        Me.tlpContent.Controls.Add(Me.tlpDetails, 1, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'pnlPicture
        '
        resources.ApplyResources(Me.pnlPicture, "pnlPicture")
        Me.pnlPicture.Controls.Add(Me.PictureBox1)
        Me.pnlPicture.Name = "pnlPicture"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.MicrosoftTeamsBackground
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'tlpDetails
        '
        resources.ApplyResources(Me.tlpDetails, "tlpDetails")
        Me.tlpDetails.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpDetails.Controls.Add(Me.aclTeamsChannels, 0, 1)
        Me.tlpDetails.Controls.Add(Me.aclTeamsGroups, 0, 2)
        Me.tlpDetails.Name = "tlpDetails"
        '
        'lblCaption
        '
        resources.ApplyResources(Me.lblCaption, "lblCaption")
        Me.lblCaption.Name = "lblCaption"
        '
        'aclTeamsChannels
        '
        resources.ApplyResources(Me.aclTeamsChannels, "aclTeamsChannels")
        Me.aclTeamsChannels.BackColor = System.Drawing.Color.Transparent
        Me.aclTeamsChannels.Image = My.Resources.MicrosoftTeams
        Me.aclTeamsChannels.Name = "aclTeamsChannels"
        Me.aclTeamsChannels.OptionBehind = Nothing
        '
        'aclTeamsGroups
        '
        resources.ApplyResources(Me.aclTeamsGroups, "aclTeamsGroups")
        Me.aclTeamsGroups.BackColor = System.Drawing.Color.Transparent
        Me.aclTeamsGroups.Image = My.Resources.MicrosoftTeamsPackage
        Me.aclTeamsGroups.Name = "aclTeamsGroups"
        Me.aclTeamsGroups.OptionBehind = Nothing
        '
        'MicrosoftTeamsView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "MicrosoftTeamsView"
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.pnlPicture.ResumeLayout(False)
        Me.pnlPicture.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpDetails.ResumeLayout(False)
        Me.tlpDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents lblCaption As Label
    Friend WithEvents tlpDetails As TableLayoutPanel
    Friend WithEvents pnlPicture As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents aclTeamsChannels As ActionLink
    Friend WithEvents aclTeamsGroups As ActionLink
End Class
