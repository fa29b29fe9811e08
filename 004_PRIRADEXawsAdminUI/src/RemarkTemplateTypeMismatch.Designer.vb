<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemarkTemplateTypeMismatch
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RemarkTemplateTypeMismatch))
        Me.lblDialogDescription = New System.Windows.Forms.Label()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblContinue = New System.Windows.Forms.Label()
        Me.pbxTargetType = New System.Windows.Forms.PictureBox()
        Me.tlpImages = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxSourceType = New System.Windows.Forms.PictureBox()
        Me.pbxArrow = New System.Windows.Forms.PictureBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlpContent.SuspendLayout()
        CType(Me.pbxTargetType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpImages.SuspendLayout()
        CType(Me.pbxSourceType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDialogDescription
        '
        resources.ApplyResources(Me.lblDialogDescription, "lblDialogDescription")
        Me.lblDialogDescription.Name = "lblDialogDescription"
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.lblContinue, 0, 2)
        Me.tlpContent.Controls.Add(Me.lblDialogDescription, 0, 0)
        Me.tlpContent.Controls.Add(Me.tlpImages, 0, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblContinue
        '
        resources.ApplyResources(Me.lblContinue, "lblContinue")
        Me.lblContinue.Name = "lblContinue"
        '
        'pbxTargetType
        '
        resources.ApplyResources(Me.pbxTargetType, "pbxTargetType")
        Me.pbxTargetType.Name = "pbxTargetType"
        Me.pbxTargetType.TabStop = False
        '
        'tlpImages
        '
        resources.ApplyResources(Me.tlpImages, "tlpImages")
        Me.tlpImages.Controls.Add(Me.pbxSourceType, 0, 0)
        Me.tlpImages.Controls.Add(Me.pbxTargetType, 2, 0)
        Me.tlpImages.Controls.Add(Me.pbxArrow, 1, 0)
        Me.tlpImages.Name = "tlpImages"
        '
        'pbxSourceType
        '
        resources.ApplyResources(Me.pbxSourceType, "pbxSourceType")
        Me.pbxSourceType.Name = "pbxSourceType"
        Me.pbxSourceType.TabStop = False
        '
        'pbxArrow
        '
        resources.ApplyResources(Me.pbxArrow, "pbxArrow")
        Me.pbxArrow.Image = My.Resources.ArrowRightGray
        Me.pbxArrow.Name = "pbxArrow"
        Me.pbxArrow.TabStop = False
        '
        'RemarkTemplateTypeMismatch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "RemarkTemplateTypeMismatch"
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        CType(Me.pbxTargetType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpImages.ResumeLayout(False)
        Me.tlpImages.PerformLayout()
        CType(Me.pbxSourceType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxArrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDialogDescription As Label
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents lblContinue As Label
    Friend WithEvents pbxSourceType As PictureBox
    Friend WithEvents pbxArrow As PictureBox
    Friend WithEvents pbxTargetType As PictureBox
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents tlpImages As TableLayoutPanel
End Class
