<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTenantSelection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTenantSelection))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.frpTenants = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.tlpFormActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblEmpty = New System.Windows.Forms.Label()
        Me.dgvTenants = New PRIRADEX.aws.Admin.UI.StringKeyDataGridView()
        Me.clmTenantName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpMain.SuspendLayout()
        Me.frpTenants.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.tlpFormActions.SuspendLayout()
        CType(Me.dgvTenants, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        resources.ApplyResources(Me.tlpMain, "tlpMain")
        Me.tlpMain.Controls.Add(Me.frpTenants, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpMain.Controls.Add(Me.tlpFormActions, 0, 2)
        Me.tlpMain.Name = "tlpMain"
        '
        'frpTenants
        '
        Me.frpTenants.Border = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frpTenants.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.frpTenants.BorderWidth = 1
        Me.frpTenants.Controls.Add(Me.TableLayoutPanel10)
        resources.ApplyResources(Me.frpTenants, "frpTenants")
        Me.frpTenants.Name = "frpTenants"
        '
        'TableLayoutPanel10
        '
        resources.ApplyResources(Me.TableLayoutPanel10, "TableLayoutPanel10")
        Me.TableLayoutPanel10.Controls.Add(Me.dgvTenants, 0, 0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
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
        Me.tlpFormActions.Controls.Add(Me.btnApply, 1, 0)
        Me.tlpFormActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFormActions.Name = "tlpFormActions"
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.DialogResult = System.Windows.Forms.DialogResult.OK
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
        'lblEmpty
        '
        resources.ApplyResources(Me.lblEmpty, "lblEmpty")
        Me.lblEmpty.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblEmpty.Name = "lblEmpty"
        '
        'dgvTenants
        '
        Me.dgvTenants.AllowUserToAddRows = False
        Me.dgvTenants.AllowUserToDeleteRows = False
        Me.dgvTenants.AllowUserToResizeRows = False
        Me.dgvTenants.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTenants.BackgroundColor = System.Drawing.Color.White
        Me.dgvTenants.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTenants.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTenants.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvTenants.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTenants.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTenantName})
        resources.ApplyResources(Me.dgvTenants, "dgvTenants")
        Me.dgvTenants.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvTenants.GroupByColumn = Nothing
        Me.dgvTenants.MultiSelect = False
        Me.dgvTenants.Name = "dgvTenants"
        Me.dgvTenants.ReadOnly = True
        Me.dgvTenants.RowHeadersVisible = False
        Me.dgvTenants.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTenants.StandardTab = True
        '
        'clmTenantName
        '
        Me.clmTenantName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmTenantName.FillWeight = 150.5091!
        resources.ApplyResources(Me.clmTenantName, "clmTenantName")
        Me.clmTenantName.Name = "clmTenantName"
        Me.clmTenantName.ReadOnly = True
        '
        'frmTenantSelection
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.lblEmpty)
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTenantSelection"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.frpTenants.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.tlpFormActions.ResumeLayout(False)
        Me.tlpFormActions.PerformLayout()
        CType(Me.dgvTenants, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents btnApply As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblCaption As Label
    Friend WithEvents frpTenants As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents TableLayoutPanel10 As TableLayoutPanel
    Friend WithEvents dgvTenants As StringKeyDataGridView
    Friend WithEvents clmTenantName As DataGridViewTextBoxColumn
    Friend WithEvents lblEmpty As Label
End Class
