Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The resources of the admin core: the strings of My\Resources.resx and the embedded files
    ''' (the JavaScript stylesheets and the web client package, zipped from My\WebClient at build).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private _resourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If _resourceManager Is Nothing Then
                    _resourceManager = New Global.System.Resources.ResourceManager("PRIRADEX.aws.Admin.Core.Resources", GetType(Resources).Assembly)
                End If
                Return _resourceManager
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        ''' <summary>
        ''' Content of a new admin-mode.config; {0} is the application version (major.minor).
        ''' </summary>
        Friend ReadOnly Property AdminModeFileContent() As String
            Get
                Return ResourceManager.GetString("AdminModeFileContent", Culture)
            End Get
        End Property

        Friend ReadOnly Property WebClientVersion() As String
            Get
                Return ResourceManager.GetString("WebClientVersion", Culture)
            End Get
        End Property

        Friend ReadOnly Property DesktopRemarksToJavaScript() As String
            Get
                Return ReadText("PRIRADEX.aws.Admin.Core.DesktopRemarksToJavaScript.xslt")
            End Get
        End Property

        Friend ReadOnly Property MobileRemarksToJavaScript() As String
            Get
                Return ReadText("PRIRADEX.aws.Admin.Core.MobileRemarksToJavaScript.xslt")
            End Get
        End Property

        ''' <summary>
        ''' The web client package (zip).
        ''' </summary>
        Friend ReadOnly Property WebClient() As Byte()
            Get
                Using stream = GetType(Resources).Assembly.GetManifestResourceStream("PRIRADEX.aws.Admin.Core.WebClient.zip")
                    Using buffer As New Global.System.IO.MemoryStream()
                        stream.CopyTo(buffer)
                        Return buffer.ToArray()
                    End Using
                End Using
            End Get
        End Property

        Private Function ReadText(resourceName As String) As String
            Using stream = GetType(Resources).Assembly.GetManifestResourceStream(resourceName)
                Using reader As New Global.System.IO.StreamReader(stream, Global.System.Text.Encoding.UTF8)
                    Return reader.ReadToEnd()
                End Using
            End Using
        End Function

    End Module

End Namespace
