' Output format of type Web with one flag, WithWebClient; equality and cloning go by that flag
' alone.
Imports PRIRADEX.Utils.Persistency

Public Class OutputFormatWeb
    Inherits OutputFormat

    Protected _withWebClient As Boolean

    Public Overrides ReadOnly Property Type As OutputFormatType
        Get
            Return OutputFormatType.Web
        End Get
    End Property

    Public Property WithWebClient As Boolean
        Get
            Return _withWebClient
        End Get
        Set(value As Boolean)
            _withWebClient = value
            MarkAsModified()
        End Set
    End Property

    Public Sub New(withWebClient As Boolean)
        _withWebClient = withWebClient
    End Sub

    ''' <summary>
    ''' Returns False for a Nothing argument or any other format type, so an OutputFormatDefault
    ''' never equals a Web format; otherwise it compares the flags.
    ''' </summary>
    Public Overrides Function Equals(outputFormat As OutputFormat) As Boolean
        Dim defaultFormat As OutputFormatWeb = TryCast(outputFormat, OutputFormatWeb)
        If defaultFormat Is Nothing Then
            Return False
        Else
            Return Me.WithWebClient = defaultFormat.WithWebClient
        End If
    End Function

    ''' <summary>
    ''' The copy is a new instance with the same flag.
    ''' </summary>
    Public Overrides Function Clone() As OutputFormat
        Return New OutputFormatWeb(WithWebClient)
    End Function

End Class
