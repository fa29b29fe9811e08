<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegistryView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistryView))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlPicture = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tlpDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.aclRegistryEntries = New PRIRADEX.aws.Admin.UI.ActionLink()
        Me.aclRegistryGroups = New PRIRADEX.aws.Admin.UI.ActionLink()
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
        Me.PictureBox1.Image = My.Resources.RegistryPoolBackground
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'tlpDetails
        '
        resources.ApplyResources(Me.tlpDetails, "tlpDetails")
        Me.tlpDetails.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpDetails.Controls.Add(Me.aclRegistryEntries, 0, 1)
        Me.tlpDetails.Controls.Add(Me.aclRegistryGroups, 0, 2)
        Me.tlpDetails.Name = "tlpDetails"
        '
        'lblCaption
        '
        resources.ApplyResources(Me.lblCaption, "lblCaption")
        Me.lblCaption.Name = "lblCaption"
        '
        'aclRegistryEntries
        '
        resources.ApplyResources(Me.aclRegistryEntries, "aclRegistryEntries")
        Me.aclRegistryEntries.BackColor = System.Drawing.Color.Transparent
        Me.aclRegistryEntries.Image = My.Resources.Registry
        Me.aclRegistryEntries.Name = "aclRegistryEntries"
        Me.aclRegistryEntries.OptionBehind = Nothing
        '
        'aclRegistryGroups
        '
        resources.ApplyResources(Me.aclRegistryGroups, "aclRegistryGroups")
        Me.aclRegistryGroups.BackColor = System.Drawing.Color.Transparent
        Me.aclRegistryGroups.Image = My.Resources.RegistryPackage
        Me.aclRegistryGroups.Name = "aclRegistryGroups"
        Me.aclRegistryGroups.OptionBehind = Nothing
        '
        'RegistryView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "RegistryView"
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
    Friend WithEvents aclRegistryEntries As ActionLink
    Friend WithEvents aclRegistryGroups As ActionLink
End Class
