<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataSourceUpdateRequired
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataSourceUpdateRequired))
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxUpdate = New System.Windows.Forms.PictureBox()
        Me.lblAdminUpdateDetected = New System.Windows.Forms.Label()
        Me.tlpAdminUpdateVersions = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAdminVersion = New System.Windows.Forms.Label()
        Me.lblAdminVersionPreviousHeader = New System.Windows.Forms.Label()
        Me.lblAdminVersionCurrentHeader = New System.Windows.Forms.Label()
        Me.lblAdminVersionPrevious = New System.Windows.Forms.Label()
        Me.lblAdminVersionCurrent = New System.Windows.Forms.Label()
        Me.flpActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAdminMode = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        CType(Me.pbxUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpAdminUpdateVersions.SuspendLayout()
        Me.flpActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.pbxUpdate, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblAdminUpdateDetected, 1, 0)
        Me.tlpMain.Controls.Add(Me.tlpAdminUpdateVersions, 1, 1)
        Me.tlpMain.Controls.Add(Me.flpActions, 0, 3)
        Me.tlpMain.Controls.Add(Me.Label1, 1, 2)
        Me.tlpMain.Name = "tlpMain"
        '
        'pbxUpdate
        '
        Me.pbxUpdate.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.UpdateBig
        resources.ApplyResources(Me.pbxUpdate, "pbxUpdate")
        Me.pbxUpdate.Name = "pbxUpdate"
        Me.tlpMain.SetRowSpan(Me.pbxUpdate, 2)
        Me.pbxUpdate.TabStop = False
        '
        'lblAdminUpdateDetected
        '
        resources.ApplyResources(Me.lblAdminUpdateDetected, "lblAdminUpdateDetected")
        Me.lblAdminUpdateDetected.Name = "lblAdminUpdateDetected"
        '
        'tlpAdminUpdateVersions
        '
        resources.ApplyResources(Me.tlpAdminUpdateVersions, "tlpAdminUpdateVersions")
        Me.tlpAdminUpdateVersions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersion, 1, 0)
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersionPreviousHeader, 0, 1)
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersionCurrentHeader, 0, 2)
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersionPrevious, 1, 1)
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersionCurrent, 1, 2)
        Me.tlpAdminUpdateVersions.Name = "tlpAdminUpdateVersions"
        '
        'lblAdminVersion
        '
        resources.ApplyResources(Me.lblAdminVersion, "lblAdminVersion")
        Me.lblAdminVersion.Name = "lblAdminVersion"
        '
        'lblAdminVersionPreviousHeader
        '
        resources.ApplyResources(Me.lblAdminVersionPreviousHeader, "lblAdminVersionPreviousHeader")
        Me.lblAdminVersionPreviousHeader.Name = "lblAdminVersionPreviousHeader"
        '
        'lblAdminVersionCurrentHeader
        '
        resources.ApplyResources(Me.lblAdminVersionCurrentHeader, "lblAdminVersionCurrentHeader")
        Me.lblAdminVersionCurrentHeader.Name = "lblAdminVersionCurrentHeader"
        '
        'lblAdminVersionPrevious
        '
        resources.ApplyResources(Me.lblAdminVersionPrevious, "lblAdminVersionPrevious")
        Me.lblAdminVersionPrevious.BackColor = System.Drawing.SystemColors.Window
        Me.lblAdminVersionPrevious.Name = "lblAdminVersionPrevious"
        '
        'lblAdminVersionCurrent
        '
        resources.ApplyResources(Me.lblAdminVersionCurrent, "lblAdminVersionCurrent")
        Me.lblAdminVersionCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.lblAdminVersionCurrent.Name = "lblAdminVersionCurrent"
        '
        'flpActions
        '
        resources.ApplyResources(Me.flpActions, "flpActions")
        Me.flpActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpMain.SetColumnSpan(Me.flpActions, 2)
        Me.flpActions.Controls.Add(Me.btnCancel)
        Me.flpActions.Controls.Add(Me.btnAdminMode)
        Me.flpActions.Name = "flpActions"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAdminMode
        '
        resources.ApplyResources(Me.btnAdminMode, "btnAdminMode")
        Me.btnAdminMode.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAdminMode.Name = "btnAdminMode"
        Me.btnAdminMode.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'frmDataSourceUpdateRequired
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataSourceUpdateRequired"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        CType(Me.pbxUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpAdminUpdateVersions.ResumeLayout(False)
        Me.tlpAdminUpdateVersions.PerformLayout()
        Me.flpActions.ResumeLayout(False)
        Me.flpActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbxUpdate As System.Windows.Forms.PictureBox
    Friend WithEvents lblAdminUpdateDetected As System.Windows.Forms.Label
    Friend WithEvents tlpAdminUpdateVersions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAdminVersion As System.Windows.Forms.Label
    Friend WithEvents lblAdminVersionPreviousHeader As System.Windows.Forms.Label
    Friend WithEvents lblAdminVersionCurrentHeader As System.Windows.Forms.Label
    Friend WithEvents lblAdminVersionPrevious As System.Windows.Forms.Label
    Friend WithEvents lblAdminVersionCurrent As System.Windows.Forms.Label
    Friend WithEvents flpActions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As Label
    Friend WithEvents btnAdminMode As Button
End Class
