Namespace Execution
''' <summary>
''' Represents the parsed command-line arguments.
''' </summary>
Public Class CommandLineArguments
    ''' <summary>Internal dictionary.</summary>
    Private _dictArguments As Dictionary(Of String, String)

    ''' <summary>
    ''' Extracts arguments from the <b>args</b> command line and builds the actual dictionary
    ''' with their values.
    ''' </summary>
    ''' 
    ''' <param name="args">Command line arguments bag with leading spaces trimmed.</param>
    ''' 
    ''' <remarks>Arguments may be in the following form:
    '''     /argument
    '''     Where an argument consist in a leading slash followed by a value.
    '''     /argument "Value With Whitespaces"
    '''     Where an argument consists of a key and a value enclosed by "double-quotes"
    ''' </remarks>
    Public Sub New(ByVal args() As String)
        ' Keys are case-insensitive, so "/Mode" and "-mode" address the same entry.
        _dictArguments = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Dim key As String = Nothing

        For Each rawArgument As String In args
            Dim argument As String = rawArgument.Trim()
            ' Begins with a leading slash
            If argument.StartsWith("/") OrElse argument.StartsWith("-") Then
                ' Only the first character is stripped, so "--name" is stored under the key
                ' "-name" and a lone "/" under an empty key.
                key = argument.Remove(0, 1)
                ' Add throws ArgumentException if the same switch appears twice, ignoring case.
                _dictArguments.Add(key, String.Empty)

            ElseIf Not String.IsNullOrEmpty(key) Then
                ' On a previous iteration, we detect a leading slash and saved
                ' the key. At this point 'key' contains the key that now we will
                ' associate to its value.
                _dictArguments(key) = argument
                ' The key is cleared so each switch takes at most one value. Further bare values,
                ' and values before any switch, are ignored.
                key = Nothing
            End If
        Next
    End Sub

    ''' <summary>Retrieves the number of stored entries in the collection.</summary>
    ''' <returns>The number of stored entries in the collection.</returns>
    Public Function Count() As Integer
        Return _dictArguments.Count
    End Function

    ''' <summary>
    ''' Queries whether the parsed collection contains or not an argument with the provided key.
    ''' </summary>
    ''' <param name="key">Name of the key argument to look for.</param>
    ''' <returns>TRUE to indicate exists, FALSE otherwise.</returns>
    Public Function Exists(ByVal key As String) As Boolean
        Return _dictArguments.ContainsKey(key)
    End Function

    ''' <summary>
    ''' Gets the value of a named argument.
    ''' </summary>
    ''' <param name="key">Name of the argument we want to get its value.</param>
    ''' <returns>The value of the argument.</returns>
    Public Function [GetValue](ByVal key As String) As String
        ' Throws KeyNotFoundException for an unknown key, so call Exists first. A switch given
        ' without a value returns an empty string.
        Return _dictArguments(key)
    End Function

    ''' <summary>Converts the list of arguments to a command line..</summary>
    ''' <returns>A command line to this list of arguments.</returns>
    Public Overloads Overrides Function ToString() As String
        ' Every entry is written with a quoted value, e.g. "/mode "fast" /verbose """.
        Return String.Join(" ", (From pair As KeyValuePair(Of String, String) In _dictArguments
                                Select String.Format("/{0} ""{1}""", pair.Key, pair.Value)).ToArray())
    End Function

    ''' <summary>
    ''' Adds a new entry to the arguments list.
    ''' If the entry value was already added to the list then updates it to the new value.
    ''' </summary>
    ''' <param name="key">Key name of the entry.</param>
    ''' <param name="value">Entry's value to add.</param>
    Public Sub AddEntry(key As String, value As String)
        ' Overwrites an existing value instead of throwing the way the constructor's Add does.
        If _dictArguments.ContainsKey(key) Then
            _dictArguments(key) = value
        Else
            _dictArguments.Add(key, value)
        End If
    End Sub

    ''' <summary>
    ''' Try to delete from the list an entry with the key name indicated. 
    ''' </summary>
    ''' <param name="key">Key name to delete from the list.</param>
    Public Sub DeleteEntry(key As String)
        If _dictArguments.ContainsKey(key) Then
            _dictArguments.Remove(key)
        End If
    End Sub
    ''' <summary> indicates if the class is empty .</summary>
    ''' <returns>True or False to indicate emty, anything else than false.</returns>
    Public Function Any() As Boolean
        ' Returns True when at least one argument is stored.
        Return _dictArguments.Any
    End Function

End Class
End Namespace
