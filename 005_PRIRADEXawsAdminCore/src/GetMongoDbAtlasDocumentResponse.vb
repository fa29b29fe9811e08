''' <summary>
''' Result of a single-document read, holding the document typed as T.
''' </summary>
Public Class GetMongoDbAtlasDocumentResponse(Of T)

    Public Property Document As T
End Class
