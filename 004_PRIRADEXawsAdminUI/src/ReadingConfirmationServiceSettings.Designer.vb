<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReadingConfirmationServiceSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReadingConfirmationServiceSettings))
        Me.txtReadingConfirmationServiceUrl = New PRIRADEX.aws.Admin.UI.EnhancedTextBox()
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lblImpactHeader = New System.Windows.Forms.Label()
        Me.pnlConfirmations = New System.Windows.Forms.Panel()
        Me.tlpConfirmations = New System.Windows.Forms.TableLayoutPanel()
        Me.rdbRead = New System.Windows.Forms.RadioButton()
        Me.rdbDisplayed = New System.Windows.Forms.RadioButton()
        Me.rdbAffected = New System.Windows.Forms.RadioButton()
        Me.rdbDisabled = New System.Windows.Forms.RadioButton()
        Me.tlpChangeInformation = New System.Windows.Forms.TableLayoutPanel()
        Me.lblChangeInformationPicture = New System.Windows.Forms.Label()
        Me.lblChangeInformationText = New System.Windows.Forms.Label()
        Me.lblWebServiceHeader = New System.Windows.Forms.Label()
        Me.lblWebServiceDefaultValue = New System.Windows.Forms.Label()
        Me.lblConfirmationLevel = New System.Windows.Forms.Label()
        Me.tlpContent.SuspendLayout()
        Me.pnlConfirmations.SuspendLayout()
        Me.tlpConfirmations.SuspendLayout()
        Me.tlpChangeInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtReadingConfirmationServiceUrl
        '
        resources.ApplyResources(Me.txtReadingConfirmationServiceUrl, "txtReadingConfirmationServiceUrl")
        Me.txtReadingConfirmationServiceUrl.Name = "txtReadingConfirmationServiceUrl"
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.lblImpactHeader, 0, 0)
        Me.tlpContent.Controls.Add(Me.pnlConfirmations, 0, 2)
        Me.tlpContent.Controls.Add(Me.tlpChangeInformation, 0, 3)
        Me.tlpContent.Controls.Add(Me.lblWebServiceHeader, 0, 4)
        Me.tlpContent.Controls.Add(Me.txtReadingConfirmationServiceUrl, 0, 5)
        Me.tlpContent.Controls.Add(Me.lblWebServiceDefaultValue, 0, 6)
        Me.tlpContent.Controls.Add(Me.lblConfirmationLevel, 0, 1)
        Me.tlpContent.Name = "tlpContent"
        '
        'lblImpactHeader
        '
        resources.ApplyResources(Me.lblImpactHeader, "lblImpactHeader")
        Me.lblImpactHeader.Name = "lblImpactHeader"
        '
        'pnlConfirmations
        '
        resources.ApplyResources(Me.pnlConfirmations, "pnlConfirmations")
        Me.pnlConfirmations.Controls.Add(Me.tlpConfirmations)
        Me.pnlConfirmations.Name = "pnlConfirmations"
        '
        'tlpConfirmations
        '
        resources.ApplyResources(Me.tlpConfirmations, "tlpConfirmations")
        Me.tlpConfirmations.Controls.Add(Me.rdbRead, 0, 1)
        Me.tlpConfirmations.Controls.Add(Me.rdbDisplayed, 0, 2)
        Me.tlpConfirmations.Controls.Add(Me.rdbAffected, 0, 3)
        Me.tlpConfirmations.Controls.Add(Me.rdbDisabled, 0, 0)
        Me.tlpConfirmations.Name = "tlpConfirmations"
        '
        'rdbRead
        '
        resources.ApplyResources(Me.rdbRead, "rdbRead")
        Me.rdbRead.Name = "rdbRead"
        Me.rdbRead.TabStop = True
        Me.rdbRead.UseVisualStyleBackColor = True
        '
        'rdbDisplayed
        '
        resources.ApplyResources(Me.rdbDisplayed, "rdbDisplayed")
        Me.rdbDisplayed.Name = "rdbDisplayed"
        Me.rdbDisplayed.TabStop = True
        Me.rdbDisplayed.UseVisualStyleBackColor = True
        '
        'rdbAffected
        '
        resources.ApplyResources(Me.rdbAffected, "rdbAffected")
        Me.rdbAffected.Name = "rdbAffected"
        Me.rdbAffected.TabStop = True
        Me.rdbAffected.UseVisualStyleBackColor = True
        '
        'rdbDisabled
        '
        resources.ApplyResources(Me.rdbDisabled, "rdbDisabled")
        Me.rdbDisabled.Name = "rdbDisabled"
        Me.rdbDisabled.TabStop = True
        Me.rdbDisabled.UseVisualStyleBackColor = True
        '
        'tlpChangeInformation
        '
        resources.ApplyResources(Me.tlpChangeInformation, "tlpChangeInformation")
        Me.tlpChangeInformation.BackColor = System.Drawing.SystemColors.Control
        Me.tlpChangeInformation.Controls.Add(Me.lblChangeInformationPicture, 0, 0)
        Me.tlpChangeInformation.Controls.Add(Me.lblChangeInformationText, 1, 0)
        Me.tlpChangeInformation.Name = "tlpChangeInformation"
        '
        'lblChangeInformationPicture
        '
        Me.lblChangeInformationPicture.Image = My.Resources.Resources.Information
        resources.ApplyResources(Me.lblChangeInformationPicture, "lblChangeInformationPicture")
        Me.lblChangeInformationPicture.Name = "lblChangeInformationPicture"
        '
        'lblChangeInformationText
        '
        resources.ApplyResources(Me.lblChangeInformationText, "lblChangeInformationText")
        Me.lblChangeInformationText.Name = "lblChangeInformationText"
        '
        'lblWebServiceHeader
        '
        resources.ApplyResources(Me.lblWebServiceHeader, "lblWebServiceHeader")
        Me.lblWebServiceHeader.Name = "lblWebServiceHeader"
        '
        'lblWebServiceDefaultValue
        '
        resources.ApplyResources(Me.lblWebServiceDefaultValue, "lblWebServiceDefaultValue")
        Me.lblWebServiceDefaultValue.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblWebServiceDefaultValue.Name = "lblWebServiceDefaultValue"
        '
        'lblConfirmationLevel
        '
        resources.ApplyResources(Me.lblConfirmationLevel, "lblConfirmationLevel")
        Me.lblConfirmationLevel.Name = "lblConfirmationLevel"
        '
        'ReadingConfirmationServiceSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.tlpContent)
        Me.Name = "ReadingConfirmationServiceSettings"
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.pnlConfirmations.ResumeLayout(False)
        Me.pnlConfirmations.PerformLayout()
        Me.tlpConfirmations.ResumeLayout(False)
        Me.tlpConfirmations.PerformLayout()
        Me.tlpChangeInformation.ResumeLayout(False)
        Me.tlpChangeInformation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtReadingConfirmationServiceUrl As EnhancedTextBox
    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents tlpConfirmations As TableLayoutPanel
    Friend WithEvents rdbDisplayed As RadioButton
    Friend WithEvents rdbAffected As RadioButton
    Friend WithEvents rdbRead As RadioButton
    Friend WithEvents pnlConfirmations As Panel
    Friend WithEvents lblImpactHeader As Label
    Friend WithEvents rdbDisabled As RadioButton
    Friend WithEvents tlpChangeInformation As TableLayoutPanel
    Friend WithEvents lblChangeInformationPicture As Label
    Friend WithEvents lblChangeInformationText As Label
    Friend WithEvents lblWebServiceHeader As Label
    Friend WithEvents lblWebServiceDefaultValue As Label
    Friend WithEvents lblConfirmationLevel As Label
End Class
