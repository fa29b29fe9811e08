''' <summary>
''' Radio button drawn as a flat, borderless button with no text, whose Image swaps between two
''' pictures by checked state. OnCheckedChanged picks ImageSelected or ImageDefault after the base
''' handling, so the picture follows every check change, including those caused by sibling buttons
''' in the same group.
''' </summary>
Public Class ImageRadioButton
    Inherits RadioButton

#Region "Properties"
    Private _imageSelected As Image
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property ImageSelected As Image
        Get
            Return _imageSelected
        End Get
        Set(value As Image)
            ' Setting this does not touch Image, so a new selected picture assigned while the
            ' button is already checked appears only after the next check change.
            _imageSelected = value
        End Set
    End Property

    Private _imageDefault As Image
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property ImageDefault As Image
        Get
            Return _imageDefault
        End Get
        Set(value As Image)
            _imageDefault = value

            ' The new picture is applied at once only when the button is unchecked; while it is
            ' checked, the selected picture stays visible.
            If Not Checked Then
                Image = _imageDefault
            End If
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        Me.Appearance = System.Windows.Forms.Appearance.Button
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FlatAppearance.BorderSize = 0
        Me.FlatAppearance.CheckedBackColor = Color.Transparent
        Me.FlatAppearance.MouseDownBackColor = Color.Transparent
        Me.FlatAppearance.MouseOverBackColor = Color.Transparent
        Me.Text = String.Empty
    End Sub
#End Region

#Region "Methods"
    Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
        MyBase.OnCheckedChanged(e)
        If Checked Then
            Image = _imageSelected
        Else
            Image = _imageDefault
        End If
    End Sub

#End Region
End Class
