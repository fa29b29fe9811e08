''' <summary>
''' Registers content objects under fresh Guids, links each into its parent's SubContent by name,
''' and relays their property-change and obsolete events. It also keeps a back/forward history as a
''' linked list with a current node: GetContent makes a content current and appends it after
''' dropping any forward entries, while PreviousContent and NextContent only move the position.
''' UnregisterContent removes a content with all its sub-content, their history entries and
''' handlers, then merges neighbouring history entries of equal name.
''' </summary>
Friend Class ContentManager
  Private _contentList As New Dictionary(Of Guid, IContent)
  Private _contentContainer As IContentContainer
  ''' <summary>
  ''' WithEvents so the list's ListChanged event reaches HistoryListChanged.
  ''' </summary>
  Private WithEvents _contentHistory As New EnhancedLinkedList(Of IContent)
  ''' <summary>
  ''' Current history position; Nothing means no entry is selected, which makes both Previous and
  ''' Next unavailable.
  ''' </summary>
  Private _currentHistoryNode As LinkedListNode(Of IContent) = Nothing
  ''' <summary>
  ''' Assigned only by GetContent, PreviousContent and NextContent.
  ''' </summary>
  Private _currentContent As IContent

#Region "Sub Class"
#End Region

#Region "Events"
  Friend Event ContentPropertyChanged(ByVal content As IContent, ByVal propertyName As String)
  Friend Event ContentObsolete(ByVal content As IContent)
  Friend Event ContentHistoryChanged()
  Friend Event ContentShortcutPressed(ByVal shortcut As ShortcutPressedEventArgs)
  Friend Event ContentRefreshed()
#End Region

#Region "Constructor"
  Public Sub New(ByVal container As IContentContainer)
    _contentContainer = container
  End Sub
#End Region

#Region "Property"
  Public ReadOnly Property CurrentContent As IContent
    Get
      Return _currentContent
    End Get
  End Property
#End Region

