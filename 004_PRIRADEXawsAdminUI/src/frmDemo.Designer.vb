<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemo))
        Me.btnStart = New System.Windows.Forms.Button()
        Me.pgbDaysLeft = New System.Windows.Forms.ProgressBar()
        Me.lblIntroduction = New System.Windows.Forms.Label()
        Me.pbxProductBox = New System.Windows.Forms.PictureBox()
        Me.lnkWebsite = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblDaysLeft = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.pbxProductBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnStart
        '
        resources.ApplyResources(Me.btnStart, "btnStart")
        Me.btnStart.BackColor = System.Drawing.SystemColors.Control
        Me.btnStart.Name = "btnStart"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'pgbDaysLeft
        '
        resources.ApplyResources(Me.pgbDaysLeft, "pgbDaysLeft")
        Me.pgbDaysLeft.Name = "pgbDaysLeft"
        '
        'lblIntroduction
        '
        resources.ApplyResources(Me.lblIntroduction, "lblIntroduction")
        Me.lblIntroduction.Name = "lblIntroduction"
        '
        'pbxProductBox
        '
        Me.pbxProductBox.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.IBIawsBoxSmall
        resources.ApplyResources(Me.pbxProductBox, "pbxProductBox")
        Me.pbxProductBox.Name = "pbxProductBox"
        Me.pbxProductBox.TabStop = False
        '
        'lnkWebsite
        '
        Me.lnkWebsite.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.lnkWebsite, "lnkWebsite")
        Me.lnkWebsite.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkWebsite.Name = "lnkWebsite"
        Me.lnkWebsite.TabStop = True
        Me.lnkWebsite.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.lblIntroduction)
        Me.FlowLayoutPanel1.Controls.Add(Me.lnkWebsite)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'lblDaysLeft
        '
        resources.ApplyResources(Me.lblDaysLeft, "lblDaysLeft")
        Me.lblDaysLeft.Name = "lblDaysLeft"
        '
        'btnExit
        '
        resources.ApplyResources(Me.btnExit, "btnExit")
        Me.btnExit.BackColor = System.Drawing.SystemColors.Control
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Name = "btnExit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.btnStart)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'frmDemo
        '
        Me.AcceptButton = Me.btnStart
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnExit
        Me.Controls.Add(Me.pgbDaysLeft)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.lblDaysLeft)
        Me.Controls.Add(Me.pbxProductBox)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDemo"
        CType(Me.pbxProductBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents pgbDaysLeft As System.Windows.Forms.ProgressBar
    Friend WithEvents lblIntroduction As System.Windows.Forms.Label
    Friend WithEvents pbxProductBox As System.Windows.Forms.PictureBox
    Friend WithEvents lnkWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblDaysLeft As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
