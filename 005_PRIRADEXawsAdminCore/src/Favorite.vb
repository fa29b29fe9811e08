''' <summary>
''' The user's own name and notice for a directory service object marked as favorite.
''' </summary>
Public Class Favorite

    ''' <summary>
    ''' Both fields are read-only, so changing a name or notice means creating a new Favorite.
    ''' </summary>
    Private ReadOnly _customName As String
    Private ReadOnly _customNotice As String

    Public Sub New(customName As String, customNotice As String)
        _customName = customName
        _customNotice = customNotice
    End Sub

    Public ReadOnly Property CustomName As String
        Get
            Return _customName
        End Get
    End Property

    Public ReadOnly Property CustomNotice As String
        Get
            Return _customNotice
        End Get
    End Property

    ''' <summary>
    ''' Both strings are compared ordinally and case-sensitively. Two Nothing values count as equal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other = TryCast(obj, Favorite)
        Return other IsNot Nothing AndAlso String.Equals(other._customName, _customName) AndAlso String.Equals(other._customNotice, _customNotice)
    End Function

    ''' <summary>
    ''' The hash uses only the name, so favorites that differ just in their notice share a hash,
    ''' which still agrees with Equals.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return If(_customName, String.Empty).GetHashCode()
    End Function

End Class
