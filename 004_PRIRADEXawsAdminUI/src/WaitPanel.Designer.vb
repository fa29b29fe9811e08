<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WaitPanel
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        lblInformation = New Label()
        pgbProgress = New ProgressBar()
        SuspendLayout()
        ' 
        ' lblInformation
        ' 
        lblInformation.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        lblInformation.ImeMode = ImeMode.NoControl
        lblInformation.Location = New Point(20, 39)
        lblInformation.MinimumSize = New Size(0, 15)
        lblInformation.Name = "lblInformation"
        lblInformation.Size = New Size(400, 15)
        lblInformation.TabIndex = 4
        lblInformation.Text = "Bitte warten"
        lblInformation.TextAlign = ContentAlignment.TopCenter
        ' 
        ' pgbProgress
        ' 
        pgbProgress.Anchor = AnchorStyles.None
        pgbProgress.Enabled = False
        pgbProgress.ImeMode = ImeMode.NoControl
        pgbProgress.Location = New Point(20, 57)
        pgbProgress.MarqueeAnimationSpeed = 0
        pgbProgress.Name = "pgbProgress"
        pgbProgress.Size = New Size(400, 10)
        pgbProgress.Style = ProgressBarStyle.Marquee
        pgbProgress.TabIndex = 5
        ' 
        ' WaitPanel
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = SystemColors.Window
        Controls.Add(lblInformation)
        Controls.Add(pgbProgress)
        Name = "WaitPanel"
        Size = New Size(440, 106)
        ResumeLayout(False)
    End Sub
    Friend WithEvents lblInformation As Label
    Friend WithEvents pgbProgress As ProgressBar

End Class
