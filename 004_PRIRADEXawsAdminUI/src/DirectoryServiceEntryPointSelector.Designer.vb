<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DirectoryServiceEntryPointSelector
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.FramePanel1 = New PRIRADEX.Utils.UI.Forms.FramePanel()
        Me.tvwEntryPoints = New PRIRADEX.Utils.UI.Forms.TreeView()
        Me.imlEntryPoints = New System.Windows.Forms.ImageList(Me.components)
        Me.FramePanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FramePanel1
        '
        Me.FramePanel1.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FramePanel1.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.FramePanel1.BorderWidth = 1
        Me.FramePanel1.Controls.Add(Me.tvwEntryPoints)
        Me.FramePanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FramePanel1.Location = New System.Drawing.Point(0, 0)
        Me.FramePanel1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.FramePanel1.Name = "FramePanel1"
        Me.FramePanel1.Padding = New System.Windows.Forms.Padding(3)
        Me.FramePanel1.Size = New System.Drawing.Size(150, 150)
        Me.FramePanel1.TabIndex = 130
        '
        'tvwEntryPoints
        '
        Me.tvwEntryPoints.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvwEntryPoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwEntryPoints.HideSelection = False
        Me.tvwEntryPoints.ImageIndex = 0
        Me.tvwEntryPoints.ImageList = Me.imlEntryPoints
        Me.tvwEntryPoints.Location = New System.Drawing.Point(3, 3)
        Me.tvwEntryPoints.Name = "tvwEntryPoints"
        Me.tvwEntryPoints.SelectedImageIndex = 0
        Me.tvwEntryPoints.ShowLines = False
        Me.tvwEntryPoints.Size = New System.Drawing.Size(144, 144)
        Me.tvwEntryPoints.TabIndex = 0
        '
        'imlEntryPoints
        '
        Me.imlEntryPoints.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.imlEntryPoints.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlEntryPoints.TransparentColor = System.Drawing.Color.Transparent
        '
        'DiretoryServiceEntryPointSelector
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.FramePanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "DiretoryServiceEntryPointSelector"
        Me.FramePanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FramePanel1 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tvwEntryPoints As PRIRADEX.Utils.UI.Forms.TreeView
    Friend WithEvents imlEntryPoints As System.Windows.Forms.ImageList

End Class
