<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExecutable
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExecutable))
        Me.lblProcessPattern = New System.Windows.Forms.Label
        Me.lblNotice = New System.Windows.Forms.Label
        Me.btnSaveExecutable = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblExecutableDescription = New System.Windows.Forms.Label
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPathPattern = New System.Windows.Forms.Label
        Me.txtNotice = New PRIRADEX.aws.Admin.UI.EnhancedTextBox
        Me.txtProcessPattern = New PRIRADEX.aws.Admin.UI.EnhancedTextBox
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel
        Me.cmbProcessComparisonType = New PRIRADEX.aws.Admin.UI.ComparisonTypeSelector
        Me.tlpActions = New System.Windows.Forms.TableLayoutPanel
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink
        Me.flpActions = New System.Windows.Forms.FlowLayoutPanel
        Me.txtPathPattern = New PRIRADEX.aws.Admin.UI.EnhancedTextBox
        Me.cmbPathComparisonType = New PRIRADEX.aws.Admin.UI.ComparisonTypeSelector
        Me.lblPathComparisonType = New System.Windows.Forms.Label
        Me.lblOptionalSettings = New System.Windows.Forms.Label
        Me.lblMandatorySettings = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblPathInfo = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.tlpVersions = New System.Windows.Forms.TableLayoutPanel
        Me.lblMinVersion = New System.Windows.Forms.Label
        Me.lblMaxVersion = New System.Windows.Forms.Label
        Me.txtMinVersion = New PRIRADEX.aws.Admin.UI.EnhancedTextBox
        Me.txtMaxVersion = New PRIRADEX.aws.Admin.UI.EnhancedTextBox
        Me.Label4 = New System.Windows.Forms.Label
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpContent.SuspendLayout()
        Me.tlpActions.SuspendLayout()
        Me.flpActions.SuspendLayout()
        Me.tlpVersions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProcessPattern
        '
        resources.ApplyResources(Me.lblProcessPattern, "lblProcessPattern")
        Me.errProvider.SetError(Me.lblProcessPattern, resources.GetString("lblProcessPattern.Error"))
        Me.errProvider.SetIconAlignment(Me.lblProcessPattern, CType(resources.GetObject("lblProcessPattern.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblProcessPattern, CType(resources.GetObject("lblProcessPattern.IconPadding"), Integer))
        Me.lblProcessPattern.Name = "lblProcessPattern"
        '
        'lblNotice
        '
        resources.ApplyResources(Me.lblNotice, "lblNotice")
        Me.errProvider.SetError(Me.lblNotice, resources.GetString("lblNotice.Error"))
        Me.errProvider.SetIconAlignment(Me.lblNotice, CType(resources.GetObject("lblNotice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblNotice, CType(resources.GetObject("lblNotice.IconPadding"), Integer))
        Me.lblNotice.Name = "lblNotice"
        '
        'btnSaveExecutable
        '
        resources.ApplyResources(Me.btnSaveExecutable, "btnSaveExecutable")
        Me.errProvider.SetError(Me.btnSaveExecutable, resources.GetString("btnSaveExecutable.Error"))
        Me.errProvider.SetIconAlignment(Me.btnSaveExecutable, CType(resources.GetObject("btnSaveExecutable.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.btnSaveExecutable, CType(resources.GetObject("btnSaveExecutable.IconPadding"), Integer))
        Me.btnSaveExecutable.Name = "btnSaveExecutable"
        Me.btnSaveExecutable.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.errProvider.SetError(Me.btnCancel, resources.GetString("btnCancel.Error"))
        Me.errProvider.SetIconAlignment(Me.btnCancel, CType(resources.GetObject("btnCancel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.btnCancel, CType(resources.GetObject("btnCancel.IconPadding"), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblExecutableDescription
        '
        resources.ApplyResources(Me.lblExecutableDescription, "lblExecutableDescription")
        Me.tlpContent.SetColumnSpan(Me.lblExecutableDescription, 2)
        Me.errProvider.SetError(Me.lblExecutableDescription, resources.GetString("lblExecutableDescription.Error"))
        Me.errProvider.SetIconAlignment(Me.lblExecutableDescription, CType(resources.GetObject("lblExecutableDescription.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblExecutableDescription, CType(resources.GetObject("lblExecutableDescription.IconPadding"), Integer))
        Me.lblExecutableDescription.Name = "lblExecutableDescription"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        resources.ApplyResources(Me.errProvider, "errProvider")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.errProvider.SetError(Me.Label1, resources.GetString("Label1.Error"))
        Me.errProvider.SetIconAlignment(Me.Label1, CType(resources.GetObject("Label1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.Label1, CType(resources.GetObject("Label1.IconPadding"), Integer))
        Me.Label1.Name = "Label1"
        '
        'lblPathPattern
        '
        resources.ApplyResources(Me.lblPathPattern, "lblPathPattern")
        Me.errProvider.SetError(Me.lblPathPattern, resources.GetString("lblPathPattern.Error"))
        Me.errProvider.SetIconAlignment(Me.lblPathPattern, CType(resources.GetObject("lblPathPattern.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblPathPattern, CType(resources.GetObject("lblPathPattern.IconPadding"), Integer))
        Me.lblPathPattern.Name = "lblPathPattern"
        '
        'txtNotice
        '
        resources.ApplyResources(Me.txtNotice, "txtNotice")
        Me.tlpContent.SetColumnSpan(Me.txtNotice, 2)
        Me.errProvider.SetError(Me.txtNotice, resources.GetString("txtNotice.Error"))
        Me.errProvider.SetIconAlignment(Me.txtNotice, CType(resources.GetObject("txtNotice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtNotice, CType(resources.GetObject("txtNotice.IconPadding"), Integer))
        Me.txtNotice.Name = "txtNotice"
        '
        'txtProcessPattern
        '
        resources.ApplyResources(Me.txtProcessPattern, "txtProcessPattern")
        Me.errProvider.SetError(Me.txtProcessPattern, resources.GetString("txtProcessPattern.Error"))
        Me.errProvider.SetIconAlignment(Me.txtProcessPattern, CType(resources.GetObject("txtProcessPattern.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtProcessPattern, CType(resources.GetObject("txtProcessPattern.IconPadding"), Integer))
        Me.txtProcessPattern.Name = "txtProcessPattern"
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Window
        Me.tlpContent.Controls.Add(Me.lblPathPattern, 0, 6)
        Me.tlpContent.Controls.Add(Me.Label1, 1, 2)
        Me.tlpContent.Controls.Add(Me.txtNotice, 0, 12)
        Me.tlpContent.Controls.Add(Me.lblExecutableDescription, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblNotice, 0, 11)
        Me.tlpContent.Controls.Add(Me.lblProcessPattern, 0, 2)
        Me.tlpContent.Controls.Add(Me.txtProcessPattern, 0, 3)
        Me.tlpContent.Controls.Add(Me.cmbProcessComparisonType, 1, 3)
        Me.tlpContent.Controls.Add(Me.tlpActions, 0, 13)
        Me.tlpContent.Controls.Add(Me.txtPathPattern, 0, 7)
        Me.tlpContent.Controls.Add(Me.cmbPathComparisonType, 1, 7)
        Me.tlpContent.Controls.Add(Me.lblPathComparisonType, 1, 6)
        Me.tlpContent.Controls.Add(Me.lblOptionalSettings, 0, 5)
        Me.tlpContent.Controls.Add(Me.lblMandatorySettings, 0, 1)
        Me.tlpContent.Controls.Add(Me.Label2, 0, 10)
        Me.tlpContent.Controls.Add(Me.lblPathInfo, 0, 8)
        Me.tlpContent.Controls.Add(Me.Label3, 0, 4)
        Me.tlpContent.Controls.Add(Me.tlpVersions, 0, 9)
        Me.errProvider.SetError(Me.tlpContent, resources.GetString("tlpContent.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpContent, CType(resources.GetObject("tlpContent.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpContent, CType(resources.GetObject("tlpContent.IconPadding"), Integer))
        Me.tlpContent.Name = "tlpContent"
        '
        'cmbProcessComparisonType
        '
        resources.ApplyResources(Me.cmbProcessComparisonType, "cmbProcessComparisonType")
        Me.cmbProcessComparisonType.DisplayMember = "Caption"
        Me.cmbProcessComparisonType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.errProvider.SetError(Me.cmbProcessComparisonType, resources.GetString("cmbProcessComparisonType.Error"))
        Me.errProvider.SetIconAlignment(Me.cmbProcessComparisonType, CType(resources.GetObject("cmbProcessComparisonType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.cmbProcessComparisonType, CType(resources.GetObject("cmbProcessComparisonType.IconPadding"), Integer))
        Me.cmbProcessComparisonType.Name = "cmbProcessComparisonType"
        Me.cmbProcessComparisonType.SelectedItem = PRIRADEX.aws.Admin.Core.ComparisonType.Exact
        Me.cmbProcessComparisonType.ValueMember = "Value"
        '
        'tlpActions
        '
        resources.ApplyResources(Me.tlpActions, "tlpActions")
        Me.tlpActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.tlpActions, 2)
        Me.tlpActions.Controls.Add(Me.lnkHelp, 0, 0)
        Me.tlpActions.Controls.Add(Me.flpActions, 1, 0)
        Me.errProvider.SetError(Me.tlpActions, resources.GetString("tlpActions.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpActions, CType(resources.GetObject("tlpActions.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpActions, CType(resources.GetObject("tlpActions.IconPadding"), Integer))
        Me.tlpActions.Name = "tlpActions"
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.errProvider.SetError(Me.lnkHelp, resources.GetString("lnkHelp.Error"))
        Me.errProvider.SetIconAlignment(Me.lnkHelp, CType(resources.GetObject("lnkHelp.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lnkHelp, CType(resources.GetObject("lnkHelp.IconPadding"), Integer))
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.ApplicationProcesses
        '
        'flpActions
        '
        resources.ApplyResources(Me.flpActions, "flpActions")
        Me.flpActions.Controls.Add(Me.btnCancel)
        Me.flpActions.Controls.Add(Me.btnSaveExecutable)
        Me.errProvider.SetError(Me.flpActions, resources.GetString("flpActions.Error"))
        Me.errProvider.SetIconAlignment(Me.flpActions, CType(resources.GetObject("flpActions.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.flpActions, CType(resources.GetObject("flpActions.IconPadding"), Integer))
        Me.flpActions.Name = "flpActions"
        '
        'txtPathPattern
        '
        resources.ApplyResources(Me.txtPathPattern, "txtPathPattern")
        Me.errProvider.SetError(Me.txtPathPattern, resources.GetString("txtPathPattern.Error"))
        Me.errProvider.SetIconAlignment(Me.txtPathPattern, CType(resources.GetObject("txtPathPattern.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtPathPattern, CType(resources.GetObject("txtPathPattern.IconPadding"), Integer))
        Me.txtPathPattern.Name = "txtPathPattern"
        '
        'cmbPathComparisonType
        '
        resources.ApplyResources(Me.cmbPathComparisonType, "cmbPathComparisonType")
        Me.cmbPathComparisonType.DisplayMember = "Caption"
        Me.cmbPathComparisonType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.errProvider.SetError(Me.cmbPathComparisonType, resources.GetString("cmbPathComparisonType.Error"))
        Me.errProvider.SetIconAlignment(Me.cmbPathComparisonType, CType(resources.GetObject("cmbPathComparisonType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.cmbPathComparisonType, CType(resources.GetObject("cmbPathComparisonType.IconPadding"), Integer))
        Me.cmbPathComparisonType.Name = "cmbPathComparisonType"
        Me.cmbPathComparisonType.SelectedItem = PRIRADEX.aws.Admin.Core.ComparisonType.Contains
        Me.cmbPathComparisonType.ValueMember = "Value"
        '
        'lblPathComparisonType
        '
        resources.ApplyResources(Me.lblPathComparisonType, "lblPathComparisonType")
        Me.errProvider.SetError(Me.lblPathComparisonType, resources.GetString("lblPathComparisonType.Error"))
        Me.errProvider.SetIconAlignment(Me.lblPathComparisonType, CType(resources.GetObject("lblPathComparisonType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblPathComparisonType, CType(resources.GetObject("lblPathComparisonType.IconPadding"), Integer))
        Me.lblPathComparisonType.Name = "lblPathComparisonType"
        '
        'lblOptionalSettings
        '
        resources.ApplyResources(Me.lblOptionalSettings, "lblOptionalSettings")
        Me.tlpContent.SetColumnSpan(Me.lblOptionalSettings, 2)
        Me.errProvider.SetError(Me.lblOptionalSettings, resources.GetString("lblOptionalSettings.Error"))
        Me.errProvider.SetIconAlignment(Me.lblOptionalSettings, CType(resources.GetObject("lblOptionalSettings.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblOptionalSettings, CType(resources.GetObject("lblOptionalSettings.IconPadding"), Integer))
        Me.lblOptionalSettings.Name = "lblOptionalSettings"
        '
        'lblMandatorySettings
        '
        resources.ApplyResources(Me.lblMandatorySettings, "lblMandatorySettings")
        Me.errProvider.SetError(Me.lblMandatorySettings, resources.GetString("lblMandatorySettings.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMandatorySettings, CType(resources.GetObject("lblMandatorySettings.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMandatorySettings, CType(resources.GetObject("lblMandatorySettings.IconPadding"), Integer))
        Me.lblMandatorySettings.Name = "lblMandatorySettings"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.errProvider.SetError(Me.Label2, resources.GetString("Label2.Error"))
        Me.errProvider.SetIconAlignment(Me.Label2, CType(resources.GetObject("Label2.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.Label2, CType(resources.GetObject("Label2.IconPadding"), Integer))
        Me.Label2.Name = "Label2"
        '
        'lblPathInfo
        '
        resources.ApplyResources(Me.lblPathInfo, "lblPathInfo")
        Me.errProvider.SetError(Me.lblPathInfo, resources.GetString("lblPathInfo.Error"))
        Me.errProvider.SetIconAlignment(Me.lblPathInfo, CType(resources.GetObject("lblPathInfo.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblPathInfo, CType(resources.GetObject("lblPathInfo.IconPadding"), Integer))
        Me.lblPathInfo.Name = "lblPathInfo"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.errProvider.SetError(Me.Label3, resources.GetString("Label3.Error"))
        Me.errProvider.SetIconAlignment(Me.Label3, CType(resources.GetObject("Label3.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.Label3, CType(resources.GetObject("Label3.IconPadding"), Integer))
        Me.Label3.Name = "Label3"
        '
        'tlpVersions
        '
        resources.ApplyResources(Me.tlpVersions, "tlpVersions")
        Me.tlpContent.SetColumnSpan(Me.tlpVersions, 2)
        Me.tlpVersions.Controls.Add(Me.lblMinVersion, 0, 0)
        Me.tlpVersions.Controls.Add(Me.lblMaxVersion, 1, 0)
        Me.tlpVersions.Controls.Add(Me.txtMinVersion, 0, 1)
        Me.tlpVersions.Controls.Add(Me.txtMaxVersion, 1, 1)
        Me.tlpVersions.Controls.Add(Me.Label4, 0, 2)
        Me.errProvider.SetError(Me.tlpVersions, resources.GetString("tlpVersions.Error"))
        Me.errProvider.SetIconAlignment(Me.tlpVersions, CType(resources.GetObject("tlpVersions.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.tlpVersions, CType(resources.GetObject("tlpVersions.IconPadding"), Integer))
        Me.tlpVersions.Name = "tlpVersions"
        '
        'lblMinVersion
        '
        resources.ApplyResources(Me.lblMinVersion, "lblMinVersion")
        Me.errProvider.SetError(Me.lblMinVersion, resources.GetString("lblMinVersion.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMinVersion, CType(resources.GetObject("lblMinVersion.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMinVersion, CType(resources.GetObject("lblMinVersion.IconPadding"), Integer))
        Me.lblMinVersion.Name = "lblMinVersion"
        '
        'lblMaxVersion
        '
        resources.ApplyResources(Me.lblMaxVersion, "lblMaxVersion")
        Me.errProvider.SetError(Me.lblMaxVersion, resources.GetString("lblMaxVersion.Error"))
        Me.errProvider.SetIconAlignment(Me.lblMaxVersion, CType(resources.GetObject("lblMaxVersion.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.lblMaxVersion, CType(resources.GetObject("lblMaxVersion.IconPadding"), Integer))
        Me.lblMaxVersion.Name = "lblMaxVersion"
        '
        'txtMinVersion
        '
        resources.ApplyResources(Me.txtMinVersion, "txtMinVersion")
        Me.errProvider.SetError(Me.txtMinVersion, resources.GetString("txtMinVersion.Error"))
        Me.errProvider.SetIconAlignment(Me.txtMinVersion, CType(resources.GetObject("txtMinVersion.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtMinVersion, CType(resources.GetObject("txtMinVersion.IconPadding"), Integer))
        Me.txtMinVersion.Name = "txtMinVersion"
        '
        'txtMaxVersion
        '
        resources.ApplyResources(Me.txtMaxVersion, "txtMaxVersion")
        Me.errProvider.SetError(Me.txtMaxVersion, resources.GetString("txtMaxVersion.Error"))
        Me.errProvider.SetIconAlignment(Me.txtMaxVersion, CType(resources.GetObject("txtMaxVersion.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.txtMaxVersion, CType(resources.GetObject("txtMaxVersion.IconPadding"), Integer))
        Me.txtMaxVersion.Name = "txtMaxVersion"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.tlpVersions.SetColumnSpan(Me.Label4, 2)
        Me.errProvider.SetError(Me.Label4, resources.GetString("Label4.Error"))
        Me.errProvider.SetIconAlignment(Me.Label4, CType(resources.GetObject("Label4.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errProvider.SetIconPadding(Me.Label4, CType(resources.GetObject("Label4.IconPadding"), Integer))
        Me.Label4.Name = "Label4"
        '
        'frmExecutable
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExecutable"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpActions.ResumeLayout(False)
        Me.tlpActions.PerformLayout()
        Me.flpActions.ResumeLayout(False)
        Me.tlpVersions.ResumeLayout(False)
        Me.tlpVersions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtProcessPattern As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents lblProcessPattern As System.Windows.Forms.Label
    Friend WithEvents txtNotice As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents btnSaveExecutable As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblExecutableDescription As System.Windows.Forms.Label
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmbProcessComparisonType As PRIRADEX.aws.Admin.UI.ComparisonTypeSelector
    Friend WithEvents tlpActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpActions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPathPattern As System.Windows.Forms.Label
    Friend WithEvents txtPathPattern As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents cmbPathComparisonType As PRIRADEX.aws.Admin.UI.ComparisonTypeSelector
    Friend WithEvents lblPathComparisonType As System.Windows.Forms.Label
    Friend WithEvents tlpVersions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblMinVersion As System.Windows.Forms.Label
    Friend WithEvents lblMaxVersion As System.Windows.Forms.Label
    Friend WithEvents txtMinVersion As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents txtMaxVersion As PRIRADEX.aws.Admin.UI.EnhancedTextBox
    Friend WithEvents lblOptionalSettings As System.Windows.Forms.Label
    Friend WithEvents lblMandatorySettings As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPathInfo As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
