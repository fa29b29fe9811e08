<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCategorySubscriptions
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
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lvwSubscriptions = New System.Windows.Forms.ListView()
        Me.clmSubscriptions0 = New System.Windows.Forms.ColumnHeader()
        Me.clmSubscriptions1 = New System.Windows.Forms.ColumnHeader()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblStatus.Location = New System.Drawing.Point(12, 12)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(536, 40)
        Me.lblStatus.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Text = ""
        Me.lvwSubscriptions.Location = New System.Drawing.Point(12, 60)
        Me.lvwSubscriptions.Name = "lvwSubscriptions"
        Me.lvwSubscriptions.Size = New System.Drawing.Size(536, 260)
        Me.lvwSubscriptions.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwSubscriptions.View = System.Windows.Forms.View.Details
        Me.lvwSubscriptions.FullRowSelect = True
        Me.lvwSubscriptions.HideSelection = False
        Me.clmSubscriptions0.Text = "Device"
        Me.clmSubscriptions0.Width = 260
        Me.lvwSubscriptions.Columns.Add(Me.clmSubscriptions0)
        Me.clmSubscriptions1.Text = "Subscription"
        Me.clmSubscriptions1.Width = 260
        Me.lvwSubscriptions.Columns.Add(Me.clmSubscriptions1)
        Me.btnRemove.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Location = New System.Drawing.Point(392, 336)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.Text = My.Resources.Common_Option_Remove
        Me.btnRemove.UseVisualStyleBackColor = True
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(473, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 371)
        Me.MinimumSize = New System.Drawing.Size(280, 225)
        Me.CancelButton = Me.btnClose
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmCategorySubscriptions"
        Me.Text = My.Resources.frmCategorySubscriptions_Title
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lvwSubscriptions)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnClose)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lvwSubscriptions As System.Windows.Forms.ListView
    Friend WithEvents clmSubscriptions0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSubscriptions1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
