''' <summary>
''' Result of a delete, holding how many documents were removed.
''' </summary>
Public Class DeleteMongoDbAtlasDocumentResponse

    Public Property DeletedCount As Integer
End Class
