Imports System.Reflection

Namespace Collections

   ''' <summary>
   ''' Compares two objects by the values of the named members (properties or fields; a dotted
   ''' path such as "Group.Name" follows nested members). The first member that differs decides;
   ''' Nothing sorts before any value. DESC reverses the order.
   ''' </summary>
   Public Class MemberComparer(Of T)
      Implements IComparer(Of T)

      Private ReadOnly _members As String()
      Private ReadOnly _direction As SortDirection

      Public Sub New(ByVal members As String(), ByVal direction As SortDirection)
         _members = members
         _direction = direction
      End Sub

      Public Function Compare(ByVal x As T, ByVal y As T) As Integer Implements IComparer(Of T).Compare
         Dim result As Integer = 0
         For Each member As String In _members
            result = Comparer.Default.Compare(GetMemberValue(x, member), GetMemberValue(y, member))
            If result <> 0 Then Exit For
         Next
         If _direction = SortDirection.DESC Then result = -result
         Return result
      End Function

      Private Shared Function GetMemberValue(ByVal item As Object, ByVal path As String) As Object
         For Each name As String In path.Split("."c)
            If item Is Nothing Then Return Nothing
            Dim itemType As Type = item.GetType()
            Dim prop As PropertyInfo = itemType.GetProperty(name, BindingFlags.Public Or BindingFlags.Instance)
            If prop IsNot Nothing Then
               item = prop.GetValue(item, Nothing)
            Else
               Dim field As FieldInfo = itemType.GetField(name, BindingFlags.Public Or BindingFlags.Instance)
               If field Is Nothing Then Throw New ArgumentException(itemType.FullName & " has no public member " & name & ".", NameOf(path))
               item = field.GetValue(item)
            End If
         Next
         Return item
      End Function

   End Class

End Namespace
