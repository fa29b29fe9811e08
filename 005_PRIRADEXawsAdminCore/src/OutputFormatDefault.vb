' Output format of type Default whose only setting is an encryption option; the constructor sets
' the option without marking the object modified, while the setter marks it.
Imports PRIRADEX.Utils.Persistency

Public Class OutputFormatDefault
    Inherits OutputFormat

    Protected _encryptionOption As EncryptionOption

    Public Overrides ReadOnly Property Type As OutputFormatType
        Get
            Return OutputFormatType.Default
        End Get
    End Property

    Public Property EncryptionOption As EncryptionOption
        Get
            Return _encryptionOption
        End Get
        Set(value As EncryptionOption)
            _encryptionOption = value
            MarkAsModified()
        End Set
    End Property

    Public Sub New(encryptionOption As EncryptionOption)
        _encryptionOption = encryptionOption
    End Sub

    ''' <summary>
    ''' Any other format type, including OutputFormatWeb, is unequal; two Default formats are equal
    ''' exactly when their encryption options match.
    ''' </summary>
    Public Overrides Function Equals(outputFormat As OutputFormat) As Boolean
        Dim defaultFormat As OutputFormatDefault = TryCast(outputFormat, OutputFormatDefault)
        If defaultFormat Is Nothing Then
            Return False
        Else
            Return Me.EncryptionOption = defaultFormat.EncryptionOption
        End If
    End Function

    Public Overrides Function Clone() As OutputFormat
        Return New OutputFormatDefault(Me.EncryptionOption)
    End Function

End Class
