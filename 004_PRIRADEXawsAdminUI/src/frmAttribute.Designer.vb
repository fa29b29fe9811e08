<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAttribute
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
        Me.lblSource = New System.Windows.Forms.Label()
        Me.cbxSource = New System.Windows.Forms.ComboBox()
        Me.lblObjectType = New System.Windows.Forms.Label()
        Me.cbxObjectType = New System.Windows.Forms.ComboBox()
        Me.lblAttributeName = New System.Windows.Forms.Label()
        Me.txtAttributeName = New System.Windows.Forms.TextBox()
        Me.lblComparisonType = New System.Windows.Forms.Label()
        Me.cbxComparisonType = New System.Windows.Forms.ComboBox()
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
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(12, 45)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Text = "Directory service:"
        Me.cbxSource.Location = New System.Drawing.Point(150, 42)
        Me.cbxSource.Name = "cbxSource"
        Me.cbxSource.Size = New System.Drawing.Size(318, 23)
        Me.cbxSource.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblObjectType.AutoSize = True
        Me.lblObjectType.Location = New System.Drawing.Point(12, 75)
        Me.lblObjectType.Name = "lblObjectType"
        Me.lblObjectType.Text = "Object type:"
        Me.cbxObjectType.Location = New System.Drawing.Point(150, 72)
        Me.cbxObjectType.Name = "cbxObjectType"
        Me.cbxObjectType.Size = New System.Drawing.Size(318, 23)
        Me.cbxObjectType.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxObjectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblAttributeName.AutoSize = True
        Me.lblAttributeName.Location = New System.Drawing.Point(12, 105)
        Me.lblAttributeName.Name = "lblAttributeName"
        Me.lblAttributeName.Text = "Attribute:"
        Me.txtAttributeName.Location = New System.Drawing.Point(150, 102)
        Me.txtAttributeName.Name = "txtAttributeName"
        Me.txtAttributeName.Size = New System.Drawing.Size(318, 23)
        Me.txtAttributeName.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblComparisonType.AutoSize = True
        Me.lblComparisonType.Location = New System.Drawing.Point(12, 135)
        Me.lblComparisonType.Name = "lblComparisonType"
        Me.lblComparisonType.Text = "Comparison:"
        Me.cbxComparisonType.Location = New System.Drawing.Point(150, 132)
        Me.cbxComparisonType.Name = "cbxComparisonType"
        Me.cbxComparisonType.Size = New System.Drawing.Size(318, 23)
        Me.cbxComparisonType.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbxComparisonType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblValue.AutoSize = True
        Me.lblValue.Location = New System.Drawing.Point(12, 165)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Text = My.Resources.frmAttribute_ValueCaption_WithoutType
        Me.txtValue.Location = New System.Drawing.Point(150, 162)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(318, 23)
        Me.txtValue.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(12, 195)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Text = "Description:"
        Me.txtDescription.Location = New System.Drawing.Point(150, 192)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(318, 70)
        Me.txtDescription.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(312, 277)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.Text = My.Resources.Common_Save
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(393, 277)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 312)
        Me.MinimumSize = New System.Drawing.Size(240, 196)
        Me.CancelButton = Me.btnCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmAttribute"
        Me.Text = My.Resources.frmAttribute_Title_CreateAttribute
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.cbxSource)
        Me.Controls.Add(Me.lblObjectType)
        Me.Controls.Add(Me.cbxObjectType)
        Me.Controls.Add(Me.lblAttributeName)
        Me.Controls.Add(Me.txtAttributeName)
        Me.Controls.Add(Me.lblComparisonType)
        Me.Controls.Add(Me.cbxComparisonType)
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
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents cbxSource As System.Windows.Forms.ComboBox
    Friend WithEvents lblObjectType As System.Windows.Forms.Label
    Friend WithEvents cbxObjectType As System.Windows.Forms.ComboBox
    Friend WithEvents lblAttributeName As System.Windows.Forms.Label
    Friend WithEvents txtAttributeName As System.Windows.Forms.TextBox
    Friend WithEvents lblComparisonType As System.Windows.Forms.Label
    Friend WithEvents cbxComparisonType As System.Windows.Forms.ComboBox
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
