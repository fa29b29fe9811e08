<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDateTimeVariable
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDateTimeVariable))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblManipulationExplanation = New System.Windows.Forms.Label()
        Me.frpPreview = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tlpPreview = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpPreviewInformation = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxInformation = New System.Windows.Forms.PictureBox()
        Me.lblPreviewInformation = New System.Windows.Forms.Label()
        Me.lblPreview = New System.Windows.Forms.Label()
        Me.lblPreviewCalculatedValueCaption = New System.Windows.Forms.Label()
        Me.lblPreviewSourceCaption = New System.Windows.Forms.Label()
        Me.rdbPreviewValueCustom = New System.Windows.Forms.RadioButton()
        Me.lblPreviewCaption = New System.Windows.Forms.Label()
        Me.dtpPreviewTime = New System.Windows.Forms.DateTimePicker()
        Me.rdbPreviewValueSource = New System.Windows.Forms.RadioButton()
        Me.lblCurrentSourceValue = New System.Windows.Forms.Label()
        Me.cmbFormat = New System.Windows.Forms.ComboBox()
        Me.lblManipulationCaption = New System.Windows.Forms.Label()
        Me.lblFormatCaption = New System.Windows.Forms.Label()
        Me.lblValueCaption = New System.Windows.Forms.Label()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmbSource = New System.Windows.Forms.ComboBox()
        Me.tlpManipulation = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpMinuteManipulation = New System.Windows.Forms.TableLayoutPanel()
        Me.btnEditMinuteManipulation = New System.Windows.Forms.Button()
        Me.lblMinuteManipulation = New System.Windows.Forms.Label()
        Me.lblMinuteManipulationCaption = New System.Windows.Forms.Label()
        Me.tlpHourManipulation = New System.Windows.Forms.TableLayoutPanel()
        Me.btnEditHourManipulation = New System.Windows.Forms.Button()
        Me.lblHourManipulation = New System.Windows.Forms.Label()
        Me.lblHourManipulationCaption = New System.Windows.Forms.Label()
        Me.tlpDayManipulation = New System.Windows.Forms.TableLayoutPanel()
        Me.btnEditDayManipulation = New System.Windows.Forms.Button()
        Me.lblDayManipulation = New System.Windows.Forms.Label()
        Me.lblDayManipulationCaption = New System.Windows.Forms.Label()
        Me.tlpMonthManipulation = New System.Windows.Forms.TableLayoutPanel()
        Me.btnEditMonthManipulation = New System.Windows.Forms.Button()
        Me.lblMonthManipulation = New System.Windows.Forms.Label()
        Me.lblMonthManipulationCaption = New System.Windows.Forms.Label()
        Me.lblYearManipulationCaption = New System.Windows.Forms.Label()
        Me.tlpYearManipulation = New System.Windows.Forms.TableLayoutPanel()
        Me.btnEditYearManipulation = New System.Windows.Forms.Button()
        Me.lblYearManipulation = New System.Windows.Forms.Label()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.tlpContent.SuspendLayout()
        Me.frpPreview.SuspendLayout()
        Me.tlpPreview.SuspendLayout()
        Me.tlpPreviewInformation.SuspendLayout()
        CType(Me.pbxInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFormActions.SuspendLayout()
        Me.tlpManipulation.SuspendLayout()
        Me.tlpMinuteManipulation.SuspendLayout()
        Me.tlpHourManipulation.SuspendLayout()
        Me.tlpDayManipulation.SuspendLayout()
        Me.tlpMonthManipulation.SuspendLayout()
        Me.tlpYearManipulation.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.lblManipulationExplanation, 0, 6)
        Me.tlpContent.Controls.Add(Me.frpPreview, 0, 9)
        Me.tlpContent.Controls.Add(Me.lblCurrentSourceValue, 0, 3)
        Me.tlpContent.Controls.Add(Me.cmbFormat, 0, 8)
        Me.tlpContent.Controls.Add(Me.lblManipulationCaption, 0, 4)
        Me.tlpContent.Controls.Add(Me.lblFormatCaption, 0, 7)
        Me.tlpContent.Controls.Add(Me.lblValueCaption, 0, 1)
        Me.tlpContent.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 10)
        Me.tlpContent.Controls.Add(Me.cmbSource, 0, 2)
        Me.tlpContent.Controls.Add(Me.tlpManipulation, 0, 5)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblManipulationExplanation
        '
        resources.ApplyResources(Me.lblManipulationExplanation, "lblManipulationExplanation")
        Me.lblManipulationExplanation.ForeColor = System.Drawing.Color.Gray
        Me.lblManipulationExplanation.Name = "lblManipulationExplanation"
        '
        'frpPreview
        '
        resources.ApplyResources(Me.frpPreview, "frpPreview")
        Me.frpPreview.BackColor = System.Drawing.SystemColors.Control
        Me.frpPreview.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpPreview.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpPreview.BorderWidth = 1
        Me.frpPreview.Controls.Add(Me.tlpPreview)
        Me.frpPreview.Name = "frpPreview"
        '
        'tlpPreview
        '
        resources.ApplyResources(Me.tlpPreview, "tlpPreview")
        Me.tlpPreview.BackColor = System.Drawing.Color.Transparent
        Me.tlpPreview.Controls.Add(Me.tlpPreviewInformation, 0, 7)
        Me.tlpPreview.Controls.Add(Me.lblPreviewCalculatedValueCaption, 0, 6)
        Me.tlpPreview.Controls.Add(Me.lblPreviewSourceCaption, 0, 1)
        Me.tlpPreview.Controls.Add(Me.rdbPreviewValueCustom, 0, 3)
        Me.tlpPreview.Controls.Add(Me.lblPreviewCaption, 0, 0)
        Me.tlpPreview.Controls.Add(Me.dtpPreviewTime, 0, 5)
        Me.tlpPreview.Controls.Add(Me.rdbPreviewValueSource, 0, 2)
        Me.tlpPreview.Name = "tlpPreview"
        '
        'tlpPreviewInformation
        '
        resources.ApplyResources(Me.tlpPreviewInformation, "tlpPreviewInformation")
        Me.tlpPreviewInformation.Controls.Add(Me.pbxInformation, 1, 0)
        Me.tlpPreviewInformation.Controls.Add(Me.lblPreviewInformation, 2, 0)
        Me.tlpPreviewInformation.Controls.Add(Me.lblPreview, 0, 0)
        Me.tlpPreviewInformation.Name = "tlpPreviewInformation"
        '
        'pbxInformation
        '
        resources.ApplyResources(Me.pbxInformation, "pbxInformation")
        Me.pbxInformation.Image = My.Resources.Resources.Warning
        Me.pbxInformation.Name = "pbxInformation"
        Me.pbxInformation.TabStop = False
        '
        'lblPreviewInformation
        '
        resources.ApplyResources(Me.lblPreviewInformation, "lblPreviewInformation")
        Me.lblPreviewInformation.Name = "lblPreviewInformation"
        '
        'lblPreview
        '
        resources.ApplyResources(Me.lblPreview, "lblPreview")
        Me.lblPreview.Name = "lblPreview"
        '
        'lblPreviewCalculatedValueCaption
        '
        resources.ApplyResources(Me.lblPreviewCalculatedValueCaption, "lblPreviewCalculatedValueCaption")
        Me.lblPreviewCalculatedValueCaption.Name = "lblPreviewCalculatedValueCaption"
        '
        'lblPreviewSourceCaption
        '
        resources.ApplyResources(Me.lblPreviewSourceCaption, "lblPreviewSourceCaption")
        Me.lblPreviewSourceCaption.Name = "lblPreviewSourceCaption"
        '
        'rdbPreviewValueCustom
        '
        resources.ApplyResources(Me.rdbPreviewValueCustom, "rdbPreviewValueCustom")
        Me.rdbPreviewValueCustom.Name = "rdbPreviewValueCustom"
        Me.rdbPreviewValueCustom.UseVisualStyleBackColor = True
        '
        'lblPreviewCaption
        '
        resources.ApplyResources(Me.lblPreviewCaption, "lblPreviewCaption")
        Me.lblPreviewCaption.Name = "lblPreviewCaption"
        '
        'dtpPreviewTime
        '
        resources.ApplyResources(Me.dtpPreviewTime, "dtpPreviewTime")
        Me.dtpPreviewTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPreviewTime.MaxDate = New Date(9000, 12, 31, 0, 0, 0, 0)
        Me.dtpPreviewTime.Name = "dtpPreviewTime"
        '
        'rdbPreviewValueSource
        '
        resources.ApplyResources(Me.rdbPreviewValueSource, "rdbPreviewValueSource")
        Me.rdbPreviewValueSource.Checked = True
        Me.rdbPreviewValueSource.Name = "rdbPreviewValueSource"
        Me.rdbPreviewValueSource.TabStop = True
        Me.rdbPreviewValueSource.UseVisualStyleBackColor = True
        '
        'lblCurrentSourceValue
        '
        resources.ApplyResources(Me.lblCurrentSourceValue, "lblCurrentSourceValue")
        Me.lblCurrentSourceValue.ForeColor = System.Drawing.Color.Gray
        Me.lblCurrentSourceValue.Name = "lblCurrentSourceValue"
        '
        'cmbFormat
        '
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.FormattingEnabled = True
        resources.ApplyResources(Me.cmbFormat, "cmbFormat")
        Me.cmbFormat.Name = "cmbFormat"
        '
        'lblManipulationCaption
        '
        resources.ApplyResources(Me.lblManipulationCaption, "lblManipulationCaption")
        Me.lblManipulationCaption.Name = "lblManipulationCaption"
        '
        'lblFormatCaption
        '
        resources.ApplyResources(Me.lblFormatCaption, "lblFormatCaption")
        Me.lblFormatCaption.Name = "lblFormatCaption"
        '
        'lblValueCaption
        '
        resources.ApplyResources(Me.lblValueCaption, "lblValueCaption")
        Me.lblValueCaption.Name = "lblValueCaption"
        '
        'lblCaption
        '
        resources.ApplyResources(Me.lblCaption, "lblCaption")
        Me.lblCaption.Name = "lblCaption"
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
        'cmbSource
        '
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSource, "cmbSource")
        Me.cmbSource.Name = "cmbSource"
        '
        'tlpManipulation
        '
        resources.ApplyResources(Me.tlpManipulation, "tlpManipulation")
        Me.tlpManipulation.Controls.Add(Me.tlpMinuteManipulation, 4, 1)
        Me.tlpManipulation.Controls.Add(Me.lblMinuteManipulationCaption, 4, 0)
        Me.tlpManipulation.Controls.Add(Me.tlpHourManipulation, 3, 1)
        Me.tlpManipulation.Controls.Add(Me.lblHourManipulationCaption, 3, 0)
        Me.tlpManipulation.Controls.Add(Me.tlpDayManipulation, 2, 1)
        Me.tlpManipulation.Controls.Add(Me.lblDayManipulationCaption, 2, 0)
        Me.tlpManipulation.Controls.Add(Me.tlpMonthManipulation, 1, 1)
        Me.tlpManipulation.Controls.Add(Me.lblMonthManipulationCaption, 1, 0)
        Me.tlpManipulation.Controls.Add(Me.lblYearManipulationCaption, 0, 0)
        Me.tlpManipulation.Controls.Add(Me.tlpYearManipulation, 0, 1)
        Me.tlpManipulation.Name = "tlpManipulation"
        '
        'tlpMinuteManipulation
        '
        resources.ApplyResources(Me.tlpMinuteManipulation, "tlpMinuteManipulation")
        Me.tlpMinuteManipulation.Controls.Add(Me.btnEditMinuteManipulation, 0, 0)
        Me.tlpMinuteManipulation.Controls.Add(Me.lblMinuteManipulation, 0, 0)
        Me.tlpMinuteManipulation.Name = "tlpMinuteManipulation"
        '
        'btnEditMinuteManipulation
        '
        resources.ApplyResources(Me.btnEditMinuteManipulation, "btnEditMinuteManipulation")
        Me.btnEditMinuteManipulation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEditMinuteManipulation.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.btnEditMinuteManipulation.FlatAppearance.BorderSize = 0
        Me.btnEditMinuteManipulation.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditMinuteManipulation.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditMinuteManipulation.Image = My.Resources.Resources.Edit
        Me.btnEditMinuteManipulation.Name = "btnEditMinuteManipulation"
        Me.btnEditMinuteManipulation.UseVisualStyleBackColor = True
        '
        'lblMinuteManipulation
        '
        resources.ApplyResources(Me.lblMinuteManipulation, "lblMinuteManipulation")
        Me.lblMinuteManipulation.Name = "lblMinuteManipulation"
        '
        'lblMinuteManipulationCaption
        '
        resources.ApplyResources(Me.lblMinuteManipulationCaption, "lblMinuteManipulationCaption")
        Me.lblMinuteManipulationCaption.Name = "lblMinuteManipulationCaption"
        '
        'tlpHourManipulation
        '
        resources.ApplyResources(Me.tlpHourManipulation, "tlpHourManipulation")
        Me.tlpHourManipulation.Controls.Add(Me.btnEditHourManipulation, 0, 0)
        Me.tlpHourManipulation.Controls.Add(Me.lblHourManipulation, 0, 0)
        Me.tlpHourManipulation.Name = "tlpHourManipulation"
        '
        'btnEditHourManipulation
        '
        resources.ApplyResources(Me.btnEditHourManipulation, "btnEditHourManipulation")
        Me.btnEditHourManipulation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEditHourManipulation.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.btnEditHourManipulation.FlatAppearance.BorderSize = 0
        Me.btnEditHourManipulation.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditHourManipulation.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditHourManipulation.Image = My.Resources.Resources.Edit
        Me.btnEditHourManipulation.Name = "btnEditHourManipulation"
        Me.btnEditHourManipulation.UseVisualStyleBackColor = True
        '
        'lblHourManipulation
        '
        resources.ApplyResources(Me.lblHourManipulation, "lblHourManipulation")
        Me.lblHourManipulation.Name = "lblHourManipulation"
        '
        'lblHourManipulationCaption
        '
        resources.ApplyResources(Me.lblHourManipulationCaption, "lblHourManipulationCaption")
        Me.lblHourManipulationCaption.Name = "lblHourManipulationCaption"
        '
        'tlpDayManipulation
        '
        resources.ApplyResources(Me.tlpDayManipulation, "tlpDayManipulation")
        Me.tlpDayManipulation.Controls.Add(Me.btnEditDayManipulation, 0, 0)
        Me.tlpDayManipulation.Controls.Add(Me.lblDayManipulation, 0, 0)
        Me.tlpDayManipulation.Name = "tlpDayManipulation"
        '
        'btnEditDayManipulation
        '
        resources.ApplyResources(Me.btnEditDayManipulation, "btnEditDayManipulation")
        Me.btnEditDayManipulation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEditDayManipulation.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.btnEditDayManipulation.FlatAppearance.BorderSize = 0
        Me.btnEditDayManipulation.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditDayManipulation.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditDayManipulation.Image = My.Resources.Resources.Edit
        Me.btnEditDayManipulation.Name = "btnEditDayManipulation"
        Me.btnEditDayManipulation.UseVisualStyleBackColor = True
        '
        'lblDayManipulation
        '
        resources.ApplyResources(Me.lblDayManipulation, "lblDayManipulation")
        Me.lblDayManipulation.Name = "lblDayManipulation"
        '
        'lblDayManipulationCaption
        '
        resources.ApplyResources(Me.lblDayManipulationCaption, "lblDayManipulationCaption")
        Me.lblDayManipulationCaption.Name = "lblDayManipulationCaption"
        '
        'tlpMonthManipulation
        '
        resources.ApplyResources(Me.tlpMonthManipulation, "tlpMonthManipulation")
        Me.tlpMonthManipulation.Controls.Add(Me.btnEditMonthManipulation, 0, 0)
        Me.tlpMonthManipulation.Controls.Add(Me.lblMonthManipulation, 0, 0)
        Me.tlpMonthManipulation.Name = "tlpMonthManipulation"
        '
        'btnEditMonthManipulation
        '
        resources.ApplyResources(Me.btnEditMonthManipulation, "btnEditMonthManipulation")
        Me.btnEditMonthManipulation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEditMonthManipulation.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.btnEditMonthManipulation.FlatAppearance.BorderSize = 0
        Me.btnEditMonthManipulation.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditMonthManipulation.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditMonthManipulation.Image = My.Resources.Resources.Edit
        Me.btnEditMonthManipulation.Name = "btnEditMonthManipulation"
        Me.btnEditMonthManipulation.UseVisualStyleBackColor = True
        '
        'lblMonthManipulation
        '
        resources.ApplyResources(Me.lblMonthManipulation, "lblMonthManipulation")
        Me.lblMonthManipulation.Name = "lblMonthManipulation"
        '
        'lblMonthManipulationCaption
        '
        resources.ApplyResources(Me.lblMonthManipulationCaption, "lblMonthManipulationCaption")
        Me.lblMonthManipulationCaption.Name = "lblMonthManipulationCaption"
        '
        'lblYearManipulationCaption
        '
        resources.ApplyResources(Me.lblYearManipulationCaption, "lblYearManipulationCaption")
        Me.lblYearManipulationCaption.Name = "lblYearManipulationCaption"
        '
        'tlpYearManipulation
        '
        resources.ApplyResources(Me.tlpYearManipulation, "tlpYearManipulation")
        Me.tlpYearManipulation.Controls.Add(Me.btnEditYearManipulation, 0, 0)
        Me.tlpYearManipulation.Controls.Add(Me.lblYearManipulation, 0, 0)
        Me.tlpYearManipulation.Name = "tlpYearManipulation"
        '
        'btnEditYearManipulation
        '
        resources.ApplyResources(Me.btnEditYearManipulation, "btnEditYearManipulation")
        Me.btnEditYearManipulation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEditYearManipulation.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.btnEditYearManipulation.FlatAppearance.BorderSize = 0
        Me.btnEditYearManipulation.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditYearManipulation.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEditYearManipulation.Image = My.Resources.Resources.Edit
        Me.btnEditYearManipulation.Name = "btnEditYearManipulation"
        Me.btnEditYearManipulation.UseVisualStyleBackColor = True
        '
        'lblYearManipulation
        '
        resources.ApplyResources(Me.lblYearManipulation, "lblYearManipulation")
        Me.lblYearManipulation.Name = "lblYearManipulation"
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
        Me.lnkHelp.Target = PRIRADEX.aws.Admin.Core.Help.HelpLinkType.DesktopRemarkDateTimeVariable
        '
        'frmDateTimeVariable
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.Name = "frmDateTimeVariable"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.frpPreview.ResumeLayout(False)
        Me.frpPreview.PerformLayout()
        Me.tlpPreview.ResumeLayout(False)
        Me.tlpPreview.PerformLayout()
        Me.tlpPreviewInformation.ResumeLayout(False)
        Me.tlpPreviewInformation.PerformLayout()
        CType(Me.pbxInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        Me.tlpManipulation.ResumeLayout(False)
        Me.tlpManipulation.PerformLayout()
        Me.tlpMinuteManipulation.ResumeLayout(False)
        Me.tlpMinuteManipulation.PerformLayout()
        Me.tlpHourManipulation.ResumeLayout(False)
        Me.tlpHourManipulation.PerformLayout()
        Me.tlpDayManipulation.ResumeLayout(False)
        Me.tlpDayManipulation.PerformLayout()
        Me.tlpMonthManipulation.ResumeLayout(False)
        Me.tlpMonthManipulation.PerformLayout()
        Me.tlpYearManipulation.ResumeLayout(False)
        Me.tlpYearManipulation.PerformLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFormActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents lblValueCaption As System.Windows.Forms.Label
    Friend WithEvents cmbSource As System.Windows.Forms.ComboBox
    Friend WithEvents lblFormatCaption As System.Windows.Forms.Label
    Friend WithEvents lblManipulationCaption As System.Windows.Forms.Label
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents lblPreviewCaption As System.Windows.Forms.Label
    Friend WithEvents tlpPreviewInformation As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbxInformation As System.Windows.Forms.PictureBox
    Friend WithEvents lblPreviewInformation As System.Windows.Forms.Label
    Friend WithEvents dtpPreviewTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPreview As System.Windows.Forms.Label
    Friend WithEvents lblCurrentSourceValue As Label
    Friend WithEvents frpPreview As Utils.UI.Forms.FramePanel
    Friend WithEvents tlpPreview As TableLayoutPanel
    Friend WithEvents lblPreviewCalculatedValueCaption As Label
    Friend WithEvents lblPreviewSourceCaption As Label
    Friend WithEvents rdbPreviewValueCustom As RadioButton
    Friend WithEvents rdbPreviewValueSource As RadioButton
    Friend WithEvents tlpYearManipulation As TableLayoutPanel
    Friend WithEvents lblYearManipulation As Label
    Friend WithEvents tlpMonthManipulation As TableLayoutPanel
    Friend WithEvents lblMonthManipulation As Label
    Friend WithEvents tlpHourManipulation As TableLayoutPanel
    Friend WithEvents tlpDayManipulation As TableLayoutPanel
    Friend WithEvents lblDayManipulation As Label
    Friend WithEvents tlpMinuteManipulation As TableLayoutPanel
    Friend WithEvents lblMinuteManipulation As Label
    Private WithEvents btnEditYearManipulation As Button
    Private WithEvents btnEditMinuteManipulation As Button
    Private WithEvents btnEditHourManipulation As Button
    Private WithEvents btnEditDayManipulation As Button
    Private WithEvents btnEditMonthManipulation As Button
    Friend WithEvents lblHourManipulation As Label
    Friend WithEvents lblMinuteManipulationCaption As Label
    Friend WithEvents lblHourManipulationCaption As Label
    Friend WithEvents lblDayManipulationCaption As Label
    Friend WithEvents lblMonthManipulationCaption As Label
    Friend WithEvents lblYearManipulationCaption As Label
    Friend WithEvents tlpManipulation As TableLayoutPanel
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents lblManipulationExplanation As Label
End Class
