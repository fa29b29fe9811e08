<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueInputContainer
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.inputAttributeValueString = New PRIRADEX.aws.Admin.UI.ValueInputString()
        Me.inputAttributeValueInteger = New PRIRADEX.aws.Admin.UI.ValueInputInteger()
        Me.inputAttributeValueDateTime = New PRIRADEX.aws.Admin.UI.ValueInputDateTime()
        Me.inputAttributeValueLong = New PRIRADEX.aws.Admin.UI.ValueInputLong()
        Me.inputAttributeValueLongAsDateTime = New PRIRADEX.aws.Admin.UI.ValueInputLongAsDateTime()
        Me.inputAttributeValueBoolean = New PRIRADEX.aws.Admin.UI.ValueInputBoolean()
        Me.inputAttributeValueDecimal = New PRIRADEX.aws.Admin.UI.ValueInputDecimal()
        Me.inputAttributeValueDouble = New PRIRADEX.aws.Admin.UI.ValueInputDouble()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.inputAttributeValueString, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.inputAttributeValueInteger, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.inputAttributeValueDateTime, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.inputAttributeValueLong, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.inputAttributeValueLongAsDateTime, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.inputAttributeValueBoolean, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.inputAttributeValueDecimal, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.inputAttributeValueDouble, 0, 7)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(180, 231)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'inputAttributeValueString
        '
        Me.inputAttributeValueString.AutoSize = True
        Me.inputAttributeValueString.BackColor = System.Drawing.SystemColors.Window
        Me.inputAttributeValueString.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inputAttributeValueString.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputAttributeValueString.IsBinary = False
        Me.inputAttributeValueString.Location = New System.Drawing.Point(0, 0)
        Me.inputAttributeValueString.Margin = New System.Windows.Forms.Padding(0)
        Me.inputAttributeValueString.MinimumSize = New System.Drawing.Size(0, 22)
        Me.inputAttributeValueString.Name = "inputAttributeValueString"
        Me.inputAttributeValueString.Size = New System.Drawing.Size(180, 22)
        Me.inputAttributeValueString.TabIndex = 0
        Me.inputAttributeValueString.Value = ""
        Me.inputAttributeValueString.Visible = False
        '
        'inputAttributeValueInteger
        '
        Me.inputAttributeValueInteger.AutoSize = True
        Me.inputAttributeValueInteger.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputAttributeValueInteger.Location = New System.Drawing.Point(0, 99)
        Me.inputAttributeValueInteger.Margin = New System.Windows.Forms.Padding(0)
        Me.inputAttributeValueInteger.MinimumSize = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueInteger.Name = "inputAttributeValueInteger"
        Me.inputAttributeValueInteger.Size = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueInteger.TabIndex = 2
        Me.inputAttributeValueInteger.Value = 0
        Me.inputAttributeValueInteger.Visible = False
        '
        'inputAttributeValueDateTime
        '
        Me.inputAttributeValueDateTime.AutoSize = True
        Me.inputAttributeValueDateTime.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputAttributeValueDateTime.IsGeneralizedTime = True
        Me.inputAttributeValueDateTime.Location = New System.Drawing.Point(0, 121)
        Me.inputAttributeValueDateTime.Margin = New System.Windows.Forms.Padding(0)
        Me.inputAttributeValueDateTime.MinimumSize = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueDateTime.Name = "inputAttributeValueDateTime"
        Me.inputAttributeValueDateTime.Size = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueDateTime.TabIndex = 3
        Me.inputAttributeValueDateTime.Value = New Date(2022, 2, 28, 14, 18, 7, 495)
        Me.inputAttributeValueDateTime.Visible = False
        '
        'inputAttributeValueLong
        '
        Me.inputAttributeValueLong.AutoSize = True
        Me.inputAttributeValueLong.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputAttributeValueLong.Location = New System.Drawing.Point(0, 143)
        Me.inputAttributeValueLong.Margin = New System.Windows.Forms.Padding(0)
        Me.inputAttributeValueLong.MinimumSize = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueLong.Name = "inputAttributeValueLong"
        Me.inputAttributeValueLong.Size = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueLong.TabIndex = 4
        Me.inputAttributeValueLong.Value = CType(0, Long)
        Me.inputAttributeValueLong.Visible = False
        '
        'inputAttributeValueLongAsDateTime
        '
        Me.inputAttributeValueLongAsDateTime.AutoSize = True
        Me.inputAttributeValueLongAsDateTime.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputAttributeValueLongAsDateTime.Location = New System.Drawing.Point(0, 22)
        Me.inputAttributeValueLongAsDateTime.Margin = New System.Windows.Forms.Padding(0)
        Me.inputAttributeValueLongAsDateTime.MinimumSize = New System.Drawing.Size(180, 77)
        Me.inputAttributeValueLongAsDateTime.Name = "inputAttributeValueLongAsDateTime"
        Me.inputAttributeValueLongAsDateTime.Size = New System.Drawing.Size(180, 77)
        Me.inputAttributeValueLongAsDateTime.TabIndex = 1
        Me.inputAttributeValueLongAsDateTime.Value = CType(0, Long)
        Me.inputAttributeValueLongAsDateTime.Visible = False
        '
        'inputAttributeValueBoolean
        '
        Me.inputAttributeValueBoolean.AutoSize = True
        Me.inputAttributeValueBoolean.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputAttributeValueBoolean.Location = New System.Drawing.Point(0, 165)
        Me.inputAttributeValueBoolean.Margin = New System.Windows.Forms.Padding(0)
        Me.inputAttributeValueBoolean.MinimumSize = New System.Drawing.Size(52, 22)
        Me.inputAttributeValueBoolean.Name = "inputAttributeValueBoolean"
        Me.inputAttributeValueBoolean.Size = New System.Drawing.Size(52, 22)
        Me.inputAttributeValueBoolean.TabIndex = 5
        Me.inputAttributeValueBoolean.Value = True
        Me.inputAttributeValueBoolean.Visible = False
        '
        'inputAttributeValueDecimal
        '
        Me.inputAttributeValueDecimal.AutoSize = True
        Me.inputAttributeValueDecimal.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputAttributeValueDecimal.Location = New System.Drawing.Point(0, 187)
        Me.inputAttributeValueDecimal.Margin = New System.Windows.Forms.Padding(0)
        Me.inputAttributeValueDecimal.MinimumSize = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueDecimal.Name = "inputAttributeValueDecimal"
        Me.inputAttributeValueDecimal.Size = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueDecimal.TabIndex = 6
        Me.inputAttributeValueDecimal.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inputAttributeValueDecimal.Visible = False
        '
        'inputAttributeValueDouble
        '
        Me.inputAttributeValueDouble.AutoSize = True
        Me.inputAttributeValueDouble.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.inputAttributeValueDouble.Location = New System.Drawing.Point(0, 209)
        Me.inputAttributeValueDouble.Margin = New System.Windows.Forms.Padding(0)
        Me.inputAttributeValueDouble.MinimumSize = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueDouble.Name = "inputAttributeValueDouble"
        Me.inputAttributeValueDouble.Size = New System.Drawing.Size(157, 22)
        Me.inputAttributeValueDouble.TabIndex = 7
        Me.inputAttributeValueDouble.Value = 0R
        Me.inputAttributeValueDouble.Visible = False
        '
        'ValueInputContainer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(10, 0)
        Me.Name = "ValueInputContainer"
        Me.Size = New System.Drawing.Size(180, 231)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents inputAttributeValueInteger As ValueInputInteger
    Friend WithEvents inputAttributeValueDateTime As ValueInputDateTime
    Friend WithEvents inputAttributeValueLong As ValueInputLong
    Friend WithEvents inputAttributeValueBoolean As ValueInputBoolean
    Friend WithEvents inputAttributeValueLongAsDateTime As ValueInputLongAsDateTime
    Friend WithEvents inputAttributeValueString As ValueInputString
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents inputAttributeValueDecimal As ValueInputDecimal
    Friend WithEvents inputAttributeValueDouble As ValueInputDouble
End Class
