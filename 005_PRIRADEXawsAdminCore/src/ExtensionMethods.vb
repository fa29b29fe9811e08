Imports System.Reflection
Imports Newtonsoft.Json.Linq

''' <summary>
''' Each method here is called as an extension.
''' </summary>
Public Module ExtensionMethods
    ''' <summary>
    ''' Gets a string representation of a dateTime.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetDateAndTimeString(dateTime As DateTime) As String
        ' Both parts follow the current culture's short patterns, so the text differs between
        ' machines and should not be parsed back.
        Return String.Format("{0} {1}", dateTime.ToShortDateString, dateTime.ToShortTimeString)
    End Function

    ''' <summary>
    ''' Adds every item to the set; items already in it are skipped.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Sub AddRange(Of T)(target As HashSet(Of T), items As IEnumerable(Of T))
        target.UnionWith(items)
    End Sub

    ''' <summary>
    ''' Adds every key and value pair to the dictionary; a key already present throws.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Sub AddRange(Of TKey, TValue)(target As IDictionary(Of TKey, TValue), items As IEnumerable(Of KeyValuePair(Of TKey, TValue)))
        For Each item In items
            target.Add(item.Key, item.Value)
        Next
    End Sub

    ''' <summary>
    ''' Gets the description corresponding to the given enum constant.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Description(enumConstant As [Enum]) As String
        ' The constant must be a single defined member: for an undefined number or a combined
        ' flags value, ToString gives no field name and GetField returns Nothing.
        Dim descriptionAttributes = DirectCast(enumConstant.GetType().GetField(enumConstant.ToString()).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False), System.ComponentModel.DescriptionAttribute())
        ' Members without a DescriptionAttribute give Nothing, not the member name.
        Return If(descriptionAttributes.Length > 0, descriptionAttributes(0).Description, Nothing)
    End Function

    ''' <summary>
    ''' Replaces the first occurence of oldValue in input by newValue.
    ''' All upcoming occurences remain.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ReplaceOnce(input As String, oldValue As String, newValue As String) As String
        Dim prefix As String
        Dim suffix As String
        Dim index As Integer
        Dim oldValueLength As Integer

        ' Find index of oldValue in input
        index = input.IndexOf(oldValue, StringComparison.Ordinal)

        ' The match is ordinal and only the first hit counts: "a-b-c" with "-" and "+" gives
        ' "a+b-c". An empty oldValue is found at index 0, so newValue is prepended.
        If index >= 0 Then
            ' oldValue exists
            oldValueLength = oldValue.Length

            ' Calculate prefix
            prefix = If(index > 0, input.Substring(0, index), String.Empty)

            ' Calculate suffix
            suffix = If(index + oldValueLength < input.Length, input.Substring(index + oldValueLength), String.Empty)

            Return prefix & newValue & suffix
        Else
            ' oldValue does not exist
            Return input
        End If
    End Function

    ''' <summary>
    ''' Checks if the status code is a success status code
    ''' </summary>
    ''' <param name="statusCode">source StatusCode</param>
    ''' <returns></returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function IsSuccessStatusCode(statusCode As System.Net.HttpStatusCode) As Boolean
        Dim rc As Integer = CInt(statusCode)
        ' Any 2xx code counts, e.g. 204 NoContent; 1xx and 3xx do not.
        Return rc >= 200 AndAlso rc <= 299
    End Function

    ''' <summary>
    ''' Compares two Version objects by ignoring revision an build. As the AO always supports the same version
    ''' it has no relevance to check them.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function CompareTo(v1 As Version, candidate As Version, Optional considerBuildVersion As Boolean = False) As VersionComparison
        ' Revision is never compared, and build only when considerBuildVersion is set: 2.3.5
        ' against 2.3.9 is Equal by default and LessThan with the flag. Called with one
        ' argument on a Version, the built-in Version.CompareTo that returns an Integer is
        ' picked instead of this one.
        If v1.Major = candidate.Major AndAlso v1.Minor = candidate.Minor Then
            If considerBuildVersion Then
                If v1.Build = candidate.Build Then
                    Return VersionComparison.Equal
                ElseIf v1.Build > candidate.Build Then
                    Return VersionComparison.GreaterThan
                Else
                    Return VersionComparison.LessThan
                End If
            End If
            Return VersionComparison.Equal
        ElseIf v1.Major = candidate.Major AndAlso v1.Minor > candidate.Minor Then
            Return VersionComparison.GreaterThan
        ElseIf v1.Major > candidate.Major Then
            Return VersionComparison.GreaterThan
        Else
            If v1.Major = candidate.Major Then
                If v1.Minor = candidate.Minor Then
                    Return VersionComparison.LessThan
                Else
                    Return VersionComparison.LessThan
                End If
            Else
                Return VersionComparison.LessThan
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks if x contains y ignoring the case of each letter (x, 'y' within 'x').
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ContainsIgnoringCase(value As String, searchTerm As String) As Boolean
        ' A blank search term matches everything, even a value of Nothing.
        If String.IsNullOrWhiteSpace(searchTerm) Then
            Return True
        End If
        Return value IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(searchTerm) AndAlso value.IndexOf(searchTerm, StringComparison.InvariantCultureIgnoreCase) > -1
    End Function

    ''' <summary>
    ''' Checks if searchTerm is the beginning of value ignoring the case of each letter.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function StartsWithIgnoringCase(value As String, searchTerm As String) As Boolean
        ' As in ContainsIgnoringCase, a blank search term matches any value, including
        ' Nothing.
        If String.IsNullOrWhiteSpace(searchTerm) Then
            Return True
        End If
        Return value IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(searchTerm) AndAlso value.StartsWith(searchTerm, StringComparison.InvariantCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' This will find the next available name starting from the currently name. If the value is already in use
    ''' the name will be incremented (row (2)) until there is no name conflick within all elements in the collection.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function FindNextPossibleName(Of T As PRIRADEX.Utils.Persistency.IPersistenceStatus)(dictionary As PRIRADEX.Utils.Collections.PersistentDictionary(Of Guid, T), propertyPath As String, uniqueValue As String) As String
        ' propertyPath walks from T through nested properties, e.g. "Title.Default" reads
        ' Title and then Default on it. If any segment is not a public property, uniqueValue
        ' comes back unchanged.
        Dim propertyNames = propertyPath.Split("."c)
        Dim propertyValues As New List(Of String)
        Dim propertyInfo As PropertyInfo = Nothing
        Dim propertyInfoPath As New List(Of PropertyInfo)
        For Each propertyName In propertyNames
            Dim currentSource As Type
            If propertyInfo Is Nothing Then
                currentSource = GetType(T)
            Else
                currentSource = propertyInfo.PropertyType
            End If

            Dim currentPropertyInfo As PropertyInfo = currentSource.GetProperty(propertyName)
            If currentPropertyInfo Is Nothing Then
                Return uniqueValue
            End If
            propertyInfo = currentPropertyInfo
            propertyInfoPath.Add(propertyInfo)
        Next

        ' last property holds the value to search for
        propertyInfoPath.RemoveAt(propertyInfoPath.Count - 1)

        ' Every element is read, including the one being renamed, so its current value also
        ' counts as taken.
        For Each element In dictionary.Values
            Dim currentParent As Object = element
            For Each currentProperty In propertyInfoPath
                currentParent = currentProperty.GetValue(currentParent, Nothing)
            Next
            ' The last property must be of type String; DirectCast throws for anything else.
            propertyValues.Add(DirectCast(propertyInfo.GetValue(currentParent, Nothing), String))
        Next

        Return GenerateNextPossibleName(propertyValues, uniqueValue)
    End Function

    Private Function GenerateNextPossibleName(values As List(Of String), searchText As String) As String
        ' Names gain a counter: "Report" taken gives "Report (2)"; with "Report (2)" also
        ' taken, the recursive call parses 2 and returns "Report (3)".
        Dim i = 2
        For Each currentValue In values
            If currentValue = searchText Then
                ' first we have to check if there is already a counter available
                If searchText.EndsWith(")") Then
                    Dim indexOfSplit = searchText.LastIndexOf("("c)
                    If indexOfSplit > -1 Then
                        Dim suffix = searchText.Substring(indexOfSplit, searchText.Length - indexOfSplit)
                        ' TryParse writes i even when it fails (to 0), so the counter must be
                        ' reset to 2 in that case.
                        If Integer.TryParse(suffix.Trim("("c, ")"c), i) Then
                            ' if successfull conversion, we have to increment and remove that part.
                            i += 1
                            searchText = searchText.Remove(indexOfSplit, searchText.Length - indexOfSplit)
                        Else
                            i = 2
                        End If
                    End If
                End If
                ' Recursion repeats until no value equals the candidate, so every returned
                ' name is absent from values.
                Return GenerateNextPossibleName(values, String.Format("{0} ({1})", searchText.TrimEnd, i)).Trim
            End If
        Next
        Return searchText
    End Function

    ''' <summary>
    ''' Pop the value associated with key from the dictionary and remove it.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Pop(Of TKey, TValue)(dictionary As Dictionary(Of TKey, TValue), key As TKey) As TValue
        ' The indexer throws KeyNotFoundException for a missing key before anything is
        ' removed.
        Dim value = dictionary(key)
        dictionary.Remove(key)
        Return value
    End Function

    ''' <summary>
    ''' Gets the Value for the given propertyName from the given jObject in a case insensitve way
    ''' or returns the given default value if it was not found.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetValue(Of T)(jObject As Newtonsoft.Json.Linq.JObject, propertyName As String, Optional defaultValue As T = Nothing) As T
        Dim jValue As Newtonsoft.Json.Linq.JToken = Nothing
        ' The property name is matched ignoring case, so "name" finds "Name"; if several
        ' differ only by case, Newtonsoft picks which one.
        If jObject.TryGetValue(propertyName, StringComparison.InvariantCultureIgnoreCase, jValue) Then
            Dim result As T = jValue.Value(Of T)()
            ' Only reference or Nullable types can be Nothing here; a value type result is
            ' returned as converted.
            If result Is Nothing Then
                Return defaultValue
            Else
                Return result
            End If
        End If
        Return defaultValue
    End Function

    ''' <summary>
    ''' A little logic function to determination if two enum values are secure against travel injection attacts
    ''' We check if the given value exists within the enum and also if the value can be traveld through ToString
    ''' the equality will be done ignoring the case as we parse enums also this way
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function TryParseSecure(Of T As Structure)(value As String, ByRef result As T, ignoreCase As Boolean) As Boolean
        ' Enum.TryParse also accepts numbers and comma lists, so the two checks below narrow
        ' it to one named member.
        If [Enum].TryParse(value, ignoreCase, result) Then
            If Not [Enum].IsDefined(GetType(T), result) Then
                Return False
            End If
            ' The round trip rejects input that is not the member name itself: for an enum
            ' with Red = 1, "1" parses to Red and is defined, but "Red" differs from "1", so
            ' the result is False.
            If Not String.Equals(result.ToString(), value, StringComparison.InvariantCultureIgnoreCase) Then
                Return False
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Escapes Linebreaks, by replacing them by ❴⏎❵
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function EscapeLineBreaks(input As String) As String
        If String.IsNullOrEmpty(input) Then
            Return input
        End If
        ' Only Environment.NewLine is replaced; a lone line feed stays as is. Text that
        ' already holds the marker comes back as a line break after UnescapeLineBreaks.
        Return input.Replace(Environment.NewLine, Constants.LineBreakIndicator)
    End Function

    ''' <summary>
    ''' Unescapes Linebreaks, by replacing ❴⏎❵ by Environment.NewLine
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function UnescapeLineBreaks(input As String) As String
        If String.IsNullOrEmpty(input) Then
            Return input
        End If
        Return input.Replace(Constants.LineBreakIndicator, Environment.NewLine)
    End Function

    ''' <summary>
    ''' Converts a String to something allowed within a Url
    ''' </summary>
    ''' <param name="stringBuilder">Url</param>
    ''' <returns>Combilant version</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToUrlDataString(stringBuilder As System.Text.StringBuilder) As String
        Dim input = stringBuilder.ToString
        If String.IsNullOrEmpty(input) Then
            Return input
        End If
        ' The apostrophe is replaced after escaping, so it always comes out as %27 whatever
        ' EscapeDataString leaves in place.
        Return Uri.EscapeDataString(input).Replace("'", "%27")
    End Function

    ''' <summary>
    ''' Converts a given Byte Array to string with hex values => XX XX XX X etc
    ''' </summary>
    ''' <param name="input">Byte array to change</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension()>
    Public Function ToHexString(input As Byte()) As String
        ' Example: {10, 255} gives "0A FF"; an empty array gives an empty string.
        Return String.Join(" ", input.Select(Function(currentValue) currentValue.ToString("X2")))
    End Function

    ''' <summary>
    ''' Generates a uri object associated to given uriString, returns nothing in case of any error
    ''' </summary>
    <Runtime.CompilerServices.Extension()>
    Public Function GetUriOrDefault(uriString As String, Optional uriKind As UriKind = UriKind.Absolute) As Uri
        Dim result As Uri = Nothing
        ' On failure, including an input of Nothing, result stays Nothing.
        Uri.TryCreate(uriString, uriKind, result)
        Return result
    End Function
End Module
