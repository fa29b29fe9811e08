<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObsoleteAdminVersion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObsoleteAdminVersion))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxObsoleteAdmin = New System.Windows.Forms.PictureBox()
        Me.lblCommonDescription = New System.Windows.Forms.Label()
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblAdminVersionCaption = New System.Windows.Forms.Label()
        Me.lblAdminVersion = New System.Windows.Forms.Label()
        Me.lblDataSourceVersionCaption = New System.Windows.Forms.Label()
        Me.lblDataSourceVersion = New System.Windows.Forms.Label()
        Me.tlpContent.SuspendLayout()
        CType(Me.pbxObsoleteAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.pbxObsoleteAdmin, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblCommonDescription, 1, 0)
        Me.tlpContent.Controls.Add(Me.tlpFooter, 0, 5)
        Me.tlpContent.Controls.Add(Me.lblAdminVersionCaption, 1, 1)
        Me.tlpContent.Controls.Add(Me.lblAdminVersion, 1, 2)
        Me.tlpContent.Controls.Add(Me.lblDataSourceVersionCaption, 1, 3)
        Me.tlpContent.Controls.Add(Me.lblDataSourceVersion, 1, 4)
        Me.tlpContent.Name = "tlpContent"
        '
        'pbxObsoleteAdmin
        '
        resources.ApplyResources(Me.pbxObsoleteAdmin, "pbxObsoleteAdmin")
        Me.pbxObsoleteAdmin.Image = My.Resources.Resources.DataSourceCorrupt
        Me.pbxObsoleteAdmin.Name = "pbxObsoleteAdmin"
        Me.tlpContent.SetRowSpan(Me.pbxObsoleteAdmin, 6)
        Me.pbxObsoleteAdmin.TabStop = False
        '
        'lblCommonDescription
        '
        resources.ApplyResources(Me.lblCommonDescription, "lblCommonDescription")
        Me.lblCommonDescription.Name = "lblCommonDescription"
        '
        'tlpFooter
        '
        resources.ApplyResources(Me.tlpFooter, "tlpFooter")
        Me.tlpFooter.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.tlpFooter, 2)
        Me.tlpFooter.Controls.Add(Me.btnOk, 1, 0)
        Me.tlpFooter.Name = "tlpFooter"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblAdminVersionCaption
        '
        resources.ApplyResources(Me.lblAdminVersionCaption, "lblAdminVersionCaption")
        Me.lblAdminVersionCaption.Name = "lblAdminVersionCaption"
        '
        'lblAdminVersion
        '
        resources.ApplyResources(Me.lblAdminVersion, "lblAdminVersion")
        Me.lblAdminVersion.Name = "lblAdminVersion"
        '
        'lblDataSourceVersionCaption
        '
        resources.ApplyResources(Me.lblDataSourceVersionCaption, "lblDataSourceVersionCaption")
        Me.lblDataSourceVersionCaption.Name = "lblDataSourceVersionCaption"
        '
        'lblDataSourceVersion
        '
        resources.ApplyResources(Me.lblDataSourceVersion, "lblDataSourceVersion")
        Me.lblDataSourceVersion.Name = "lblDataSourceVersion"
        '
        'frmObsoleteAdminVersion
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnOk
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmObsoleteAdminVersion"
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        CType(Me.pbxObsoleteAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbxObsoleteAdmin As System.Windows.Forms.PictureBox
    Friend WithEvents lblCommonDescription As System.Windows.Forms.Label
    Friend WithEvents tlpFooter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblAdminVersionCaption As System.Windows.Forms.Label
    Friend WithEvents lblAdminVersion As System.Windows.Forms.Label
    Friend WithEvents lblDataSourceVersionCaption As System.Windows.Forms.Label
    Friend WithEvents lblDataSourceVersion As System.Windows.Forms.Label
End Class
