<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemarkShiftStartTime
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemarkShiftStartTime))
        Me.cbxOffsets = New System.Windows.Forms.ComboBox()
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnChangeDate = New System.Windows.Forms.Button()
        Me.rdbShiftByOffset = New System.Windows.Forms.RadioButton()
        Me.rdbShiftToDateTime = New System.Windows.Forms.RadioButton()
        Me.lnkHelp = New PRIRADEX.aws.Admin.UI.HelpLink()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbxOffsets
        '
        Me.cbxOffsets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOffsets.FormattingEnabled = True
        resources.ApplyResources(Me.cbxOffsets, "cbxOffsets")
        Me.cbxOffsets.Name = "cbxOffsets"
        '
        'dtpStartTime
        '
        resources.ApplyResources(Me.dtpStartTime, "dtpStartTime")
        Me.dtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartTime.Name = "dtpStartTime"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnChangeDate
        '
        resources.ApplyResources(Me.btnChangeDate, "btnChangeDate")
        Me.btnChangeDate.BackColor = System.Drawing.SystemColors.Control
        Me.btnChangeDate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChangeDate.Name = "btnChangeDate"
        Me.btnChangeDate.UseVisualStyleBackColor = True
        '
        'rdbShiftByOffset
        '
        resources.ApplyResources(Me.rdbShiftByOffset, "rdbShiftByOffset")
        Me.rdbShiftByOffset.Checked = True
        Me.rdbShiftByOffset.Name = "rdbShiftByOffset"
        Me.rdbShiftByOffset.TabStop = True
        Me.rdbShiftByOffset.UseVisualStyleBackColor = True
        '
        'rdbShiftToDateTime
        '
        resources.ApplyResources(Me.rdbShiftToDateTime, "rdbShiftToDateTime")
        Me.rdbShiftToDateTime.Name = "rdbShiftToDateTime"
        Me.rdbShiftToDateTime.UseVisualStyleBackColor = True
        '
        'lnkHelp
        '
        resources.ApplyResources(Me.lnkHelp, "lnkHelp")
        Me.lnkHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Target = Admin.Core.Help.HelpLinkType.RemarkShiftStartTime
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lnkHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnChangeDate)
        Me.Panel1.Name = "Panel1"
        '
        'frmRemarkShiftStartTime
        '
        Me.AcceptButton = Me.btnChangeDate
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.rdbShiftToDateTime)
        Me.Controls.Add(Me.dtpStartTime)
        Me.Controls.Add(Me.rdbShiftByOffset)
        Me.Controls.Add(Me.cbxOffsets)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRemarkShiftStartTime"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbxOffsets As System.Windows.Forms.ComboBox
    Friend WithEvents dtpStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnChangeDate As System.Windows.Forms.Button
    Friend WithEvents rdbShiftByOffset As System.Windows.Forms.RadioButton
    Friend WithEvents rdbShiftToDateTime As System.Windows.Forms.RadioButton
    Friend WithEvents lnkHelp As PRIRADEX.aws.Admin.UI.HelpLink
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
