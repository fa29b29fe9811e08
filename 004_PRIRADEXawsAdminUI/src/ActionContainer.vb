' A single-column panel that lays its children out top to bottom with double-buffered painting,
' and takes keyboard focus whenever the mouse enters it.
Imports System.Drawing.Drawing2D

Public Class ActionContainer
    Inherits FlowLayoutPanel

#Region "Background"
    'Background image of the control
    Private _backgroundGradient As Image

#End Region

    Public Sub New()
        MyBase.New

        FlowDirection = FlowDirection.TopDown
        ' Without wrapping, children that run past the bottom stay in the one column instead of
        ' starting a new column.
        WrapContents = False
        BackColor = Color.FromArgb(251, 251, 251)
        SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub

    Private Sub ActionGradientContainer_MouseEnter(sender As Object, e As EventArgs) Handles MyBase.MouseEnter
        Focus()
    End Sub
End Class
