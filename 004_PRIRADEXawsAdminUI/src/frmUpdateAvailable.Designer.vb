<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateAvailable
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

    ' HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdateAvailable))
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pbxLock = New System.Windows.Forms.PictureBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblCurrentVersionCaption = New System.Windows.Forms.Label()
        Me.lblNewVersionCaption = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblCurrentVersion = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblNewVersion = New System.Windows.Forms.Label()
        Me.pbxCriticalUpdates = New System.Windows.Forms.PictureBox()
        Me.lnkReleaseNotes = New System.Windows.Forms.LinkLabel()
        Me.lnkAdditionalInfos = New System.Windows.Forms.LinkLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.pbxLock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.pbxCriticalUpdates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDownload
        '
        resources.ApplyResources(Me.btnDownload, "btnDownload")
        Me.btnDownload.BackColor = System.Drawing.SystemColors.Control
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pbxLock
        '
        resources.ApplyResources(Me.pbxLock, "pbxLock")
        Me.pbxLock.Name = "pbxLock"
        Me.pbxLock.TabStop = False
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'lblCurrentVersionCaption
        '
        resources.ApplyResources(Me.lblCurrentVersionCaption, "lblCurrentVersionCaption")
        Me.lblCurrentVersionCaption.Name = "lblCurrentVersionCaption"
        '
        'lblNewVersionCaption
        '
        resources.ApplyResources(Me.lblNewVersionCaption, "lblNewVersionCaption")
        Me.lblNewVersionCaption.Name = "lblNewVersionCaption"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.lblCurrentVersionCaption)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblCurrentVersion)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblNewVersionCaption)
        Me.FlowLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'lblCurrentVersion
        '
        resources.ApplyResources(Me.lblCurrentVersion, "lblCurrentVersion")
        Me.lblCurrentVersion.Name = "lblCurrentVersion"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.lblNewVersion)
        Me.FlowLayoutPanel2.Controls.Add(Me.pbxCriticalUpdates)
        Me.FlowLayoutPanel2.Controls.Add(Me.lnkReleaseNotes)
        Me.FlowLayoutPanel2.Controls.Add(Me.lnkAdditionalInfos)
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'lblNewVersion
        '
        resources.ApplyResources(Me.lblNewVersion, "lblNewVersion")
        Me.lblNewVersion.Name = "lblNewVersion"
        '
        'pbxCriticalUpdates
        '
        Me.pbxCriticalUpdates.Image = My.Resources.Resources.Warning
        resources.ApplyResources(Me.pbxCriticalUpdates, "pbxCriticalUpdates")
        Me.pbxCriticalUpdates.Name = "pbxCriticalUpdates"
        Me.pbxCriticalUpdates.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxCriticalUpdates, resources.GetString("pbxCriticalUpdates.ToolTip"))
        '
        'lnkReleaseNotes
        '
        Me.lnkReleaseNotes.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkReleaseNotes, "lnkReleaseNotes")
        Me.lnkReleaseNotes.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkReleaseNotes.Name = "lnkReleaseNotes"
        Me.lnkReleaseNotes.TabStop = True
        Me.lnkReleaseNotes.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'lnkAdditionalInfos
        '
        Me.lnkAdditionalInfos.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkAdditionalInfos, "lnkAdditionalInfos")
        Me.lnkAdditionalInfos.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkAdditionalInfos.Name = "lnkAdditionalInfos"
        Me.lnkAdditionalInfos.TabStop = True
        Me.lnkAdditionalInfos.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.ReshowDelay = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnDownload)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'frmUpdateAvailable
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.pbxLock)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateAvailable"
        Me.ShowInTaskbar = False
        CType(Me.pbxLock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        CType(Me.pbxCriticalUpdates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pbxLock As System.Windows.Forms.PictureBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCurrentVersionCaption As System.Windows.Forms.Label
    Friend WithEvents lblNewVersionCaption As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblCurrentVersion As System.Windows.Forms.Label
    Friend WithEvents lblNewVersion As System.Windows.Forms.Label
    Friend WithEvents lnkReleaseNotes As System.Windows.Forms.LinkLabel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pbxCriticalUpdates As System.Windows.Forms.PictureBox
    Friend WithEvents lnkAdditionalInfos As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
