<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPoolEntryReferenceEditor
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
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.lvwReferences = New System.Windows.Forms.ListView()
        Me.clmReferences0 = New System.Windows.Forms.ColumnHeader()
        Me.clmReferences1 = New System.Windows.Forms.ColumnHeader()
        Me.lblQuestion = New System.Windows.Forms.Label()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblIntro.Location = New System.Drawing.Point(12, 12)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(576, 40)
        Me.lblIntro.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblIntro.Text = My.Resources.Common_ReferencingItemIntro
        Me.lvwReferences.Location = New System.Drawing.Point(12, 60)
        Me.lvwReferences.Name = "lvwReferences"
        Me.lvwReferences.Size = New System.Drawing.Size(576, 260)
        Me.lvwReferences.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwReferences.View = System.Windows.Forms.View.Details
        Me.lvwReferences.FullRowSelect = True
        Me.lvwReferences.HideSelection = False
        Me.clmReferences0.Text = "Name"
        Me.clmReferences0.Width = 280
        Me.lvwReferences.Columns.Add(Me.clmReferences0)
        Me.clmReferences1.Text = "Type"
        Me.clmReferences1.Width = 280
        Me.lvwReferences.Columns.Add(Me.clmReferences1)
        Me.lblQuestion.Location = New System.Drawing.Point(12, 328)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(576, 30)
        Me.lblQuestion.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblQuestion.Text = My.Resources.Common_ReferencingItemQuestion
        Me.btnRemove.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Location = New System.Drawing.Point(432, 374)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.Text = My.Resources.Common_Option_Remove
        Me.btnRemove.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(513, 374)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 409)
        Me.MinimumSize = New System.Drawing.Size(300, 244)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmPoolEntryReferenceEditor"
        Me.Text = "References"
        Me.Controls.Add(Me.lblIntro)
        Me.Controls.Add(Me.lvwReferences)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents lvwReferences As System.Windows.Forms.ListView
    Friend WithEvents clmReferences0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmReferences1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
