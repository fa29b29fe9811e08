Imports PRIRADEX.aws.Admin.Core
Imports System.ComponentModel

''' <summary>
''' A horizontal bar of nested shares, e.g. of the clients a message affected: the share that
''' read it inside the share that displayed it inside the affected ones. The first entry is drawn
''' in BaseColor, each following one lightened by ColorLighteningPercent; the rest of the bar is
''' EmptyColor.
''' </summary>
Public Class BarChart
    Inherits Control

    ''' <summary>
    ''' One share of the bar, from 0 to 1.
    ''' </summary>
    Public Structure ChartEntry
        Public ReadOnly Property Value As Double

        Public Sub New(value As Double)
            _Value = Math.Max(0, Math.Min(1, value))
        End Sub
    End Structure

    Private _values As ChartEntry()
    Private _baseColor As Color = ColorTranslator.FromHtml("#6492BF")
    Private _emptyColor As Color = ColorTranslator.FromHtml("#F4F4F4")
    Private _colorLighteningPercent As Single = 0.5F
    Private _chartHeight As Integer = 9

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    <DefaultValue(GetType(AutoSizeMode), "GrowOnly")>
    Public Property AutoSizeMode As AutoSizeMode = AutoSizeMode.GrowOnly

    Public Property Values As ChartEntry()
        Get
            Return _values
        End Get
        Set(value As ChartEntry())
            _values = value
            Invalidate()
        End Set
    End Property

    Public Property BaseColor As Color
        Get
            Return _baseColor
        End Get
        Set(value As Color)
            _baseColor = value
            Invalidate()
        End Set
    End Property

    Public Property EmptyColor As Color
        Get
            Return _emptyColor
        End Get
        Set(value As Color)
            _emptyColor = value
            Invalidate()
        End Set
    End Property

    Public Property ColorLighteningPercent As Single
        Get
            Return _colorLighteningPercent
        End Get
        Set(value As Single)
            _colorLighteningPercent = value
            Invalidate()
        End Set
    End Property

    Public Property ChartHeight As Integer
        Get
            Return _chartHeight
        End Get
        Set(value As Integer)
            _chartHeight = value
            If AutoSize Then Height = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The shares of an impact for the confirmation the group requires: read and displayed (Read),
    ''' displayed (Displayed), or none, each of the affected clients.
    ''' </summary>
    Public Shared Function CreateChartEntries(impact As Impact, requiredConfirmation As ConfirmationType) As ChartEntry()
        If impact Is Nothing OrElse impact.AffectedCount <= 0 Then Return {}
        Dim total As Double = impact.AffectedCount
        Select Case requiredConfirmation
            Case ConfirmationType.Read
                Return {New ChartEntry(impact.ReadCount / total), New ChartEntry(impact.DisplayedCount / total)}
            Case ConfirmationType.Displayed
                Return {New ChartEntry(impact.DisplayedCount / total)}
            Case Else
                Return {}
        End Select
    End Function

    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
        Return New Size(Math.Max(1, proposedSize.Width), _chartHeight)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim bar As New Rectangle(0, Math.Max(0, (Height - _chartHeight) \ 2), Width, Math.Min(Height, _chartHeight))
        Using brush As New SolidBrush(_emptyColor)
            e.Graphics.FillRectangle(brush, bar)
        End Using
        If _values Is Nothing Then Return

        ' The widest share is drawn first, so the smaller ones lie on top of it.
        Dim entries = _values.Select(Function(v, i) New With {.Value = v.Value, .Index = i}).OrderByDescending(Function(x) x.Value).ToList
        For Each entry In entries
            Using brush As New SolidBrush(Lighten(_baseColor, entry.Index * _colorLighteningPercent))
                e.Graphics.FillRectangle(brush, New Rectangle(bar.X, bar.Y, CInt(bar.Width * entry.Value), bar.Height))
            End Using
        Next
    End Sub

    Private Shared Function Lighten(color As Color, percent As Single) As Color
        percent = Math.Max(0, Math.Min(1, percent))
        Return Color.FromArgb(color.A,
                              CInt(color.R + (255 - color.R) * percent),
                              CInt(color.G + (255 - color.G) * percent),
                              CInt(color.B + (255 - color.B) * percent))
    End Function
End Class
