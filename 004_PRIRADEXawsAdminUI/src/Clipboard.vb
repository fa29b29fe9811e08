''' <summary>
''' Holds one set of copied or cut items together with the context they came from; AddItem and
''' AddItems each replace the whole set, the context and the cut flag rather than adding to them.
''' </summary>
Public Class Clipboard(Of T)
  Public Structure Item
    Public ReadOnly Property Source As Object
    Public ReadOnly Property Value As Object
    Public Sub New(ByVal source As Object, ByVal value As Object)
      _Source = source
      _Value = value
    End Sub
  End Structure

  Public Property IsCut As Boolean = False
  ''' <summary>
  ''' Item is a structure, so the set compares entries by their Source and Value, and adding the
  ''' same pair twice keeps one entry.
  ''' </summary>
  Public ReadOnly Property Items As New HashSet(Of Item)
  Public ReadOnly Property Context As T

  Public Sub New()
  End Sub

  Public Sub AddItem(ByVal context As T, ByVal item As Item, ByVal isCut As Boolean)
    Items.Clear()
    Items.Add(item)
    _Context = context
    _IsCut = isCut
  End Sub
  Public Sub AddItems(ByVal context As T, ByVal items As List(Of Item), ByVal isCut As Boolean)
    Me.Items.Clear()
    For Each item In items
      Me.Items.Add(item)
    Next
    _Context = context
    _IsCut = isCut
  End Sub

  Public Function ContainsItem(ByVal context As T, ByVal item As Item) As Boolean
    ' An item counts as present only while the stored context equals the given one, so the same
    ' item asked for under another context is reported absent.
    If Not Object.Equals(_Context, context) Then Return False
    Return Items.Contains(item)
  End Function
  Public Sub RemoveItem(ByVal item As Item)
    ' Leaves Context and IsCut as they are, even when the set becomes empty.
    Items.Remove(item)
  End Sub
  Public Sub ClearItems()
    Items.Clear()
    _Context = Nothing
    _IsCut = False
  End Sub
End Class
