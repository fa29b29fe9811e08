<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDirectoryServiceBrowser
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

    'Plain layout without a ComponentResourceManager, so the form needs no .resx.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblEntryPointsCaption = New System.Windows.Forms.Label()
        Me.tvwEntryPoints = New System.Windows.Forms.TreeView()
        Me.lblSearchTerm = New System.Windows.Forms.Label()
        Me.txtSearchTerm = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lblResultsCaption = New System.Windows.Forms.Label()
        Me.lvwResults = New System.Windows.Forms.ListView()
        Me.clmResults0 = New System.Windows.Forms.ColumnHeader()
        Me.clmResults1 = New System.Windows.Forms.ColumnHeader()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblEntryPointsCaption.AutoSize = True
        Me.lblEntryPointsCaption.Location = New System.Drawing.Point(12, 12)
        Me.lblEntryPointsCaption.Name = "lblEntryPointsCaption"
        Me.lblEntryPointsCaption.Text = "Entry points:"
        Me.tvwEntryPoints.Location = New System.Drawing.Point(12, 32)
        Me.tvwEntryPoints.Name = "tvwEntryPoints"
        Me.tvwEntryPoints.Size = New System.Drawing.Size(596, 140)
        Me.tvwEntryPoints.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblSearchTerm.AutoSize = True
        Me.lblSearchTerm.Location = New System.Drawing.Point(12, 183)
        Me.lblSearchTerm.Name = "lblSearchTerm"
        Me.lblSearchTerm.Text = My.Resources.Common_SearchTerm
        Me.txtSearchTerm.Location = New System.Drawing.Point(150, 180)
        Me.txtSearchTerm.Name = "txtSearchTerm"
        Me.txtSearchTerm.Size = New System.Drawing.Size(458, 23)
        Me.txtSearchTerm.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(150, 210)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Text = "Search"
        Me.btnSearch.Size = New System.Drawing.Size(150, 23)
        Me.btnSearch.UseVisualStyleBackColor = True
        Me.lblResultsCaption.AutoSize = True
        Me.lblResultsCaption.Location = New System.Drawing.Point(12, 237)
        Me.lblResultsCaption.Name = "lblResultsCaption"
        Me.lblResultsCaption.Text = My.Resources.Common_SearchResult
        Me.lvwResults.Location = New System.Drawing.Point(12, 257)
        Me.lvwResults.Name = "lvwResults"
        Me.lvwResults.Size = New System.Drawing.Size(596, 180)
        Me.lvwResults.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwResults.View = System.Windows.Forms.View.Details
        Me.lvwResults.FullRowSelect = True
        Me.lvwResults.HideSelection = False
        Me.clmResults0.Text = "Name"
        Me.clmResults0.Width = 290
        Me.lvwResults.Columns.Add(Me.clmResults0)
        Me.clmResults1.Text = "Distinguished name"
        Me.clmResults1.Width = 290
        Me.lvwResults.Columns.Add(Me.clmResults1)
        Me.btnSelect.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSelect.Location = New System.Drawing.Point(452, 453)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.Text = "OK"
        Me.btnSelect.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(533, 453)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(620, 488)
        Me.MinimumSize = New System.Drawing.Size(310, 284)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmDirectoryServiceBrowser"
        Me.Text = "Directory service browser"
        Me.Controls.Add(Me.lblEntryPointsCaption)
        Me.Controls.Add(Me.tvwEntryPoints)
        Me.Controls.Add(Me.lblSearchTerm)
        Me.Controls.Add(Me.txtSearchTerm)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.lblResultsCaption)
        Me.Controls.Add(Me.lvwResults)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblEntryPointsCaption As System.Windows.Forms.Label
    Friend WithEvents tvwEntryPoints As System.Windows.Forms.TreeView
    Friend WithEvents lblSearchTerm As System.Windows.Forms.Label
    Friend WithEvents txtSearchTerm As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblResultsCaption As System.Windows.Forms.Label
    Friend WithEvents lvwResults As System.Windows.Forms.ListView
    Friend WithEvents clmResults0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmResults1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
