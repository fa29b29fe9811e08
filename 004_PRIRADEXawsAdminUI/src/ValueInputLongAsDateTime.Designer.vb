<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueInputLongAsDateTime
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValueInputLongAsDateTime))
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.rdbDate = New System.Windows.Forms.RadioButton()
        Me.rdbZero = New System.Windows.Forms.RadioButton()
        Me.rdbNever = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Value = New Date(2014, 8, 26, 15, 54, 0, 0)
        '
        'rdbDate
        '
        resources.ApplyResources(Me.rdbDate, "rdbDate")
        Me.rdbDate.Name = "rdbDate"
        Me.rdbDate.UseVisualStyleBackColor = True
        '
        'rdbZero
        '
        resources.ApplyResources(Me.rdbZero, "rdbZero")
        Me.rdbZero.Checked = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.rdbZero, 2)
        Me.rdbZero.Name = "rdbZero"
        Me.rdbZero.TabStop = True
        Me.rdbZero.UseVisualStyleBackColor = True
        '
        'rdbNever
        '
        resources.ApplyResources(Me.rdbNever, "rdbNever")
        Me.TableLayoutPanel1.SetColumnSpan(Me.rdbNever, 2)
        Me.rdbNever.Name = "rdbNever"
        Me.rdbNever.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.rdbDate, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dtpDate, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rdbNever, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.rdbZero, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'ValueInputLongAsDateTime
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(0, 77)
        Me.Name = "ValueInputLongAsDateTime"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dtpDate As DateTimePicker
    Friend WithEvents rdbDate As RadioButton
    Friend WithEvents rdbZero As RadioButton
    Friend WithEvents rdbNever As RadioButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class
