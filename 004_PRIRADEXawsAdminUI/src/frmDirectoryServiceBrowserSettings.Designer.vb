<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDirectoryServiceBrowserSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDirectoryServiceBrowserSettings))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.imlEntryPoints = New System.Windows.Forms.ImageList(Me.components)
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblEntryPointsCaption = New System.Windows.Forms.Label()
        Me.ucDiretoryServiceEntryPointSelector = New PRIRADEX.aws.Admin.UI.DirectoryServiceEntryPointSelector()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'imlEntryPoints
        '
        Me.imlEntryPoints.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.imlEntryPoints, "imlEntryPoints")
        Me.imlEntryPoints.TransparentColor = System.Drawing.Color.Transparent
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.lblEntryPointsCaption, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ucDiretoryServiceEntryPointSelector, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'lblEntryPointsCaption
        '
        resources.ApplyResources(Me.lblEntryPointsCaption, "lblEntryPointsCaption")
        Me.lblEntryPointsCaption.Name = "lblEntryPointsCaption"
        '
        'ucDiretoryServiceEntryPointSelector
        '
        Me.ucDiretoryServiceEntryPointSelector.DirectoryServices = Nothing
        resources.ApplyResources(Me.ucDiretoryServiceEntryPointSelector, "ucDiretoryServiceEntryPointSelector")
        Me.ucDiretoryServiceEntryPointSelector.Name = "ucDiretoryServiceEntryPointSelector"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.lnkHelp)
        Me.Panel2.Controls.Add(Me.btnOk)
        Me.Panel2.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.DirectoryServiceBrowser
        '
        'frmDirectoryServiceBrowserSettings
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDirectoryServiceBrowserSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents imlEntryPoints As ImageList
    Friend WithEvents errProvider As ErrorProvider
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents lblEntryPointsCaption As Label
    Friend WithEvents ucDiretoryServiceEntryPointSelector As DirectoryServiceEntryPointSelector
End Class
