''' <summary>
''' Holds a remarks string together with the ID it belongs to.
''' </summary>
Public Class GetMongoDbAtlasRemarksReponse

    Public Property Id As String

    Public Property Remarks As String
End Class
