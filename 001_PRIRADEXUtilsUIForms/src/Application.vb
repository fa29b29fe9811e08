''' <summary>
''' Tells the themed controls how Windows renders them. Friend, so that callers importing this
''' namespace still reach System.Windows.Forms.Application.
''' </summary>
Friend NotInheritable Class Application

    Private Sub New()
    End Sub

    ''' <summary>
    ''' True on Windows Vista (NT 6.0) or later, where the Explorer theme and command links exist.
    ''' </summary>
    Public Shared Function RenderedByVistaOrHigher() As Boolean
        Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6
    End Function

    ''' <summary>
    ''' True when the application draws its controls with visual styles.
    ''' </summary>
    Public Shared Function RenderedWithVisualStyles() As Boolean
        Return System.Windows.Forms.Application.RenderWithVisualStyles
    End Function
End Class
