Imports PRIRADEX.aws.Admin.Core
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCleanUpMobileDevicesRegisteredByMailDirectoryServiceSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCleanUpMobileDevicesRegisteredByMailDirectoryServiceSettings))
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAttributeCaption = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblDirectoryServiceEntryPointCaption = New System.Windows.Forms.Label()
        Me.cmbAttribute = New System.Windows.Forms.ComboBox()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.ucDiretoryServiceEntryPointSelector = New PRIRADEX.aws.Admin.UI.DirectoryServiceEntryPointSelector()
        Me.tlpMain.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.lblAttributeCaption, 0, 0)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblDirectoryServiceEntryPointCaption, 0, 2)
        Me.tlpMain.Controls.Add(Me.ucDiretoryServiceEntryPointSelector, 0, 3)
        Me.tlpMain.Controls.Add(Me.cmbAttribute, 0, 1)
        Me.tlpMain.Name = "tlpMain"
        '
        'lblAttributeCaption
        '
        resources.ApplyResources(Me.lblAttributeCaption, "lblAttributeCaption")
        Me.lblAttributeCaption.Name = "lblAttributeCaption"
        '
        'tlpFormActions
        '
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpFormActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpFormActions.Controls.Add(Me.btnApply, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblDirectoryServiceEntryPointCaption
        '
        resources.ApplyResources(Me.lblDirectoryServiceEntryPointCaption, "lblDirectoryServiceEntryPointCaption")
        Me.lblDirectoryServiceEntryPointCaption.Name = "lblDirectoryServiceEntryPointCaption"
        '
        'cmbAttribute
        '
        Me.cmbAttribute.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbAttribute.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbAttribute.DisplayMember = "Name"
        resources.ApplyResources(Me.cmbAttribute, "cmbAttribute")
        Me.cmbAttribute.FormattingEnabled = True
        Me.cmbAttribute.Name = "cmbAttribute"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.CleanUpMobileDevicesRegisteredByMailDirectoryServiceSearchSettings
        '
        'ucDiretoryServiceEntryPointSelector
        '
        Me.ucDiretoryServiceEntryPointSelector.DirectoryServices = Nothing
        resources.ApplyResources(Me.ucDiretoryServiceEntryPointSelector, "ucDiretoryServiceEntryPointSelector")
        Me.ucDiretoryServiceEntryPointSelector.Name = "ucDiretoryServiceEntryPointSelector"
        Me.ucDiretoryServiceEntryPointSelector.PreselectAllEntryPoints = False
        Me.ucDiretoryServiceEntryPointSelector.PreselectedEntryPoint = Nothing
        Me.ucDiretoryServiceEntryPointSelector.ShowAllDirectoryServicesEntry = False
        '
        'frmCleanUpMobileDevicesRegisteredByMailDirectoryServiceSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCleanUpMobileDevicesRegisteredByMailDirectoryServiceSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents btnApply As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblDirectoryServiceEntryPointCaption As Label
    Friend WithEvents ucDiretoryServiceEntryPointSelector As DirectoryServiceEntryPointSelector
    Friend WithEvents lblAttributeCaption As Label
    Friend WithEvents cmbAttribute As ComboBox
    Friend WithEvents errProvider As ErrorProvider
    Friend WithEvents lnkHelp As HelpLink
End Class
