<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPoolBrowser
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
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblEntitiesCaption = New System.Windows.Forms.Label()
        Me.lvwEntities = New System.Windows.Forms.ListView()
        Me.clmEntities0 = New System.Windows.Forms.ColumnHeader()
        Me.clmEntities1 = New System.Windows.Forms.ColumnHeader()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Location = New System.Drawing.Point(12, 15)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Text = "Search:"
        Me.txtSearch.Location = New System.Drawing.Point(150, 12)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(398, 23)
        Me.txtSearch.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblEntitiesCaption.AutoSize = True
        Me.lblEntitiesCaption.Location = New System.Drawing.Point(12, 42)
        Me.lblEntitiesCaption.Name = "lblEntitiesCaption"
        Me.lblEntitiesCaption.Text = "Entries:"
        Me.lvwEntities.Location = New System.Drawing.Point(12, 62)
        Me.lvwEntities.Name = "lvwEntities"
        Me.lvwEntities.Size = New System.Drawing.Size(536, 260)
        Me.lvwEntities.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwEntities.View = System.Windows.Forms.View.Details
        Me.lvwEntities.FullRowSelect = True
        Me.lvwEntities.HideSelection = False
        Me.clmEntities0.Text = "Name"
        Me.clmEntities0.Width = 260
        Me.lvwEntities.Columns.Add(Me.clmEntities0)
        Me.clmEntities1.Text = "Description"
        Me.clmEntities1.Width = 260
        Me.lvwEntities.Columns.Add(Me.clmEntities1)
        Me.btnNew.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnNew.Location = New System.Drawing.Point(311, 338)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 23)
        Me.btnNew.Text = "New..."
        Me.btnNew.UseVisualStyleBackColor = True
        Me.btnSelect.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSelect.Location = New System.Drawing.Point(392, 338)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.Text = "OK"
        Me.btnSelect.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(473, 338)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 373)
        Me.MinimumSize = New System.Drawing.Size(280, 226)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmPoolBrowser"
        Me.Text = "Pool"
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.lblEntitiesCaption)
        Me.Controls.Add(Me.lvwEntities)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblEntitiesCaption As System.Windows.Forms.Label
    Friend WithEvents lvwEntities As System.Windows.Forms.ListView
    Friend WithEvents clmEntities0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmEntities1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
