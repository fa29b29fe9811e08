<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateTimeFragmentManipulator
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateTimeFragmentManipulator))
        Me.tlpManipulation = New System.Windows.Forms.TableLayoutPanel
        Me.rdbFixValue = New System.Windows.Forms.RadioButton
        Me.tlpManipulationValue = New System.Windows.Forms.TableLayoutPanel
        Me.btnDecrement = New System.Windows.Forms.Button
        Me.btnIncrement = New System.Windows.Forms.Button
        Me.txtManipulationValue = New EnhancedTextBox
        Me.rdbDynamicValue = New System.Windows.Forms.RadioButton
        Me.rdbEndOfMonth = New System.Windows.Forms.RadioButton
        Me.cmbEndOfMonth = New System.Windows.Forms.ComboBox
        Me.tlpActions = New System.Windows.Forms.TableLayoutPanel
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.errorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.frpContent = New PRIRADEX.Utils.UI.Forms.FramePanel
        Me.tlpManipulation.SuspendLayout()
        Me.tlpManipulationValue.SuspendLayout()
        Me.tlpActions.SuspendLayout()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frpContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpManipulation
        '
        resources.ApplyResources(Me.tlpManipulation, "tlpManipulation")
        Me.tlpManipulation.Controls.Add(Me.rdbFixValue, 1, 0)
        Me.tlpManipulation.Controls.Add(Me.tlpManipulationValue, 0, 2)
        Me.tlpManipulation.Controls.Add(Me.rdbDynamicValue, 0, 0)
        Me.tlpManipulation.Controls.Add(Me.rdbEndOfMonth, 2, 0)
        Me.tlpManipulation.Controls.Add(Me.cmbEndOfMonth, 0, 1)
        Me.tlpManipulation.Controls.Add(Me.tlpActions, 0, 3)
        Me.tlpManipulation.Name = "tlpManipulation"
        '
        'rdbFixValue
        '
        resources.ApplyResources(Me.rdbFixValue, "rdbFixValue")
        Me.rdbFixValue.Name = "rdbFixValue"
        Me.rdbFixValue.UseVisualStyleBackColor = True
        '
        'tlpManipulationValue
        '
        resources.ApplyResources(Me.tlpManipulationValue, "tlpManipulationValue")
        Me.tlpManipulation.SetColumnSpan(Me.tlpManipulationValue, 2)
        Me.tlpManipulationValue.Controls.Add(Me.btnDecrement, 0, 0)
        Me.tlpManipulationValue.Controls.Add(Me.btnIncrement, 2, 0)
        Me.tlpManipulationValue.Controls.Add(Me.txtManipulationValue, 1, 0)
        Me.tlpManipulationValue.Name = "tlpManipulationValue"
        '
        'btnDecrement
        '
        resources.ApplyResources(Me.btnDecrement, "btnDecrement")
        Me.btnDecrement.FlatAppearance.BorderSize = 0
        Me.btnDecrement.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Minus
        Me.btnDecrement.Name = "btnDecrement"
        Me.btnDecrement.UseVisualStyleBackColor = True
        '
        'btnIncrement
        '
        resources.ApplyResources(Me.btnIncrement, "btnIncrement")
        Me.btnIncrement.FlatAppearance.BorderSize = 0
        Me.btnIncrement.Image = Global.PRIRADEX.aws.Admin.UI.My.Resources.Resources.Plus
        Me.btnIncrement.Name = "btnIncrement"
        Me.btnIncrement.UseVisualStyleBackColor = True
        '
        'txtManipulationValue
        '
        resources.ApplyResources(Me.txtManipulationValue, "txtManipulationValue")
        Me.txtManipulationValue.Name = "txtManipulationValue"
        '
        'rdbDynamicValue
        '
        resources.ApplyResources(Me.rdbDynamicValue, "rdbDynamicValue")
        Me.rdbDynamicValue.Checked = True
        Me.rdbDynamicValue.Name = "rdbDynamicValue"
        Me.rdbDynamicValue.TabStop = True
        Me.rdbDynamicValue.UseVisualStyleBackColor = True
        '
        'rdbEndOfMonth
        '
        resources.ApplyResources(Me.rdbEndOfMonth, "rdbEndOfMonth")
        Me.rdbEndOfMonth.Name = "rdbEndOfMonth"
        Me.rdbEndOfMonth.UseVisualStyleBackColor = True
        '
        'cmbEndOfMonth
        '
        Me.tlpManipulation.SetColumnSpan(Me.cmbEndOfMonth, 2)
        Me.cmbEndOfMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEndOfMonth.FormattingEnabled = True
        resources.ApplyResources(Me.cmbEndOfMonth, "cmbEndOfMonth")
        Me.cmbEndOfMonth.Name = "cmbEndOfMonth"
        '
        'tlpActions
        '
        resources.ApplyResources(Me.tlpActions, "tlpActions")
        Me.tlpManipulation.SetColumnSpan(Me.tlpActions, 3)
        Me.tlpActions.Controls.Add(Me.btnReset, 0, 0)
        Me.tlpActions.Controls.Add(Me.btnApply, 1, 0)
        Me.tlpActions.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpActions.Name = "tlpActions"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'errorProvider
        '
        Me.errorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errorProvider.ContainerControl = Me
        resources.ApplyResources(Me.errorProvider, "errorProvider")
        '
        'frpContent
        '
        resources.ApplyResources(Me.frpContent, "frpContent")
        Me.frpContent.Border = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frpContent.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.frpContent.BorderWidth = 1
        Me.frpContent.Controls.Add(Me.tlpManipulation)
        Me.frpContent.Name = "frpContent"
        '
        'DateTimeFragmentManipulator
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.frpContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DateTimeFragmentManipulator"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.tlpManipulation.ResumeLayout(False)
        Me.tlpManipulation.PerformLayout()
        Me.tlpManipulationValue.ResumeLayout(False)
        Me.tlpManipulationValue.PerformLayout()
        Me.tlpActions.ResumeLayout(False)
        Me.tlpActions.PerformLayout()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frpContent.ResumeLayout(False)
        Me.frpContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents tlpManipulation As System.Windows.Forms.TableLayoutPanel
    Private WithEvents rdbFixValue As System.Windows.Forms.RadioButton
    Private WithEvents tlpManipulationValue As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnDecrement As System.Windows.Forms.Button
    Private WithEvents btnIncrement As System.Windows.Forms.Button
    Private WithEvents txtManipulationValue As EnhancedTextBox
    Private WithEvents rdbDynamicValue As System.Windows.Forms.RadioButton
    Private WithEvents rdbEndOfMonth As System.Windows.Forms.RadioButton
    Friend WithEvents cmbEndOfMonth As System.Windows.Forms.ComboBox
    Friend WithEvents tlpActions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents errorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents frpContent As PRIRADEX.Utils.UI.Forms.FramePanel
End Class
