''' <summary>
''' Linked list that raises ListChanged after each of its add and remove methods changes the list.
''' Every method calls the base first and raises the event only once that call returns, so handlers
''' see the updated list, and a base call that throws raises no event. The methods hide the base
''' members by signature rather than override them, so calls made through a LinkedList(Of T)
''' reference, and members not redeclared here such as Clear, raise no event.
''' </summary>
Public Class EnhancedLinkedList(Of T)
    Inherits LinkedList(Of T)

    ''' <summary>
    ''' Passes the list itself as sender; the event carries no detail of what changed.
    ''' </summary>
    Public Event ListChanged(ByVal sender As Object)

    Public Overloads Sub AddAfter(ByVal node As LinkedListNode(Of T), ByVal newNode As LinkedListNode(Of T))
        MyBase.AddAfter(node, newNode)
        RaiseEvent ListChanged(Me)
    End Sub

    Public Overloads Sub AddBefore(ByVal node As LinkedListNode(Of T), ByVal newNode As LinkedListNode(Of T))
        MyBase.AddBefore(node, newNode)
        RaiseEvent ListChanged(Me)
    End Sub

    Public Overloads Sub AddFirst(ByVal node As LinkedListNode(Of T))
        MyBase.AddFirst(node)
        RaiseEvent ListChanged(Me)
    End Sub

    Public Overloads Sub AddLast(ByVal node As LinkedListNode(Of T))
        MyBase.AddLast(node)
        RaiseEvent ListChanged(Me)
    End Sub

    Public Overloads Function AddAfter(ByVal node As LinkedListNode(Of T), ByVal value As T) As LinkedListNode(Of T)
        Dim l As LinkedListNode(Of T) = MyBase.AddAfter(node, value)
        RaiseEvent ListChanged(Me)
        Return l
    End Function

    Public Overloads Function AddBefore(ByVal node As LinkedListNode(Of T), ByVal value As T) As LinkedListNode(Of T)
        Dim l As LinkedListNode(Of T) = MyBase.AddBefore(node, value)
        RaiseEvent ListChanged(Me)
        Return l
    End Function

    Public Overloads Function AddFirst(ByVal value As T) As LinkedListNode(Of T)
        Dim l As LinkedListNode(Of T) = MyBase.AddFirst(value)
        RaiseEvent ListChanged(Me)
        Return l
    End Function

    Public Overloads Function AddLast(ByVal value As T) As LinkedListNode(Of T)
        Dim l As LinkedListNode(Of T) = MyBase.AddLast(value)
        RaiseEvent ListChanged(Me)
        Return l
    End Function

    Public Overloads Sub Remove(ByVal node As LinkedListNode(Of T))
        MyBase.Remove(node)
        RaiseEvent ListChanged(Me)
    End Sub

    ''' <summary>
    ''' Raises ListChanged even when the value is absent and the base returns False, so a handler
    ''' can run with no change.
    ''' </summary>
    Public Overloads Function Remove(ByVal value As T) As Boolean
        Remove = MyBase.Remove(value)
        RaiseEvent ListChanged(Me)
    End Function

    ''' <summary>
    ''' On an empty list the base throws InvalidOperationException before the event line is reached.
    ''' </summary>
    Public Overloads Sub RemoveFirst()
        MyBase.RemoveFirst()
        RaiseEvent ListChanged(Me)
    End Sub

    Public Overloads Sub RemoveLast()
        MyBase.RemoveLast()
        RaiseEvent ListChanged(Me)
    End Sub
End Class
