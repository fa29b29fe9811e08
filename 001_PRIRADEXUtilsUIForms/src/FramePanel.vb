''' <summary>
''' Panel that paints solid border strips along whichever edges are flagged in Border, using
''' BorderColor and BorderWidth. Each property setter invalidates the control so that the next Paint
''' event redraws the frame. The constructor enables ResizeRedraw, so the right and bottom strips,
''' which are placed from the current Width and Height, follow every resize.
''' </summary>
Public Class FramePanel
    Inherits Panel

#Region "Properties"
    Private _borderColor As Color = SystemColors.ActiveBorder
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value
            Me.Invalidate()
        End Set
    End Property

    Private _borderWidth As Integer = 1
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property BorderWidth As Integer
        Get
            Return _borderWidth
        End Get
        Set(value As Integer)
            _borderWidth = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Border holds flags, not a single side: any mix of Left, Top, Right and Bottom is allowed,
    ''' and each flag that is set adds one strip. The default draws all four.
    ''' </summary>
    Private _border As AnchorStyles = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property Border As AnchorStyles
        Get
            Return _border
        End Get
        Set(value As AnchorStyles)
            _border = value
            Me.Invalidate()
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        ' Without ResizeRedraw, a resize would repaint only the newly exposed area, leaving the
        ' old right and bottom strips in the middle of the panel.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
#End Region

#Region "Methods"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub FramePanel_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Using brush As New SolidBrush(_borderColor)
            If (_border And AnchorStyles.Left) = AnchorStyles.Left Then
                e.Graphics.FillRectangle(brush, 0, 0, _borderWidth, Me.Height)
            End If

            If (_border And AnchorStyles.Top) = AnchorStyles.Top Then
                e.Graphics.FillRectangle(brush, 0, 0, Me.Width, _borderWidth)
            End If

            If (_border And AnchorStyles.Right) = AnchorStyles.Right Then
                ' The strip is measured back from the right edge: with Width 100 and BorderWidth 2
                ' it covers x 98 to 99. Strips overlap at the corners, which does no harm because
                ' they share one brush.
                e.Graphics.FillRectangle(brush, Me.Width - _borderWidth, 0, _borderWidth, Me.Height)
            End If

            If (_border And AnchorStyles.Bottom) = AnchorStyles.Bottom Then
                e.Graphics.FillRectangle(brush, 0, Me.Height - _borderWidth, Me.Width, _borderWidth)
            End If
        End Using
    End Sub
#End Region
End Class
