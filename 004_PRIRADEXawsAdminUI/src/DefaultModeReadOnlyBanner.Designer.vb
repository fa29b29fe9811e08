<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DefaultModeReadOnlyBanner
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DefaultModeReadOnlyBanner))
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lnkRestartAdminMode = New System.Windows.Forms.LinkLabel()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'lnkRestartAdminMode
        '
        Me.lnkRestartAdminMode.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkRestartAdminMode.AutoEllipsis = True
        resources.ApplyResources(Me.lnkRestartAdminMode, "lnkRestartAdminMode")
        Me.lnkRestartAdminMode.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkRestartAdminMode.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lnkRestartAdminMode.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkRestartAdminMode.LinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkRestartAdminMode.Name = "lnkRestartAdminMode"
        Me.lnkRestartAdminMode.TabStop = True
        Me.lnkRestartAdminMode.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.BackColor = System.Drawing.Color.AntiqueWhite
        Me.tlpMain.Controls.Add(Me.lnkRestartAdminMode, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblDescription, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpMain.Name = "tlpMain"
        '
        'DefaultModeReadOnlyBanner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "DefaultModeReadOnlyBanner"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTitle As Label
    Friend WithEvents lnkRestartAdminMode As LinkLabel
    Friend WithEvents lblDescription As Label
    Friend WithEvents tlpMain As TableLayoutPanel
End Class
