''' <summary>
''' A structure for a Tag
''' </summary>
Public Class Tag
    Inherits PRIRADEX.Utils.Persistency.ObjectBase
    Implements IComparable, IComparable(Of Tag)


    Private _Content As String
    Public ReadOnly Property Content() As String
        Get
            Return _Content
        End Get
    End Property


    ''' <summary>
    ''' Content is lower-cased with the invariant culture, so "News" and "NEWS" give equal tags; a
    ''' Nothing value throws a NullReferenceException here.
    ''' </summary>
    Public Sub New(ByVal value As String)
        MyBase.New()
        _Content = value.ToLowerInvariant
    End Sub

    ''' <summary>
    ''' Compares the argument to the current tag
    ''' </summary>
    ''' <remarks>Basic check is done with tag content only</remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        Dim otherTag As Tag = TryCast(obj, Tag)
        If otherTag Is Nothing Then Return False
        ' Only the lower-cased content is compared, and nothing else from the base object counts.
        Return Object.Equals(Me.Content, otherTag.Content)

    End Function

    Public Function CompareTo(ByVal other As Object) As Integer Implements System.IComparable.CompareTo
        Dim otherTag As Tag = TryCast(other, Tag)
        ' A non-Tag argument becomes Nothing, and String.Compare sorts Nothing before any string,
        ' so every Tag compares greater than it, since Content is never Nothing.
        Return String.Compare(Me.Content, otherTag?.Content)
    End Function

    Public Function CompareTo(other As Tag) As Integer Implements IComparable(Of Tag).CompareTo
        Return String.Compare(Me.Content, other?.Content)
    End Function

    Public Overrides Function ToString() As String
        Return Me.Content
    End Function

    Public Function Copy() As Tag
        Return New Tag(Me.Content)
    End Function

End Class
