''' <summary>
''' Result of an update, holding the inserted ID and the matched and modified counts as strings.
''' </summary>
Public Class UpdateMongoDbAtlasDocumentResponse

    Public Property InsertedId As String

    Public Property MatchedCount As String

    Public Property ModifiedCount As String
End Class