#Region "Method"
  Public Function RegisterContent(ByVal contentName As String, ByVal content As IContent, ByVal parentContent As IContent) As IContent
    ' Each call makes a new ID, and the content's container, ID, name and parent are overwritten
    ' before it is stored.
    Dim id As Guid = Guid.NewGuid
    content.ContentContainer = _contentContainer
    content.ID = id
    content.ContentName = contentName
    content.ParentContent = parentContent
    If Not parentContent Is Nothing Then
      parentContent.SubContent.Add(contentName, content)
    End If
    _contentList.Add(id, content)

    AddHandler content.PropertyChanged, AddressOf OnPropertyChanged
    AddHandler content.ContentObsolete, AddressOf OnContentObsolete
    Return content
  End Function
  Public Sub UnregisterContent(ByVal key As Guid)
    ' An unknown key is ignored rather than reported.
    If Not _contentList.ContainsKey(key) Then Return
    UnregisterContent(_contentList(key))
  End Sub
  Public Sub UnregisterContent(ByVal content As IContent)
    ' Sub-content goes with it (a deleted message group takes all its views).
    For Each subContent In content.SubContent.Values.ToList
      ' Each recursive call removes the child from content.SubContent, which is why the loop walks
      ' a copied list.
      UnregisterContent(subContent)
    Next
    If Not content.ParentContent Is Nothing Then
      content.ParentContent.SubContent.Remove(content.ContentName)
    End If
    ' Moves the current position off this content before its history entries are removed.
    RemoveFromHistory(content)
    RemoveHandler content.PropertyChanged, AddressOf OnPropertyChanged
    RemoveHandler content.ContentObsolete, AddressOf OnContentObsolete
    _contentList.Remove(content.ID)

    ' Removing entries can leave equal neighbours, e.g. A, B, A losing B becomes A, A; this pass
    ' keeps only the first of each run of adjacent entries with the same ContentName and moves the
    ' position onto it.
    Dim first As LinkedListNode(Of IContent) = _contentHistory.First
    Dim current As LinkedListNode(Of IContent) = first
    Do While Not first Is Nothing
      current = first.Next
      ' first is not advanced after a removal, so runs longer than two collapse fully; the test
      ' compares names, so different contents sharing a name merge too.
      If Not current Is Nothing AndAlso first.Value.ContentName = current.Value.ContentName Then
        If _currentHistoryNode Is current Then
          _currentHistoryNode = first
        End If
        _contentHistory.Remove(current)
      Else
        first = first.Next
      End If
    Loop
  End Sub
  Public Function GetContent(ByVal key As Guid) As IContent
    If Not ContainsContent(key) Then
      Throw New ArgumentOutOfRangeException("Unknown Key")
    Else
      ' Every call appends to history, even for the content already current, so repeated calls add
      ' adjacent duplicates until an unregister merges them.
      _currentContent = _contentList(key)
      AddContentToHistory(_currentContent)
      Return _currentContent
    End If
  End Function
  Public Function PeekContent(ByVal key As Guid) As IContent
    If Not ContainsContent(key) Then
      Throw New ArgumentOutOfRangeException("Unknown Key")
    Else
      ' Unlike GetContent, leaves the current content and the history untouched.
      Return _contentList(key)
    End If
  End Function
  Public Function PeekContent(ByVal name As String) As List(Of IContent)
    ' Matches names under all parents and returns an empty list when none match.
    Return (From c In _contentList.Values Where c.ContentName.Equals(name)).ToList
  End Function
  Public Function GetContentOptions(ByVal key As Guid) As List(Of OptionBase)
    If Not ContainsContent(key) Then
      Throw New ArgumentOutOfRangeException("Unknown Key")
    Else
      Return _contentList(key).Options.Values.ToList
    End If
  End Function
  Public Function ContainsContent(ByVal key As Guid) As Boolean
    Return _contentList.ContainsKey(key)
  End Function
  Public Function ContainsContent(ByVal name As String) As Boolean
    Return _contentList.Values.Any(Function(c)
                                     Return c.ContentName.Equals(name)
                                   End Function)
  End Function

  Public Sub RefreshContent()
    If Not _currentContent Is Nothing Then
      _currentContent.RefreshContent()
    End If
    ' Raised even when there is no current content.
    RaiseEvent ContentRefreshed()
  End Sub

  Public Function GetContentContainer() As IContentContainer
    Return _contentContainer
  End Function

  ''' <summary>
  ''' The history position moves and its content becomes the current one; nothing is appended.
  ''' </summary>
  Public Function PreviousContent() As IContent
    If IsPreviousContentAvailable() Then
      _currentHistoryNode = _currentHistoryNode.Previous
      _currentContent = _currentHistoryNode.Value
      Return _currentHistoryNode.Value
    Else
      Throw New ArgumentOutOfRangeException("There is no previous content!")
    End If
  End Function
  Public Function IsPreviousContentAvailable() As Boolean
    ' False on an empty history or at its first entry.
    Return Not _currentHistoryNode Is Nothing AndAlso Not _currentHistoryNode.Previous Is Nothing
  End Function

  ''' <summary>
  ''' Forward counterpart of PreviousContent: moves the position without appending and throws at the
  ''' last entry or on an empty history.
  ''' </summary>
  Public Function NextContent() As IContent
    If IsNextContentAvailable() Then
      _currentHistoryNode = _currentHistoryNode.Next
      _currentContent = _currentHistoryNode.Value
      Return _currentHistoryNode.Value
    Else
      Throw New ArgumentOutOfRangeException("There is no next content!")
    End If
  End Function
  Public Function IsNextContentAvailable() As Boolean
    Return Not _currentHistoryNode Is Nothing AndAlso Not _currentHistoryNode.Next Is Nothing
  End Function

  Public Sub ShortcutPressed(ByVal shortcut As Shortcut)
    RaiseEvent ContentShortcutPressed(New ShortcutPressedEventArgs(shortcut))
  End Sub
#End Region

#Region "History Method"
  Private Sub HistoryListChanged(ByVal sender As Object) Handles _contentHistory.ListChanged
    RaiseEvent ContentHistoryChanged()
  End Sub
#End Region

#Region "Private Method"
  Private Sub OnPropertyChanged(ByVal content As IContent, ByVal propertyName As String)
    RaiseEvent ContentPropertyChanged(content, propertyName)
  End Sub
  Private Sub OnContentObsolete(ByVal content As IContent)
    ' Obsolete notices from any content other than the current one, compared by ID, are dropped.
    If Not _currentContent Is Nothing AndAlso content.ID.Equals(_currentContent.ID) Then
      RaiseEvent ContentObsolete(content)
    End If
  End Sub

  Private Sub RemoveFromHistory(ByVal content As IContent)
    ' Sub-content entries are cleared first, in the same order UnregisterContent uses.
    For Each subContent In content.SubContent.Values
      RemoveFromHistory(subContent)
    Next
    ' A current position on this content moves to the nearest other entry, earlier ones first.
    If Not _currentHistoryNode Is Nothing AndAlso _currentHistoryNode.Value.ID = content.ID Then
      ' Example: history A, X, B positioned on X moves to A; X, B moves to B; a history of only X
      ' entries leaves Nothing.
      Dim candidate As LinkedListNode(Of IContent) = _currentHistoryNode.Previous
      Do While Not candidate Is Nothing AndAlso candidate.Value.ID = content.ID
        candidate = candidate.Previous
      Loop
      If candidate Is Nothing Then
        candidate = _currentHistoryNode.Next
        Do While Not candidate Is Nothing AndAlso candidate.Value.ID = content.ID
          candidate = candidate.Next
        Loop
      End If
      _currentHistoryNode = candidate
    End If
    ' Matches are copied to an array because a linked list cannot be changed while it is being
    ' enumerated.
    Dim nodes As IContent() = (From x In _contentHistory Where x.ID = content.ID).ToArray
    For i As Integer = 0 To nodes.Count - 1
      _contentHistory.Remove(nodes(i))
    Next
    nodes = Nothing
  End Sub
  Private Sub AddContentToHistory(ByVal content As IContent)
    ' At the end of the history the content is simply appended; in the middle every later entry is
    ' dropped first, so A, B, C positioned on B becomes A, B, D.
    If Not _currentHistoryNode Is Nothing AndAlso _currentHistoryNode.Next Is Nothing Then
      _currentHistoryNode = _contentHistory.AddLast(content)
    ElseIf Not _currentHistoryNode Is Nothing Then
      RemoveNodeRecursive(_contentHistory, _currentHistoryNode.Next)
      _currentHistoryNode = _contentHistory.AddLast(content)
    Else
      _currentHistoryNode = _contentHistory.AddLast(content)
    End If
  End Sub
  ''' <summary>
  ''' Removes node and every node after it, last first; recursion depth grows with the number
  ''' removed, and node must not be Nothing.
  ''' </summary>
  Private Sub RemoveNodeRecursive(ByVal list As LinkedList(Of IContent), ByVal node As LinkedListNode(Of IContent))
    If Not node.Next Is Nothing Then
      RemoveNodeRecursive(list, node.Next)
    End If
    list.Remove(node)
  End Sub
#End Region
End Class
