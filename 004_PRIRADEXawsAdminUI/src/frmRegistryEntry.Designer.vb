<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRegistryEntry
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
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblHive = New System.Windows.Forms.Label()
        Me.cbxHive = New System.Windows.Forms.ComboBox()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.lblComparisonType = New System.Windows.Forms.Label()
        Me.cbxComparisonType = New System.Windows.Forms.ComboBox()
        Me.lblValueName = New System.Windows.Forms.Label()
        Me.txtValueName = New System.Windows.Forms.TextBox()
        Me.lblValueType = New System.Windows.Forms.Label()
        Me.cbxValueType = New System.Windows.Forms.ComboBox()
        Me.lblValueComparisonType = New System.Windows.Forms.Label()
        Me.cbxValueComparisonType = New System.Windows.Forms.ComboBox()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = My.Resources.Common_Name
        Me.txtName.Location = New System.Drawing.Point(150, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(318, 23)
        Me.txtName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblHive.AutoSize = True
        Me.lblHive.Location = New System.Drawing.Point(12, 45)
        Me.lblHive.Name = "lblHive"
        Me.lblHive.Text = "Hive:"
        Me.cbxHive.Location = New System.Drawing.Point(150, 42)
        Me.cbxHive.Name = "cbxHive"
        Me.cbxHive.Size = New System.Drawing.Size(318, 23)
        Me.cbxHive.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxHive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(12, 75)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Text = "Key path:"
        Me.txtPath.Location = New System.Drawing.Point(150, 72)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(318, 23)
        Me.txtPath.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblComparisonType.AutoSize = True
        Me.lblComparisonType.Location = New System.Drawing.Point(12, 105)
        Me.lblComparisonType.Name = "lblComparisonType"
        Me.lblComparisonType.Text = "Comparison:"
        Me.cbxComparisonType.Location = New System.Drawing.Point(150, 102)
        Me.cbxComparisonType.Name = "cbxComparisonType"
        Me.cbxComparisonType.Size = New System.Drawing.Size(318, 23)
        Me.cbxComparisonType.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxComparisonType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblValueName.AutoSize = True
        Me.lblValueName.Location = New System.Drawing.Point(12, 135)
        Me.lblValueName.Name = "lblValueName"
        Me.lblValueName.Text = "Value name:"
        Me.txtValueName.Location = New System.Drawing.Point(150, 132)
        Me.txtValueName.Name = "txtValueName"
        Me.txtValueName.Size = New System.Drawing.Size(318, 23)
        Me.txtValueName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblValueType.AutoSize = True
        Me.lblValueType.Location = New System.Drawing.Point(12, 165)
        Me.lblValueType.Name = "lblValueType"
        Me.lblValueType.Text = "Value type:"
        Me.cbxValueType.Location = New System.Drawing.Point(150, 162)
        Me.cbxValueType.Name = "cbxValueType"
        Me.cbxValueType.Size = New System.Drawing.Size(318, 23)
        Me.cbxValueType.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxValueType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblValueComparisonType.AutoSize = True
        Me.lblValueComparisonType.Location = New System.Drawing.Point(12, 195)
        Me.lblValueComparisonType.Name = "lblValueComparisonType"
        Me.lblValueComparisonType.Text = "Value comparison:"
        Me.cbxValueComparisonType.Location = New System.Drawing.Point(150, 192)
        Me.cbxValueComparisonType.Name = "cbxValueComparisonType"
        Me.cbxValueComparisonType.Size = New System.Drawing.Size(318, 23)
        Me.cbxValueComparisonType.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxValueComparisonType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblValue.AutoSize = True
        Me.lblValue.Location = New System.Drawing.Point(12, 225)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Text = "Value:"
        Me.txtValue.Location = New System.Drawing.Point(150, 222)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(318, 23)
        Me.txtValue.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(12, 255)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Text = "Description:"
        Me.txtDescription.Location = New System.Drawing.Point(150, 252)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(318, 70)
        Me.txtDescription.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(312, 337)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(393, 337)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 372)
        Me.MinimumSize = New System.Drawing.Size(240, 226)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmRegistryEntry"
        Me.Text = My.Resources.frmRegistryEntry_Title_Create
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblHive)
        Me.Controls.Add(Me.cbxHive)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.lblComparisonType)
        Me.Controls.Add(Me.cbxComparisonType)
        Me.Controls.Add(Me.lblValueName)
        Me.Controls.Add(Me.txtValueName)
        Me.Controls.Add(Me.lblValueType)
        Me.Controls.Add(Me.cbxValueType)
        Me.Controls.Add(Me.lblValueComparisonType)
        Me.Controls.Add(Me.cbxValueComparisonType)
        Me.Controls.Add(Me.lblValue)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblHive As System.Windows.Forms.Label
    Friend WithEvents cbxHive As System.Windows.Forms.ComboBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblComparisonType As System.Windows.Forms.Label
    Friend WithEvents cbxComparisonType As System.Windows.Forms.ComboBox
    Friend WithEvents lblValueName As System.Windows.Forms.Label
    Friend WithEvents txtValueName As System.Windows.Forms.TextBox
    Friend WithEvents lblValueType As System.Windows.Forms.Label
    Friend WithEvents cbxValueType As System.Windows.Forms.ComboBox
    Friend WithEvents lblValueComparisonType As System.Windows.Forms.Label
    Friend WithEvents cbxValueComparisonType As System.Windows.Forms.ComboBox
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
