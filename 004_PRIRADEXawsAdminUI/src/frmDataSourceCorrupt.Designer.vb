Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataSourceCorrupt
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmDataSourceCorrupt))
        Me.btnRestore = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pbxLock = New System.Windows.Forms.PictureBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblBackupAvailable = New System.Windows.Forms.Label()
        Me.lblCorruptFileCaption = New System.Windows.Forms.Label()
        Me.lblCorruptFileName = New System.Windows.Forms.Label()
        Me.lblBackupFileName = New System.Windows.Forms.Label()
        Me.lblBackupFileCaption = New System.Windows.Forms.Label()
        CType(Me.pbxLock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnRestore
        '
        resources.ApplyResources(Me.btnRestore, "btnRestore")
        Me.btnRestore.BackColor = System.Drawing.SystemColors.Control
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        resources.ApplyResources(Me.btnExit, "btnExit")
        Me.btnExit.BackColor = System.Drawing.SystemColors.Control
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Name = "btnExit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'pbxLock
        '
        Me.pbxLock.Image = My.Resources.Resources.DataSourceCorrupt
        resources.ApplyResources(Me.pbxLock, "pbxLock")
        Me.pbxLock.Name = "pbxLock"
        Me.pbxLock.TabStop = False
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'lblBackupAvailable
        '
        resources.ApplyResources(Me.lblBackupAvailable, "lblBackupAvailable")
        Me.lblBackupAvailable.Name = "lblBackupAvailable"
        '
        'lblCorruptFileCaption
        '
        resources.ApplyResources(Me.lblCorruptFileCaption, "lblCorruptFileCaption")
        Me.lblCorruptFileCaption.Name = "lblCorruptFileCaption"
        '
        'lblCorruptFileName
        '
        Me.lblCorruptFileName.AutoEllipsis = True
        resources.ApplyResources(Me.lblCorruptFileName, "lblCorruptFileName")
        Me.lblCorruptFileName.Name = "lblCorruptFileName"
        '
        'lblBackupFileName
        '
        Me.lblBackupFileName.AutoEllipsis = True
        resources.ApplyResources(Me.lblBackupFileName, "lblBackupFileName")
        Me.lblBackupFileName.Name = "lblBackupFileName"
        '
        'lblBackupFileCaption
        '
        resources.ApplyResources(Me.lblBackupFileCaption, "lblBackupFileCaption")
        Me.lblBackupFileCaption.Name = "lblBackupFileCaption"
        '
        'frmDataSourceCorrupt
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnExit
        Me.Controls.Add(Me.lblBackupFileName)
        Me.Controls.Add(Me.lblBackupFileCaption)
        Me.Controls.Add(Me.lblCorruptFileName)
        Me.Controls.Add(Me.lblCorruptFileCaption)
        Me.Controls.Add(Me.lblBackupAvailable)
        Me.Controls.Add(Me.pbxLock)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataSourceCorrupt"
        CType(Me.pbxLock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pbxLock As System.Windows.Forms.PictureBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblBackupAvailable As System.Windows.Forms.Label
    Friend WithEvents lblCorruptFileCaption As System.Windows.Forms.Label
    Friend WithEvents lblCorruptFileName As System.Windows.Forms.Label
    Friend WithEvents lblBackupFileName As System.Windows.Forms.Label
    Friend WithEvents lblBackupFileCaption As System.Windows.Forms.Label
End Class
