Imports System.Runtime.CompilerServices

''' <summary>
''' String helpers used by the enum texts and by the programs.
''' </summary>
Public Module StringExtensions

   ''' <summary>
   ''' Joins the strings with the separator between them, e.g. {"a", "b"} and " | " give "a | b".
   ''' </summary>
   <Extension()>
   Public Function CreateSeparatedString(ByVal values As IEnumerable(Of String), ByVal separator As String) As String
      Return String.Join(separator, values)
   End Function

   ''' <summary>
   ''' Returns the text without any occurrence of the character.
   ''' </summary>
   <Extension()>
   Public Function RemoveChar(ByVal value As String, ByVal character As Char) As String
      Return value.Replace(character.ToString(), String.Empty)
   End Function

End Module
