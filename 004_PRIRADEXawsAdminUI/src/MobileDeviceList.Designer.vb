<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MobileDeviceList
    Inherits ContentBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MobileDeviceList))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.mdsDevices = New PRIRADEX.aws.Admin.UI.MobileDeviceSearch()
        Me.tlpContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.mdsDevices, 0, 0)
        Me.tlpContent.Name = "tlpContent"
        '
        'mdsDevices
        '
        resources.ApplyResources(Me.mdsDevices, "mdsDevices")
        Me.mdsDevices.Name = "mdsDevices"
        Me.mdsDevices.RemarkGroup = Nothing
        Me.mdsDevices.ShowContextMenuOptionRemove = True
        Me.mdsDevices.ShowContextMenuOptionSubscriptions = True
        '
        'MobileDeviceList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "MobileDeviceList"
        Me.tlpContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents mdsDevices As UI.MobileDeviceSearch
End Class
