<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MicrosoftTeamsList
    Inherits ContentBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MicrosoftTeamsList))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpListHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.sbxFilter = New PRIRADEX.aws.Admin.UI.SearchBox()
        Me.dgvTeamsList = New PRIRADEX.aws.Admin.UI.GuidKeyDataGridView()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmLanguage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTimezone = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTypeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsTeamsChannels = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmTeamsChannelEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTeamsChannelRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmTeamsChannelAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmTeamsChannelCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTeamsGroups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmTeamsGroupEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTeamsGroupRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmTeamsGroupAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmTeamsGroupCopyId = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpContent.SuspendLayout()
        Me.tlpListHeader.SuspendLayout()
        CType(Me.dgvTeamsList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsTeamsChannels.SuspendLayout()
        Me.cmsTeamsGroups.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        Me.tlpContent.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.tlpListHeader, 0, 0)
        Me.tlpContent.Controls.Add(Me.dgvTeamsList, 0, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'tlpListHeader
        '
        resources.ApplyResources(Me.tlpListHeader, "tlpListHeader")
        Me.tlpListHeader.Controls.Add(Me.sbxFilter, 1, 0)
        Me.tlpListHeader.Name = "tlpListHeader"
        '
        'sbxFilter
        '
        Me.sbxFilter.AllowEmptySearch = False
        Me.sbxFilter.AllowInstantSearch = True
        resources.ApplyResources(Me.sbxFilter, "sbxFilter")
        Me.sbxFilter.BackColor = System.Drawing.SystemColors.Window
        Me.sbxFilter.IsFilter = True
        Me.sbxFilter.Name = "sbxFilter"
        '
        'dgvTeamsList
        '
        Me.dgvTeamsList.AllowDrop = True
        Me.dgvTeamsList.AllowUserToAddRows = False
        Me.dgvTeamsList.AllowUserToDeleteRows = False
        Me.dgvTeamsList.AllowUserToOrderColumns = True
        Me.dgvTeamsList.AllowUserToResizeRows = False
        Me.dgvTeamsList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTeamsList.BackgroundColor = System.Drawing.Color.White
        Me.dgvTeamsList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTeamsList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTeamsList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTeamsList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTeamsList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmType, Me.clmName, Me.clmContent, Me.clmLanguage, Me.clmTimezone, Me.clmDescription, Me.clmTypeValue})
        resources.ApplyResources(Me.dgvTeamsList, "dgvTeamsList")
        Me.dgvTeamsList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvTeamsList.GridColor = System.Drawing.Color.WhiteSmoke
        Me.dgvTeamsList.GroupByColumn = Nothing
        Me.dgvTeamsList.Name = "dgvTeamsList"
        Me.dgvTeamsList.ReadOnly = True
        Me.dgvTeamsList.RowHeadersVisible = False
        Me.dgvTeamsList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTeamsList.StandardTab = True
        '
        'clmID
        '
        Me.clmID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmID, "clmID")
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmType
        '
        Me.clmType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmType, "clmType")
        Me.clmType.Name = "clmType"
        Me.clmType.ReadOnly = True
        Me.clmType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clmType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'clmName
        '
        Me.clmName.FillWeight = 68.22401!
        resources.ApplyResources(Me.clmName, "clmName")
        Me.clmName.Name = "clmName"
        Me.clmName.ReadOnly = True
        '
        'clmContent
        '
        Me.clmContent.FillWeight = 68.22401!
        resources.ApplyResources(Me.clmContent, "clmContent")
        Me.clmContent.Name = "clmContent"
        Me.clmContent.ReadOnly = True
        '
        'clmLanguage
        '
        Me.clmLanguage.FillWeight = 67.74194!
        resources.ApplyResources(Me.clmLanguage, "clmLanguage")
        Me.clmLanguage.Name = "clmLanguage"
        Me.clmLanguage.ReadOnly = True
        '
        'clmTimezone
        '
        Me.clmTimezone.FillWeight = 67.58603!
        resources.ApplyResources(Me.clmTimezone, "clmTimezone")
        Me.clmTimezone.Name = "clmTimezone"
        Me.clmTimezone.ReadOnly = True
        '
        'clmDescription
        '
        Me.clmDescription.FillWeight = 68.22401!
        resources.ApplyResources(Me.clmDescription, "clmDescription")
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
        '
        'clmTypeValue
        '
        Me.clmTypeValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.clmTypeValue, "clmTypeValue")
        Me.clmTypeValue.Name = "clmTypeValue"
        Me.clmTypeValue.ReadOnly = True
        Me.clmTypeValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'cmsTeamsChannels
        '
        Me.cmsTeamsChannels.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTeamsChannelEdit, Me.tsmTeamsChannelRemove, Me.ToolStripSeparator1, Me.tsmTeamsChannelAdd, Me.ToolStripSeparator2, Me.tsmTeamsChannelCopyId})
        Me.cmsTeamsChannels.Name = "cmsRegistryEntries"
        resources.ApplyResources(Me.cmsTeamsChannels, "cmsTeamsChannels")
        '
        'tsmTeamsChannelEdit
        '
        resources.ApplyResources(Me.tsmTeamsChannelEdit, "tsmTeamsChannelEdit")
        Me.tsmTeamsChannelEdit.Image = My.Resources.Resources.MicrosoftTeamsEdit
        Me.tsmTeamsChannelEdit.Name = "tsmTeamsChannelEdit"
        '
        'tsmTeamsChannelRemove
        '
        Me.tsmTeamsChannelRemove.Image = My.Resources.Resources.MicrosoftTeamsRemove
        Me.tsmTeamsChannelRemove.Name = "tsmTeamsChannelRemove"
        resources.ApplyResources(Me.tsmTeamsChannelRemove, "tsmTeamsChannelRemove")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsmTeamsChannelAdd
        '
        Me.tsmTeamsChannelAdd.Image = My.Resources.Resources.MicrosoftTeamsAdd
        Me.tsmTeamsChannelAdd.Name = "tsmTeamsChannelAdd"
        resources.ApplyResources(Me.tsmTeamsChannelAdd, "tsmTeamsChannelAdd")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsmTeamsChannelCopyId
        '
        Me.tsmTeamsChannelCopyId.Image = My.Resources.Resources.Copy
        Me.tsmTeamsChannelCopyId.Name = "tsmTeamsChannelCopyId"
        resources.ApplyResources(Me.tsmTeamsChannelCopyId, "tsmTeamsChannelCopyId")
        '
        'cmsTeamsGroups
        '
        Me.cmsTeamsGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTeamsGroupEdit, Me.tsmTeamsGroupRemove, Me.ToolStripSeparator3, Me.tsmTeamsGroupAdd, Me.ToolStripSeparator4, Me.tsmTeamsGroupCopyId})
        Me.cmsTeamsGroups.Name = "cmsRegistryGroups"
        resources.ApplyResources(Me.cmsTeamsGroups, "cmsTeamsGroups")
        '
        'tsmTeamsGroupEdit
        '
        resources.ApplyResources(Me.tsmTeamsGroupEdit, "tsmTeamsGroupEdit")
        Me.tsmTeamsGroupEdit.Image = My.Resources.Resources.MicrosoftTeamsPackageEdit
        Me.tsmTeamsGroupEdit.Name = "tsmTeamsGroupEdit"
        '
        'tsmTeamsGroupRemove
        '
        Me.tsmTeamsGroupRemove.Image = My.Resources.Resources.MicrosoftTeamsPackageRemove
        Me.tsmTeamsGroupRemove.Name = "tsmTeamsGroupRemove"
        resources.ApplyResources(Me.tsmTeamsGroupRemove, "tsmTeamsGroupRemove")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsmTeamsGroupAdd
        '
        Me.tsmTeamsGroupAdd.Image = My.Resources.Resources.MicrosoftTeamsPackageAdd
        Me.tsmTeamsGroupAdd.Name = "tsmTeamsGroupAdd"
        resources.ApplyResources(Me.tsmTeamsGroupAdd, "tsmTeamsGroupAdd")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsmTeamsGroupCopyId
        '
        Me.tsmTeamsGroupCopyId.Image = My.Resources.Resources.Copy
        Me.tsmTeamsGroupCopyId.Name = "tsmTeamsGroupCopyId"
        resources.ApplyResources(Me.tsmTeamsGroupCopyId, "tsmTeamsGroupCopyId")
        '
        'MicrosoftTeamsList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "MicrosoftTeamsList"
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.tlpListHeader.ResumeLayout(False)
        CType(Me.dgvTeamsList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsTeamsChannels.ResumeLayout(False)
        Me.cmsTeamsGroups.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents tlpListHeader As TableLayoutPanel
    Friend WithEvents sbxFilter As SearchBox
    Friend WithEvents dgvTeamsList As GuidKeyDataGridView
    Friend WithEvents cmsTeamsChannels As ContextMenuStrip
    Friend WithEvents cmsTeamsGroups As ContextMenuStrip
    Friend WithEvents tsmTeamsChannelEdit As ToolStripMenuItem
    Friend WithEvents tsmTeamsChannelRemove As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmTeamsChannelAdd As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsmTeamsChannelCopyId As ToolStripMenuItem
    Friend WithEvents tsmTeamsGroupEdit As ToolStripMenuItem
    Friend WithEvents tsmTeamsGroupRemove As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsmTeamsGroupAdd As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsmTeamsGroupCopyId As ToolStripMenuItem
    Friend WithEvents clmID As DataGridViewTextBoxColumn
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmName As DataGridViewTextBoxColumn
    Friend WithEvents clmContent As DataGridViewTextBoxColumn
    Friend WithEvents clmLanguage As DataGridViewTextBoxColumn
    Friend WithEvents clmTimezone As DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As DataGridViewTextBoxColumn
    Friend WithEvents clmTypeValue As DataGridViewTextBoxColumn
End Class
