''' <summary>
''' A ToolStrip drawn flat in the system colours, like EnhancedMenuStrip.
''' </summary>
Public Class EnhancedToolStrip
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()
        ' The renderer uses the colour table below and squares off the corners. Every gradient
        ' stop and the border return the Control colour, so the strip paints as one flat surface
        ' with no visible outline.
        Me.Renderer = New ToolStripProfessionalRenderer(New CustomColors) With {.RoundedEdges = False}
    End Sub

    Private Class CustomColors
        Inherits ProfessionalColorTable

        Public Overrides ReadOnly Property ToolStripGradientBegin As Color
            Get
                Return SystemColors.Control
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
            Get
                Return SystemColors.Control
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripGradientEnd As Color
            Get
                Return SystemColors.Control
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripBorder As Color
            Get
                Return SystemColors.Control
            End Get
        End Property
    End Class
End Class
