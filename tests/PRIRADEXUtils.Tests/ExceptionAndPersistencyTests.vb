Imports System.Globalization
Imports System.Resources
Imports PRIRADEX.Utils.Collections.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling
Imports PRIRADEX.Utils.ExtendedEnumerations
Imports PRIRADEX.Utils.Persistency

Public Class ExceptionAndPersistencyTests

   ''' <summary>
   ''' Severity is the highest value found on the exception and its inner chain. An inner Highest
   ''' lifts an outer Normal to Highest, and an outer Higher stays Higher over an inner Lowest.
   ''' </summary>
   <Fact>
   Public Sub Severity_is_the_highest_along_the_inner_chain()
      Dim inner As New KeyException(KeyException.ExMsg.KeyNotFound, "I", ErrorSeverity.Highest, "k", {"k", "c"}, Nothing)
      Dim outer As New KeyException(KeyException.ExMsg.KeyNotFound, "O", ErrorSeverity.Normal, "k", {"k", "c"}, inner)
      Assert.Equal(ErrorSeverity.Highest, outer.Severity)

      Dim low As New KeyException(KeyException.ExMsg.KeyNotFound, "L", ErrorSeverity.Lowest, "k", {"k", "c"}, Nothing)
      Assert.Equal(ErrorSeverity.Higher, New KeyException(KeyException.ExMsg.KeyNotFound, "H", ErrorSeverity.Higher, "k", {"k", "c"}, low).Severity)
   End Sub

   <Fact>
   Public Sub Message_joins_the_text_of_each_set_bit()
      ' ExMsg values combine with Or, so one exception can carry several messages.
      Dim both = CType(KeyException.ExMsg.KeyNotFound Or KeyException.ExMsg.KeyAlreadyExists, KeyException.ExMsg)
      Dim ex As New KeyException(both, "AB12", ErrorSeverity.Normal, "k", {"k", "c"}, Nothing)

      ' Each set flag contributes its text, with the key and collection names filled in. The texts
      ' are joined by " & ", and the code is appended in brackets.
      Assert.Equal("The key 'k' does not exist in the collection 'c'. & The key 'k' already exists in the collection 'c'. [AB12]", ex.Message)
   End Sub

   <Fact>
   Public Sub ObjectBase_edits_keep_new_objects_new_and_mark_loaded_ones_modified()
      ' A New item stays New after an edit and raises no Modified event. A loaded item becomes
      ' Modified and raises the event once. Both handlers share the events counter, so the final 1
      ' comes from the loaded item alone.
      Dim fresh As New TestItem("new")
      Dim events As Integer = 0
      AddHandler fresh.Modified, Sub(sender) events += 1
      fresh.Edit("x")
      Assert.Equal(PersistenceStatus.New, fresh.PersistenceStatus)
      Assert.Equal(0, events)

      Dim loaded As IPersistenceStatus = New TestItem("loaded", loaded:=True)
      AddHandler loaded.Modified, Sub(sender) events += 1
      DirectCast(loaded, TestItem).Edit("y")
      Assert.Equal(PersistenceStatus.Modified, loaded.PersistenceStatus)
      Assert.Equal(1, events)
   End Sub

   ''' <summary>
   ''' Each member is a single bit, so a combined value splits cleanly into per-bit texts.
   ''' </summary>
   <Flags>
   Public Enum Rights
      Read = 1
      Write = 2
      Delete = 4
   End Enum

   ''' <summary>Resource texts for some keys only; other keys are missing.</summary>
   Private Class TextResources
      Inherits ResourceManager
      Public Overrides Function GetString(ByVal name As String, ByVal culture As CultureInfo) As String
         ' Only the Write bit (value 2) has a resource text. Every other key gives Nothing, which
         ' makes GetText fall back to the member name.
         If name = "EE_" & GetType(Rights).FullName & "_2" Then Return "may write"
         Return Nothing
      End Function
   End Class

   <Fact>
   Public Sub Flag_enum_texts_are_joined_per_bit_with_name_fallback()
      ' Write Or Delete is 6. Bit 2 finds "may write" and bit 4 falls back to "Delete"; the parts
      ' are joined with " | " from the lowest bit up.
      Assert.Equal("may write | Delete", ExtFlagEnumBase(Of Rights).GetText(Rights.Write Or Rights.Delete, New TextResources()))
   End Sub

   Private Class RightsValue
      Inherits ExtFlagEnumBase(Of Rights)
      Public Sub New(ByVal id As Rights)
         Me.ID = id
      End Sub
      Protected Overrides Function GetResourceManager() As ResourceManager
         Return New TextResources()
      End Function
   End Class

   <Fact>
   Public Sub Flag_enum_values_sort_by_their_value()
      Dim values As New List(Of RightsValue) From {New RightsValue(Rights.Delete), New RightsValue(Rights.Read Or Rights.Write), New RightsValue(Rights.Read)}
      ' Sorting compares the underlying values: Read is 1, Read Or Write is 3 and Delete is 4. The
      ' combined value's Enum.ToString gives "Read, Write".
      values.Sort()
      Assert.Equal({"Read", "Read, Write", "Delete"}, values.Select(Function(v) v.ID.ToString()))
   End Sub

End Class
