<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrerequisiteChecker
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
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

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrerequisiteChecker))
      Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
      Me.btnCancel = New System.Windows.Forms.Button()
      Me.pbxLoading = New System.Windows.Forms.PictureBox()
      Me.lblProgress = New System.Windows.Forms.Label()
      Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
      Me.FlowLayoutPanel1.SuspendLayout()
      CType(Me.pbxLoading, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.TableLayoutPanel1.SuspendLayout()
      Me.SuspendLayout()
      '
      'FlowLayoutPanel1
      '
      resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
      Me.FlowLayoutPanel1.BackColor = System.Drawing.SystemColors.Control
      Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel1, 2)
      Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
      Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
      '
      'btnCancel
      '
      resources.ApplyResources(Me.btnCancel, "btnCancel")
      Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btnCancel.Name = "btnCancel"
      Me.btnCancel.UseVisualStyleBackColor = True
      '
      'pbxLoading
      '
      resources.ApplyResources(Me.pbxLoading, "pbxLoading")
      Me.pbxLoading.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Loading
      Me.pbxLoading.Name = "pbxLoading"
      Me.pbxLoading.TabStop = False
      '
      'lblProgress
      '
      resources.ApplyResources(Me.lblProgress, "lblProgress")
      Me.lblProgress.Name = "lblProgress"
      '
      'TableLayoutPanel1
      '
      resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
      Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 1)
      Me.TableLayoutPanel1.Controls.Add(Me.pbxLoading, 0, 0)
      Me.TableLayoutPanel1.Controls.Add(Me.lblProgress, 1, 0)
      Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
      '
      'frmPrerequisiteChecker
      '
      resources.ApplyResources(Me, "$this")
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
      Me.BackColor = System.Drawing.SystemColors.Window
      Me.Controls.Add(Me.TableLayoutPanel1)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "frmPrerequisiteChecker"
      Me.ShowInTaskbar = False
      Me.FlowLayoutPanel1.ResumeLayout(False)
      CType(Me.pbxLoading, System.ComponentModel.ISupportInitialize).EndInit()
      Me.TableLayoutPanel1.ResumeLayout(False)
      Me.TableLayoutPanel1.PerformLayout()
      Me.ResumeLayout(False)

  End Sub
  Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents pbxLoading As System.Windows.Forms.PictureBox
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents lblProgress As System.Windows.Forms.Label
End Class
