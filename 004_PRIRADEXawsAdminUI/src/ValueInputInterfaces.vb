''' <summary>
''' An input control for one value of a directory-service attribute.
''' </summary>
Public Interface IValueInput(Of T)
    Event ValueChanged(sender As Object, e As EventArgs)
    Property Value As T
    Function CheckInput() As Boolean
End Interface

''' <summary>
''' An input control for one value of a registry entry.
''' </summary>
Public Interface IRegistryValueInput(Of T)
    Event ValueChanged(sender As Object, e As EventArgs)
    Property Value As T
    Function CheckInput() As Boolean
End Interface

''' <summary>
''' Searches a collection with a caller's match function and keeps the last result.
''' </summary>
Public Class CollectionSearch(Of T)
    Private ReadOnly _items As IEnumerable(Of T)

    ''' <summary>
    ''' Before the first search this is the whole collection.
    ''' </summary>
    Public ReadOnly Property LastResultSet As List(Of T)

    Public Sub New(items As IEnumerable(Of T))
        _items = If(items, Enumerable.Empty(Of T))
        _LastResultSet = _items.ToList
    End Sub

    ''' <summary>
    ''' An empty pattern matches every item.
    ''' </summary>
    Public Function Search(pattern As String, isMatch As Func(Of String, T, Boolean)) As List(Of T)
        _LastResultSet = If(String.IsNullOrEmpty(pattern), _items.ToList, _items.Where(Function(i) isMatch(pattern, i)).ToList)
        Return _LastResultSet
    End Function
End Class
