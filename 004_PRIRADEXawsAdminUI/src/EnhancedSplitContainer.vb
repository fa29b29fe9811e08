' Draws a splitter whose bar shows a grip of three small dots near its top edge. The dots are
' painted after the base painting so they appear over the splitter.
Imports System.Drawing.Drawing2D

Public Class EnhancedSplitContainer
    Inherits SplitContainer

#Region "Drawing"
    <System.Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        DrawResizeGrip(e.Graphics, SystemBrushes.ControlDark)
    End Sub

    ''' <summary>
    ''' Each dot is 2x2 pixels, 2 pixels below the splitter's top, with dots 4 pixels apart around
    ''' its center; e.g. X=100 and Width=4 give center 102, so the dots start at x=97, 101 and 105.
    ''' </summary>
    Private Sub DrawResizeGrip(graphics As Graphics, brush As Brush)
        'Draw 3 dots in a row.
        graphics.FillRectangle(brush, New Rectangle(CInt(SplitterRectangle.X + SplitterRectangle.Width / 2) - 1 - 4, SplitterRectangle.Y + 2, 2, 2))
        graphics.FillRectangle(brush, New Rectangle(CInt(SplitterRectangle.X + SplitterRectangle.Width / 2) - 1, SplitterRectangle.Y + 2, 2, 2))
        graphics.FillRectangle(brush, New Rectangle(CInt(SplitterRectangle.X + SplitterRectangle.Width / 2) - 1 + 4, SplitterRectangle.Y + 2, 2, 2))
    End Sub
#End Region
End Class
