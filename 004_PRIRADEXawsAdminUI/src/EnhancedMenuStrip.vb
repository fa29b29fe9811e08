Imports System.ComponentModel

Public Class EnhancedMenuStrip
  Inherits MenuStrip

#Region " Constructors "
  ''' <summary>
  ''' Creates a new instance of the <see cref="EnhancedMenuStrip" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    ' Replacing the renderer is what makes the strip use the colour table below.
    Me.Renderer = New CustomRenderer
  End Sub
#End Region

#Region " Nested Classes "
  Private Class CustomRenderer
    Inherits ToolStripProfessionalRenderer

#Region " Constructors "
    ''' <summary>
    ''' Creates a new instance of the <see cref="CustomRenderer" /> class.
    ''' </summary>
    Public Sub New()
      MyBase.New(New CustomColors)

      ' Draws square corners instead of the rounded ones this renderer uses by default.
      Me.RoundedEdges = False
    End Sub
#End Region

  End Class

  Private Class CustomColors
    Inherits ProfessionalColorTable

#Region " Constructors "
    ''' <summary>
    ''' Creates a new instance of the <see cref="CustomColors" /> class.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub
#End Region

    ''' <summary>
    ''' Begin and end both return Control, so the gradient becomes a flat fill that follows the
    ''' system colours.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
      Get
        Return SystemColors.Control
      End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
      Get
        Return SystemColors.Control
      End Get
    End Property

    Public Overrides ReadOnly Property MenuBorder() As Color
      Get
        Return SystemColors.ControlDarkDark
      End Get
    End Property
  End Class

#End Region

End Class
