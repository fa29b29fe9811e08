<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemarkComparer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemarkComparer))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.frpChangedProperties = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSaveAsNewRemark = New System.Windows.Forms.Button()
        Me.pbxWarning = New System.Windows.Forms.PictureBox()
        Me.tlpOptionsToProceed = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOptionToProceedCounterTwo = New System.Windows.Forms.Label()
        Me.lblOptionToProceedCounterOne = New System.Windows.Forms.Label()
        Me.lblOptionToProceedIntro = New System.Windows.Forms.Label()
        Me.lblOptionToProceedOptionOne = New System.Windows.Forms.Label()
        Me.lblOptionToProceedOptionTwo = New System.Windows.Forms.Label()
        Me.lblOptionToProceedOptionOneCaption = New System.Windows.Forms.Label()
        Me.lblOptionToProceedOptionTwoCaption = New System.Windows.Forms.Label()
        Me.lblChangedCaption = New System.Windows.Forms.Label()
        Me.dgvChangedProperties = New StringKeyDataGridView()
        Me.clmPropertyName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmMyChange = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmDatabaseChanged = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tlpContent.SuspendLayout()
        Me.frpChangedProperties.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpOptionsToProceed.SuspendLayout()
        CType(Me.dgvChangedProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.BackColor = System.Drawing.Color.White
        Me.tlpContent.Controls.Add(Me.frpChangedProperties, 1, 2)
        Me.tlpContent.Controls.Add(Me.lblIntro, 1, 0)
        Me.tlpContent.Controls.Add(Me.tlpFormActions, 0, 4)
        Me.tlpContent.Controls.Add(Me.pbxWarning, 0, 0)
        Me.tlpContent.Controls.Add(Me.tlpOptionsToProceed, 1, 3)
        Me.tlpContent.Controls.Add(Me.lblChangedCaption, 1, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'frpChangedProperties
        '
        Me.frpChangedProperties.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frpChangedProperties.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpChangedProperties.BorderWidth = 1
        Me.frpChangedProperties.Controls.Add(Me.TableLayoutPanel10)
        resources.ApplyResources(Me.frpChangedProperties, "frpChangedProperties")
        Me.frpChangedProperties.Name = "frpChangedProperties"
        '
        'TableLayoutPanel10
        '
        resources.ApplyResources(Me.TableLayoutPanel10, "TableLayoutPanel10")
        Me.TableLayoutPanel10.Controls.Add(Me.dgvChangedProperties, 0, 0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        '
        'lblIntro
        '
        resources.ApplyResources(Me.lblIntro, "lblIntro")
        Me.lblIntro.Name = "lblIntro"
        '
        'tlpFormActions
        '
        Me.tlpFormActions.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpFormActions, "tlpFormActions")
        Me.tlpContent.SetColumnSpan(Me.tlpFormActions, 2)
        Me.tlpFormActions.Controls.Add(Me.btnSave, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 3, 0)
        Me.tlpFormActions.Controls.Add(Me.btnSaveAsNewRemark, 2, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSaveAsNewRemark
        '
        resources.ApplyResources(Me.btnSaveAsNewRemark, "btnSaveAsNewRemark")
        Me.btnSaveAsNewRemark.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSaveAsNewRemark.Name = "btnSaveAsNewRemark"
        Me.btnSaveAsNewRemark.UseVisualStyleBackColor = True
        '
        'pbxWarning
        '
        Me.pbxWarning.Image = My.Resources.WarningRemark
        resources.ApplyResources(Me.pbxWarning, "pbxWarning")
        Me.pbxWarning.Name = "pbxWarning"
        Me.tlpContent.SetRowSpan(Me.pbxWarning, 2)
        Me.pbxWarning.TabStop = False
        '
        'tlpOptionsToProceed
        '
        resources.ApplyResources(Me.tlpOptionsToProceed, "tlpOptionsToProceed")
        Me.tlpOptionsToProceed.Controls.Add(Me.lblOptionToProceedCounterTwo, 0, 3)
        Me.tlpOptionsToProceed.Controls.Add(Me.lblOptionToProceedCounterOne, 0, 1)
        Me.tlpOptionsToProceed.Controls.Add(Me.lblOptionToProceedIntro, 0, 0)
        Me.tlpOptionsToProceed.Controls.Add(Me.lblOptionToProceedOptionOne, 1, 2)
        Me.tlpOptionsToProceed.Controls.Add(Me.lblOptionToProceedOptionTwo, 1, 4)
        Me.tlpOptionsToProceed.Controls.Add(Me.lblOptionToProceedOptionOneCaption, 1, 1)
        Me.tlpOptionsToProceed.Controls.Add(Me.lblOptionToProceedOptionTwoCaption, 1, 3)
        Me.tlpOptionsToProceed.Name = "tlpOptionsToProceed"
        '
        'lblOptionToProceedCounterTwo
        '
        resources.ApplyResources(Me.lblOptionToProceedCounterTwo, "lblOptionToProceedCounterTwo")
        Me.lblOptionToProceedCounterTwo.Name = "lblOptionToProceedCounterTwo"
        '
        'lblOptionToProceedCounterOne
        '
        resources.ApplyResources(Me.lblOptionToProceedCounterOne, "lblOptionToProceedCounterOne")
        Me.lblOptionToProceedCounterOne.Name = "lblOptionToProceedCounterOne"
        '
        'lblOptionToProceedIntro
        '
        resources.ApplyResources(Me.lblOptionToProceedIntro, "lblOptionToProceedIntro")
        Me.tlpOptionsToProceed.SetColumnSpan(Me.lblOptionToProceedIntro, 2)
        Me.lblOptionToProceedIntro.Name = "lblOptionToProceedIntro"
        '
        'lblOptionToProceedOptionOne
        '
        resources.ApplyResources(Me.lblOptionToProceedOptionOne, "lblOptionToProceedOptionOne")
        Me.lblOptionToProceedOptionOne.Name = "lblOptionToProceedOptionOne"
        '
        'lblOptionToProceedOptionTwo
        '
        resources.ApplyResources(Me.lblOptionToProceedOptionTwo, "lblOptionToProceedOptionTwo")
        Me.lblOptionToProceedOptionTwo.Name = "lblOptionToProceedOptionTwo"
        '
        'lblOptionToProceedOptionOneCaption
        '
        resources.ApplyResources(Me.lblOptionToProceedOptionOneCaption, "lblOptionToProceedOptionOneCaption")
        Me.lblOptionToProceedOptionOneCaption.Name = "lblOptionToProceedOptionOneCaption"
        '
        'lblOptionToProceedOptionTwoCaption
        '
        resources.ApplyResources(Me.lblOptionToProceedOptionTwoCaption, "lblOptionToProceedOptionTwoCaption")
        Me.lblOptionToProceedOptionTwoCaption.Name = "lblOptionToProceedOptionTwoCaption"
        '
        'lblChangedCaption
        '
        resources.ApplyResources(Me.lblChangedCaption, "lblChangedCaption")
        Me.lblChangedCaption.Name = "lblChangedCaption"
        '
        'dgvChangedProperties
        '
        Me.dgvChangedProperties.AllowUserToAddRows = False
        Me.dgvChangedProperties.AllowUserToDeleteRows = False
        Me.dgvChangedProperties.AllowUserToResizeRows = False
        Me.dgvChangedProperties.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvChangedProperties.BackgroundColor = System.Drawing.Color.White
        Me.dgvChangedProperties.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvChangedProperties.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvChangedProperties.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvChangedProperties.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvChangedProperties.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmPropertyName, Me.clmMyChange, Me.clmDatabaseChanged})
        resources.ApplyResources(Me.dgvChangedProperties, "dgvChangedProperties")
        Me.dgvChangedProperties.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvChangedProperties.GroupByColumn = Nothing
        Me.dgvChangedProperties.Name = "dgvChangedProperties"
        Me.dgvChangedProperties.ReadOnly = True
        Me.dgvChangedProperties.RowHeadersVisible = False
        Me.dgvChangedProperties.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvChangedProperties.StandardTab = True
        '
        'clmPropertyName
        '
        Me.clmPropertyName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmPropertyName.FillWeight = 114.3418!
        resources.ApplyResources(Me.clmPropertyName, "clmPropertyName")
        Me.clmPropertyName.Name = "clmPropertyName"
        Me.clmPropertyName.ReadOnly = True
        '
        'clmMyChange
        '
        Me.clmMyChange.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmMyChange.FillWeight = 98.84895!
        resources.ApplyResources(Me.clmMyChange, "clmMyChange")
        Me.clmMyChange.Name = "clmMyChange"
        Me.clmMyChange.ReadOnly = True
        Me.clmMyChange.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmMyChange.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'clmDatabaseChanged
        '
        Me.clmDatabaseChanged.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.clmDatabaseChanged.FillWeight = 123.5458!
        resources.ApplyResources(Me.clmDatabaseChanged, "clmDatabaseChanged")
        Me.clmDatabaseChanged.Name = "clmDatabaseChanged"
        Me.clmDatabaseChanged.ReadOnly = True
        Me.clmDatabaseChanged.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmDatabaseChanged.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'frmRemarkComparer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRemarkComparer"
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.frpChangedProperties.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        CType(Me.pbxWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpOptionsToProceed.ResumeLayout(False)
        Me.tlpOptionsToProceed.PerformLayout()
        CType(Me.dgvChangedProperties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents pbxWarning As PictureBox
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSaveAsNewRemark As Button
    Friend WithEvents lblIntro As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents frpChangedProperties As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents TableLayoutPanel10 As TableLayoutPanel
    Friend WithEvents dgvChangedProperties As StringKeyDataGridView
    Friend WithEvents clmPropertyName As DataGridViewTextBoxColumn
    Friend WithEvents clmMyChange As DataGridViewCheckBoxColumn
    Friend WithEvents clmDatabaseChanged As DataGridViewCheckBoxColumn
    Friend WithEvents tlpOptionsToProceed As TableLayoutPanel
    Friend WithEvents lblOptionToProceedOptionTwo As Label
    Friend WithEvents lblOptionToProceedCounterTwo As Label
    Friend WithEvents lblOptionToProceedOptionOne As Label
    Friend WithEvents lblOptionToProceedCounterOne As Label
    Friend WithEvents lblOptionToProceedIntro As Label
    Friend WithEvents lblChangedCaption As Label
    Friend WithEvents lblOptionToProceedOptionOneCaption As Label
    Friend WithEvents lblOptionToProceedOptionTwoCaption As Label
End Class
