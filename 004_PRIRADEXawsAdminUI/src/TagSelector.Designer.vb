<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TagSelector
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TagSelector))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pbxTag = New System.Windows.Forms.PictureBox()
        Me.cmbTag = New System.Windows.Forms.ComboBox()
        Me.ttpMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnAdd = New PRIRADEX.aws.Admin.UI.ImageButton()
        Me.tlpContent.SuspendLayout()
        CType(Me.pbxTag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpContent.Controls.Add(Me.pbxTag, 1, 0)
        Me.tlpContent.Controls.Add(Me.btnAdd, 2, 1)
        Me.tlpContent.Controls.Add(Me.cmbTag, 0, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'pbxTag
        '
        Me.pbxTag.Image = My.Resources.Resources.Information
        resources.ApplyResources(Me.pbxTag, "pbxTag")
        Me.pbxTag.Name = "pbxTag"
        Me.pbxTag.TabStop = False
        '
        'cmbTag
        '
        resources.ApplyResources(Me.cmbTag, "cmbTag")
        Me.cmbTag.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbTag.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tlpContent.SetColumnSpan(Me.cmbTag, 2)
        Me.cmbTag.FormattingEnabled = True
        Me.cmbTag.Name = "cmbTag"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdd.Image = My.Resources.Resources.Add
        Me.btnAdd.Name = "btnAdd"
        Me.ttpMain.SetToolTip(Me.btnAdd, resources.GetString("btnAdd.ToolTip"))
        '
        'TagSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.Controls.Add(Me.tlpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TagSelector"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        CType(Me.pbxTag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAdd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents pbxTag As PictureBox
    Friend WithEvents btnAdd As ImageButton
    Friend WithEvents ttpMain As ToolTip
    Friend WithEvents cmbTag As ComboBox
End Class
