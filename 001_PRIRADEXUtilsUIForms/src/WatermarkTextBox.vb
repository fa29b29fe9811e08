Imports System.ComponentModel

''' <summary>
''' Text box that shows a child label as a placeholder while its text is empty.
''' </summary>
Public Class WatermarkTextBox
    Inherits TextBox

#Region "Properties"
    ''' <summary>
    ''' The label is a child of the text box and lies over its client area.
    ''' </summary>
    Private WithEvents _watermark As New System.Windows.Forms.Label()

    <Browsable(False)> _
    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return Text.Length = 0
        End Get
    End Property

    <Browsable(True)> _
    <Category("Appearance")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property FontWatermark As Font
        Get
            Return _watermark.Font
        End Get
        Set(value As Font)
            _watermark.Font = value
        End Set
    End Property

    <Browsable(True)> _
    <Category("Appearance")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property ForeColorWatermark As Color
        Get
            Return _watermark.ForeColor
        End Get
        Set(value As Color)
            _watermark.ForeColor = value
        End Set
    End Property

    <Browsable(True)> _
    <Category("Appearance")> _
    <Localizable(True)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property TextWatermark As String
        Get
            Return _watermark.Text
        End Get
        Set(value As String)
            _watermark.Text = value
        End Set
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' A click on the label would not reach the text box, so focus is moved to it here.
    ''' </summary>
    Private Sub Watermark_Click(sender As Object, e As EventArgs) Handles _watermark.Click
        Me.Focus()
    End Sub

    ''' <summary>
    ''' AutoSize changes the label width with its text, so it must be realigned.
    ''' </summary>
    Private Sub Watermark_TextChanged(sender As Object, e As EventArgs) Handles _watermark.TextChanged
        AlignWatermark()
    End Sub
#End Region

#Region "Methods"
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        _watermark.ForeColor = SystemColors.GrayText
        _watermark.AutoSize = True
        _watermark.Cursor = Me.Cursor
        _watermark.BackColor = Color.Transparent
        Controls.Add(_watermark)
    End Sub

    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        AlignWatermark()
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        _watermark.Visible = (Text.Length = 0)
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' A disabled box never shows the watermark; enabling it shows it again only when the text
        ' is empty.
        _watermark.Visible = (Enabled AndAlso Text.Length = 0)
    End Sub

    Private Sub AlignWatermark()
        If Multiline Then
            ' Centred both ways. With a 200 x 60 box and an 80 x 14 label the location is (60,
            ' 23).
            _watermark.Location = New Point((CInt((Me.Width / 2)) - (CInt((_watermark.Width / 2)))), ((CInt((Me.Height / 2)) - (CInt((_watermark.Height / 2))))))
        Else
            ' Five pixels from the left, centred vertically, then raised 4 pixels. CInt rounds
            ' halves to even, so with height 20 and label height 13 this gives 10 - 6 - 4 = 0.
            _watermark.Location = New Point(5, CInt((Me.Height / 2)) - (CInt((_watermark.Height / 2))) - 4)
        End If
    End Sub
#End Region
End Class
