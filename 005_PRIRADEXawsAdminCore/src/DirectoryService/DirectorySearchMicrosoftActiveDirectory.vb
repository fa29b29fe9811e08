' Runs LDAP queries against Active Directory over System.DirectoryServices.Protocols connections
' and turns the returned attribute bytes into Group, Computer, User or OrganisationalUnit
' entities. The search methods build filter strings, send one or more SearchRequests and pass each
' result entry through CreateDirectoryItem. Find and FindByAttribute drop repeats by entity ID,
' and the batch lookups drop them by distinguished name. Shared helpers read rootDSE values, list
' child containers and parse the schema's attribute types, and the nested Statics class supplies
' the attribute definitions the entity searches request. The instance methods share a cancel flag
' that CancelSearch sets and only ResetSearch clears, and the two batch lookups report every input
' key through the DirectoryItemResolved and ResolvingDirectoryItemFailed events as they go.
Imports Newtonsoft.Json
Imports System.DirectoryServices.ActiveDirectory
Imports System.IO
Imports System.DirectoryServices.Protocols
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.ExceptionHandling

Namespace DirectoryService
Public Class DirectorySearchMicrosoftActiveDirectory
    ''' <summary>
    ''' Signature for DirectoryItemResolved; id is the integer key the caller paired with the value
    ''' in the dictionary passed to FindDistinguishedNames or FindItems, so results can be matched
    ''' back to inputs.
    ''' </summary>
    Public Delegate Sub DirectoryItemResolvedEventHandler(ByVal id As Integer, ByVal item As Entity)
    ''' <summary>
    ''' Signature for ResolvingDirectoryItemFailed; reason says whether the item was missing,
    ''' incomplete, a repeat or hit an exception, and ex is set only for the exception case and is
    ''' Nothing otherwise.
    ''' </summary>
    Public Delegate Sub ResolvingDirectoryItemFailedEventHandler(ByVal id As Integer, ByVal reason As DirectorySearch.SearchFailedReason, ByVal ex As Exception)

    ''' <summary>
    ''' Attribute names whose large-integer values are treated as timestamps. The set uses the
    ''' default case-sensitive comparer, so a lookup must match this casing exactly; for example
    ''' "lastlogon" is not found.
    ''' </summary>
    Public Shared ReadOnly LARGE_INTEGER_AS_DATETIME_ATTRIBUTES As New HashSet(Of String) From {
        "accountExpires",
        "badPasswordTime",
        "lastLogoff",
        "lastLogon",
        "lastLogonTimestamp",
        "lockoutTime",
        "pwdLastSet"
    }

    ''' <summary>
    ''' Reads defaultNamingContext from the rootDSE, because a base-scope search with no
    ''' distinguished name targets the server's root entry. Returns Nothing when the server sends no
    ''' entry or the attribute is absent, and only the first value is used.
    ''' </summary>
    Public Shared Function QueryDefaultNamingContext(ByVal connection As LdapConnection) As String
        Dim attributes As String() = {"defaultNamingContext"}
        Dim request As New SearchRequest(Nothing, "(objectClass=*)", SearchScope.Base, attributes)
        Dim response = CType(connection.SendRequest(request), SearchResponse)

        Dim defaultNamingContext As String = Nothing
        If response.Entries.Count > 0 AndAlso response.Entries(0).Attributes.Contains(attributes(0)) Then
            defaultNamingContext = DirectCast(response.Entries(0).Attributes(attributes(0))(0), String)
        End If

        Return defaultNamingContext
    End Function

    ''' <summary>
    ''' Same rootDSE lookup for the subschema subentry DN, which GetAttributeNames uses as the base
    ''' of its schema query; returns Nothing when the attribute is absent.
    ''' </summary>
    Public Shared Function QuerySubSchemaSubEntry(ByVal connection As LdapConnection) As String
        Dim attributes As String() = {"subschemasubentry"}
        Dim request As New SearchRequest(Nothing, "(objectClass=*)", SearchScope.Base, attributes)
        Dim response = CType(connection.SendRequest(request), SearchResponse)

        Dim subSchemaEntryDN As String = Nothing
        If response.Entries.Count > 0 AndAlso response.Entries(0).Attributes.Contains(attributes(0)) Then
            subSchemaEntryDN = DirectCast(response.Entries(0).Attributes(attributes(0))(0), String)
        End If

        Return subSchemaEntryDN
    End Function

    ''' <summary>
    ''' Lists the direct children (one level) of entry.Path, leaving out objects whose objectClass
    ''' includes person. Each child becomes an EntryPoint on the same source, named by its first
    ''' name value (Nothing when missing) and flagged as a domain when any objectClass value equals
    ''' domainDNS, ignoring case.
    ''' </summary>
    Public Shared Function GetChilds(ByVal entry As EntryPoint) As List(Of EntryPoint)
        Dim items As New List(Of EntryPoint)

        Dim attributes As String() = {"name", "objectClass"}
        Dim request As New SearchRequest(entry.Path, "(&(objectClass=*)(!(objectClass=person)))", SearchScope.OneLevel, attributes)
        Dim response = CType(entry.Source.GetConnection.SendRequest(request), SearchResponse)
        For Each item As SearchResultEntry In response.Entries
            Dim itemName As String = Nothing
            If item.Attributes.Contains(attributes(0)) AndAlso item.Attributes(attributes(0)).Count > 0 Then itemName = item.Attributes(attributes(0))(0).ToString

            Dim isDomain As Boolean = False
            If item.Attributes.Contains(attributes(0)) AndAlso item.Attributes(attributes(0)).Count > 0 Then
                For Each value In item.Attributes(attributes(1))
                    ' objectClass values are decoded from raw bytes as UTF-8 before the
                    ' case-insensitive comparison with domainDNS.
                    If String.Compare(Encoding.UTF8.GetString(CType(value, Byte())), "domainDNS", True) = 0 Then
                        isDomain = True
                        Exit For
                    End If
                Next
            End If

            items.Add(New EntryPoint(entry.Source, item.DistinguishedName, itemName, isDomain))
        Next

        Return items
    End Function

    ''' <summary>
    ''' Prefix search under entry.Path for the users, groups, computers and/or OUs chosen by the
    ''' filters flags. The term is escaped and then split on semicolons, and each distinct non-empty
    ''' piece runs as its own subtree query that matches name, sAMAccountName or displayName
    ''' starting with it. Results from all queries are merged and de-duplicated by entity ID. For
    ''' example, term "ab;cd;ab" runs two queries, one for "ab" and one for "cd".
    ''' </summary>
    Public Shared Function Find(ByVal entry As EntryPoint, ByVal term As String, ByVal filters As DirectorySearch.CategoryTypes) As List(Of Entity)
        ' These checks sit outside the Try, so they reach the caller as plain ArgumentException
        ' rather than being wrapped in ActiveDirectoryException.
        If String.IsNullOrEmpty(term) Then Throw New ArgumentException("No search term specified.", NameOf(term))
        If filters = DirectorySearch.CategoryTypes.None Then Throw New ArgumentException("No categories specified.", NameOf(filters))

        ' Holds the IDs already added, so an object matched by more than one piece of the term is
        ' kept once, at the position where it was first seen.
        Dim duplicates As New HashSet(Of Guid)
        Dim items As New List(Of Entity)

        Try
            ' Template with a {0} slot filled per piece. With Users and Groups set and the piece
            ' "ab" it becomes
            ' (&(|(objectCategory=person)(objectCategory=group))(|(name=ab*)(sAMAccountName=ab*)(displayName=ab*))).
            Dim searchPatternFilterBuilder As New Text.StringBuilder
            searchPatternFilterBuilder.Append("(&(|")
            If filters.HasFlag(DirectorySearch.CategoryTypes.Users) Then searchPatternFilterBuilder.Append("(objectCategory=person)")
            If filters.HasFlag(DirectorySearch.CategoryTypes.Groups) Then searchPatternFilterBuilder.Append("(objectCategory=group)")
            If filters.HasFlag(DirectorySearch.CategoryTypes.Computers) Then searchPatternFilterBuilder.Append("(objectCategory=computer)")
            If filters.HasFlag(DirectorySearch.CategoryTypes.OrganisationalUnits) Then searchPatternFilterBuilder.Append("(objectClass=organizationalUnit)")
            searchPatternFilterBuilder.Append(")(|(name={0}*)(sAMAccountName={0}*)(displayName={0}*)))")

            ' The attributes requested here are later converted by CreateDirectoryItem.
            ' objectClass, objectGUID and name must be among them, because CreateDirectoryItem
            ' returns Nothing for any entry lacking one of the three.
            Dim attributeDefinitions As New AttributeDefinitionCollection({Statics.ObjectClass,
                                                                   Statics.ObjectGUID,
                                                                   Statics.Name,
                                                                   Statics.DistinguishedName,
                                                                   Statics.DisplayName,
                                                                   Statics.ObjectSID,
                                                                   Statics.Description})

            ' One request object is reused for every piece; only its Filter changes between sends.
            Dim request = New SearchRequest()
            request.Attributes.AddRange(attributeDefinitions.Keys.ToArray)
            request.Scope = SearchScope.Subtree
            request.DistinguishedName = entry.Path

            ' The split runs on the escaped text, so what EscapeSearchTerm does to a semicolon
            ' decides whether it still separates pieces. Distinct removes repeated pieces, and
            ' empty ones, such as those from "ab;;cd" or a trailing ";", are skipped.
            For Each searchPattern As String In DirectorySearch.EscapeSearchTerm(term).Split(";"c).Distinct
                If String.IsNullOrEmpty(searchPattern) Then Continue For

                request.Filter = String.Format(searchPatternFilterBuilder.ToString, searchPattern)
                Dim response = CType(entry.Source.GetConnection.SendRequest(request), SearchResponse)

                For Each resultEntry As SearchResultEntry In response.Entries
                    Dim item As Entity = CreateDirectoryItem(
                        entry.Source,
                        resultEntry.DistinguishedName,
                        resultEntry.Attributes,
                        attributeDefinitions)

                    ' Entries missing a required attribute or of an unrecognised class come back
                    ' as Nothing and are dropped without any report.
                    If item Is Nothing Then Continue For

                    If Not duplicates.Contains(item.ID) Then
                        duplicates.Add(item.ID)
                        items.Add(item)
                    End If
                Next
            Next
        Catch ex As ArgumentException
            ' An ArgumentException raised inside the Try, for example by the term escaping or
            ' String.Format, is reported as an invalid search pattern. Every other failure,
            ' including server errors from SendRequest, is wrapped as a failed search.
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "D270", ErrorSeverity.Higher, ex)
        Catch ex As Exception
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "56F3", ErrorSeverity.Higher, ex)
        End Try


        Return items
    End Function

    ''' <summary>
    ''' Finds objects by a single attribute under entry.Path, optionally narrowed to users or
    ''' computers, and returns at most the 101 entries the request allows, de-duplicated by ID. The
    ''' value becomes filter text according to its runtime type and is then wrapped according to the
    ''' comparison type; with comparison None the filter only tests that the attribute is present.
    ''' This is an instance method because it stops early once CancelSearch has set the flag.
    ''' </summary>
    Public Function FindByAttribute(ByVal entry As EntryPoint, ByVal attribute As AttributeDefinition, ByVal attributeValue As AttributeComparisonValue, ByVal attributeObjectType As AttributeObjectType, ByVal comparisonType As AttributeComparisonType) As List(Of Entity)
        ' Checked outside the Try, so this reaches the caller unwrapped.
        If attribute Is Nothing OrElse String.IsNullOrEmpty(attribute.Name) Then Throw New ArgumentException("No attribute specified.", NameOf(attribute))

        Dim duplicates As New HashSet(Of Guid)
        Dim entries As New List(Of Entity)

        ' Stays empty when the value's type matches none of the branches below, which gives
        ' filters such as (attr=) or (attr=**).
        Dim attributeValueString As String = String.Empty
        Try
            Dim searchPatternFilterBuilder As New Text.StringBuilder
            searchPatternFilterBuilder.Append("(&")
            ' Any other object type adds no class condition, so every object carrying the
            ' attribute can match.
            Select Case attributeObjectType
                Case AttributeObjectType.User
                    searchPatternFilterBuilder.Append("(objectCategory=person)")
                    searchPatternFilterBuilder.Append("(objectClass=user)")
                Case AttributeObjectType.Computer
                    searchPatternFilterBuilder.Append("(objectCategory=computer)")
            End Select

            If comparisonType <> AttributeComparisonType.None Then
                If TypeOf attributeValue Is AttributeComparisonValueString Then
                    ' String values go through the same escaping that Find applies to its search
                    ' terms.
                    attributeValueString = DirectorySearch.EscapeSearchTerm(CType(attributeValue, AttributeComparisonValueString).Value)
                ElseIf TypeOf attributeValue Is AttributeComparisonValueBinary Then
                    Dim value As AttributeComparisonValueBinary = CType(attributeValue, AttributeComparisonValueBinary)
                    ' Binary values are written as backslash-prefixed hex bytes. If ToOctetString
                    ' returns space-separated pairs such as "01 ab ff", the leading backslash plus
                    ' the replaced spaces yields "\01\ab\ff".
                    Dim builder As New Text.StringBuilder
                    builder.Append("\")
                    builder.Append(value.ToOctetString)
                    builder.Replace(" ", "\")
                    attributeValueString = builder.ToString
                ElseIf TypeOf attributeValue Is AttributeComparisonValueBoolean Then
                    ' Upper-cased because LDAP filters write boolean values as TRUE or FALSE.
                    attributeValueString = CType(attributeValue, AttributeComparisonValueBoolean).ToString.ToUpper()
                ElseIf TypeOf attributeValue Is AttributeComparisonValueDateTime Then
                    Dim value As DateTime = CType(attributeValue, AttributeComparisonValueDateTime).Value
                    ' Generalized-time text: a four-digit year down to seconds, then one
                    ' fractional digit and a literal Z.
                    attributeValueString = value.ToString("yyyyMMddHHmmss.f'Z'")
                ElseIf TypeOf attributeValue Is AttributeComparisonValueInteger Then
                    Dim value As Integer = CType(attributeValue, AttributeComparisonValueInteger).Value
                    attributeValueString = value.ToString()
                ElseIf TypeOf attributeValue Is AttributeComparisonValueLong Then
                    Dim value As Long = CType(attributeValue, AttributeComparisonValueLong).Value
                    attributeValueString = value.ToString()
                End If

                Select Case comparisonType
                    Case AttributeComparisonType.Exact
                        ' A Long flagged as a date-time is a file time counted in 100-nanosecond
                        ' ticks, so an exact match becomes the inclusive range from the value to
                        ' one second later. For example, 132000000000000000 gives an upper bound
                        ' of 132000000010000000, since one second is 10,000,000 ticks.
                        If TypeOf attributeValue Is AttributeComparisonValueLong AndAlso CType(attributeValue, AttributeComparisonValueLong).IsDateTime Then
                            Dim startDateTime As DateTime = DateTime.FromFileTime(CType(attributeValue, AttributeComparisonValueLong).Value)
                            Dim dateTimeUtc As DateTime = startDateTime.AddSeconds(1)
                            searchPatternFilterBuilder.AppendFormat("(& ({0}>={1})({0}<={2}))", attribute.Name, attributeValueString, dateTimeUtc.ToFileTime.ToString())
                        Else
                            searchPatternFilterBuilder.AppendFormat("({0}={1})", attribute.Name, attributeValueString)
                        End If
                    ' StartsWith, Contains and EndsWith put the * wildcard after the value, on
                    ' both sides of it, or before it.
                    Case AttributeComparisonType.StartsWith
                        searchPatternFilterBuilder.AppendFormat("({0}={1}*)", attribute.Name, attributeValueString)
                    Case AttributeComparisonType.Contains
                        searchPatternFilterBuilder.AppendFormat("({0}=*{1}*)", attribute.Name, attributeValueString)
                    Case AttributeComparisonType.EndsWith
                        searchPatternFilterBuilder.AppendFormat("({0}=*{1})", attribute.Name, attributeValueString)
                    ' Both comparisons are inclusive, because LDAP filters offer only >= and <=;
                    ' Before and After reuse the same two operators for dates.
                    Case AttributeComparisonType.GreaterThan
                        searchPatternFilterBuilder.AppendFormat("({0}>={1})", attribute.Name, attributeValueString)
                    Case AttributeComparisonType.LessThan
                        searchPatternFilterBuilder.AppendFormat("({0}<={1})", attribute.Name, attributeValueString)
                    Case AttributeComparisonType.Before
                        searchPatternFilterBuilder.AppendFormat("({0}<={1})", attribute.Name, attributeValueString)
                    Case AttributeComparisonType.After
                        searchPatternFilterBuilder.AppendFormat("({0}>={1})", attribute.Name, attributeValueString)
                End Select
            Else
                ' Presence test that matches every object with any value for the attribute.
                searchPatternFilterBuilder.AppendFormat("({0}=*)", attribute.Name)
            End If

            ' Closes the (& opened at the start. For example, User type with Contains and the
            ' string "ab" on department gives
            ' (&(objectCategory=person)(objectClass=user)(department=*ab*)).
            searchPatternFilterBuilder.Append(")")

            Dim attributeDefinitions As New AttributeDefinitionCollection({Statics.ObjectClass,
                                                                           Statics.ObjectGUID,
                                                                           Statics.Name,
                                                                           Statics.DistinguishedName,
                                                                           Statics.DisplayName,
                                                                           Statics.ObjectSID,
                                                                           Statics.Description,
                                                                           Statics.SAMAccountName})

            ' The searched attribute is also requested, and converted into the entity's values,
            ' when it is not already in the standard set. Because of ContainsKey, an attribute
            ' with the same name as a standard one keeps the standard definition.
            If Not attributeDefinitions.ContainsKey(attribute.Name) Then attributeDefinitions.Add(attribute)

            Dim request = New SearchRequest()
            request.Attributes.AddRange(attributeDefinitions.Keys.ToArray)
            request.Scope = SearchScope.Subtree
            request.DistinguishedName = entry.Path
            request.Filter = searchPatternFilterBuilder.ToString
            ' Caps the result at 101 entries, one more than 100, so a result of 101 entries means
            ' at least 101 objects matched.
            request.SizeLimit = 100 + 1

            Dim response As SearchResponse = Nothing
            Try
                response = CType(entry.Source.GetConnection.SendRequest(request), SearchResponse)
            Catch ex As DirectoryOperationException
                ' SendRequest raises DirectoryOperationException for non-success results,
                ' including an exceeded size limit, and the entries received so far are read from
                ' ex.Response. Throw rethrows the original exception unless exactly SizeLimit
                ' entries arrived.
                response = CType(ex.Response, SearchResponse)

                If response.Entries.Count <> request.SizeLimit Then Throw
            End Try

            For Each resultEntry As SearchResultEntry In response.Entries
                ' Cancellation is checked only while results are converted, after the server query
                ' has already run. The flag stays set afterwards, so ResetSearch must be called
                ' before the next search on this instance.
                If _cancel = True Then Exit For

                Dim directoryItem As Entity = CreateDirectoryItem(
                    entry.Source,
                    resultEntry.DistinguishedName,
                    resultEntry.Attributes,
                    attributeDefinitions)

                If directoryItem Is Nothing Then Continue For

                If Not duplicates.Contains(directoryItem.ID) Then
                    duplicates.Add(directoryItem.ID)
                    entries.Add(directoryItem)
                End If
            Next
        Catch ex As ArgumentException
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "4C6A", ErrorSeverity.Higher, ex)
        Catch ex As Exception
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "8310", ErrorSeverity.Higher, ex)
        End Try

        Return entries
    End Function

    ''' <summary>
    ''' Lists the attribute types published in the server's schema, in sorted order with one
    ''' definition per name. It reads the attributetypes values of the subschema subentry returned
    ''' by QuerySubSchemaSubEntry, decodes each as UTF-8 and extracts the name and syntax with the
    ''' shared regexes. Values whose name regex does not match are skipped.
    ''' </summary>
    Public Shared Function GetAttributeNames(ByVal source As DirectoryServiceSource) As List(Of AttributeDefinition)
        ' The SortedDictionary gives the returned list its sorted order, and the first definition
        ' seen for a name wins over any later one.
        Dim items As New SortedDictionary(Of String, AttributeDefinition)

        Dim connection As LdapConnection = source.GetConnection

        Dim request = New SearchRequest()
        request.Attributes.Add("attributetypes")
        request.DistinguishedName = QuerySubSchemaSubEntry(connection)
        request.Filter = "objectclass=subSchema"
        request.Scope = SearchScope.Base

        Dim response = CType(connection.SendRequest(request), SearchResponse)

        Dim attributeName As String = "name"
        Dim attributeSyntax As String = "syntax"

        For Each resultEntry As SearchResultEntry In response.Entries
            If resultEntry.Attributes.Contains(request.Attributes(0)) AndAlso resultEntry.Attributes(request.Attributes(0)).Count > 0 Then
                For Each value As Object In resultEntry.Attributes(request.Attributes(0))
                    Dim value_string As String = Encoding.UTF8.GetString(CType(value, Byte()))
                    Dim value_match As System.Text.RegularExpressions.Match = DirectorySearch.RegexAttributeDefinitionName.Match(value_string)
                    If value_match.Success Then
                        Dim definitionName As String = value_match.Groups(attributeName).Value.Trim

                        Dim definitionSyntax As String = Nothing
                        Dim syntax_match As System.Text.RegularExpressions.Match = DirectorySearch.RegexAttributeDefinitionSyntax.Match(value_string)
                        If syntax_match.Success Then
                            ' Syntax stays Nothing when no syntax part matches; otherwise its
                            ' surrounding quotes and spaces are removed.
                            definitionSyntax = syntax_match.Groups(attributeSyntax).Value.Trim("'"c, " "c)
                        End If

                        ' Captured text that starts with a quote holds several alias names, and
                        ' each becomes its own definition with the same syntax. For example, "'cn'
                        ' 'commonName'" yields cn and commonName.
                        If definitionName.StartsWith("'") Then
                            Dim names As String() = definitionName.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                            For definitionNameIndex As Integer = 0 To names.Length - 1
                                definitionName = names(definitionNameIndex).Trim("'"c)
                                If Not items.ContainsKey(definitionName) Then items.Add(definitionName, New AttributeDefinition(definitionName, definitionSyntax))
                            Next
                        Else
                            If Not items.ContainsKey(definitionName) Then items.Add(definitionName, New AttributeDefinition(definitionName, definitionSyntax))
                        End If
                    End If
                Next
            End If
        Next

        Return items.Values.ToList
    End Function

    ''' <summary>
    ''' Adds to list the name of each child of schemaEntry whose schema class name is "Property";
    ''' the HashSet absorbs duplicates.
    ''' </summary>
    Private Shared Sub LoadAttributes(ByVal schemaEntry As DirectoryServices.DirectoryEntry, ByVal list As HashSet(Of String))
        For Each attributePropertyEntry As DirectoryServices.DirectoryEntry In schemaEntry.Children
            If attributePropertyEntry.SchemaClassName = "Property" Then list.Add(attributePropertyEntry.Name)
        Next
    End Sub

    ''' <summary>
    ''' Converts one search result into an entity, or returns Nothing. Entries lacking objectClass,
    ''' name or objectGUID are rejected. Each requested definition present in the result is
    ''' converted value by value according to definition.Type and keyed by definition name, and the
    ''' objectClass values then choose which entity factory receives the dictionary.
    ''' </summary>
    Private Shared Function CreateDirectoryItem(ByVal source As DirectoryServiceSource, ByVal item As String, ByVal attributes As SearchResultAttributeCollection, ByVal attributeDefinitions As AttributeDefinitionCollection) As Entity
        If Not attributes.Contains("objectClass") OrElse Not attributes.Contains("name") OrElse Not attributes.Contains("objectGUID") Then
            Return Nothing
        End If

        Dim attributeValues As New Dictionary(Of String, List(Of AttributeValue))
        ' Attributes returned by the server that are not in attributeDefinitions are ignored. A
        ' definition that the entry lacks gets no key at all rather than an empty list.
        For Each definition As AttributeDefinition In attributeDefinitions.Values
            If attributes.Contains(definition.Name) Then
                Dim values As New List(Of AttributeValue)
                ' Each value is read as raw bytes and the typed wrapper interprets them; any type
                ' without its own case falls back to the plain AttributeValue.
                For Each value As Byte() In attributes(definition.Name)
                    Select Case definition.Type
                        Case Attribute.AttributeType.String, Attribute.AttributeType.DistinguishedName
                            values.Add(New AttributeValueString(value))
                        Case Attribute.AttributeType.Boolean
                            values.Add(New AttributeValueBoolean(value))
                        Case Attribute.AttributeType.GeneralizedTime
                            values.Add(New AttributeValueGeneralizedTime(value))
                        Case Attribute.AttributeType.Integer
                            values.Add(New AttributeValueInteger(value))
                        Case Attribute.AttributeType.LargeInteger
                            values.Add(New AttributeValueLargeInteger(value))
                        Case Attribute.AttributeType.OctetString
                            values.Add(New AttributeValueOctetString(value))
                        Case Attribute.AttributeType.Binary
                            values.Add(New AttributeValueBinary(value))
                        Case Else
                            values.Add(New AttributeValue(value))
                    End Select
                Next

                attributeValues.Add(definition.Name, values)
            End If
        Next

        ' A case-insensitive set, so "Group" and "group" match alike.
        Dim objectClass As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
        For Each value As Object In attributes("objectClass")
            Dim value_string As String = Encoding.UTF8.GetString(CType(value, Byte()))
            objectClass.Add(value_string)
        Next

        ' Order matters: in Active Directory a computer object's objectClass also lists user, so
        ' computer must be tested before user, and group is tested first. Objects of none of the
        ' four classes return Nothing.
        If objectClass.Contains("group") Then
            Return Group.Create(source, attributeValues)
        ElseIf objectClass.Contains("computer") Then
            Return Computer.Create(source, attributeValues)
        ElseIf objectClass.Contains("user") Then
            Return User.Create(source, attributeValues)
        ElseIf objectClass.Contains("organizationalUnit") Then
            Return OrganisationalUnit.Create(source, attributeValues)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Looks up one object by exact distinguished name under entry.Path and returns its SID,
    ''' description, display name and GUID. When nothing matches, IsFound is False, SID and GUID are
    ''' Nothing and the strings stay empty. When the object lacks an attribute, that field keeps its
    ''' default.
    ''' </summary>
    Friend Shared Function GetDetails(ByVal entry As EntryPoint, ByVal distinguishedName As String) As DirectorySearch.DirectoryItemDetails
        Dim objectSid As Byte() = Nothing
        Dim description As String = String.Empty
        Dim displayName As String = String.Empty
        Dim objectGuid As Guid? = Nothing

        Dim result As SearchResultEntry = Nothing

        Dim request As New SearchRequest()
        request.Attributes.AddRange({Statics.ObjectClass.Name,
                                     Statics.ObjectGUID.Name,
                                     Statics.Name.Name,
                                     Statics.DistinguishedName.Name,
                                     Statics.DisplayName.Name,
                                     Statics.ObjectSID.Name,
                                     Statics.Description.Name,
                                     Statics.SAMAccountName.Name})
        request.DistinguishedName = entry.Path
        ' The DN is escaped so that parentheses, * or backslashes in it are matched literally
        ' instead of changing the filter's structure.
        request.Filter = String.Format("{0}={1}", Statics.DistinguishedName.Name, EscapeFilterValue(distinguishedName))
        ' Only the first match is requested, because a distinguished name identifies a single
        ' object.
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        Dim response = CType(entry.Source.GetConnection.SendRequest(request), SearchResponse)
        If response.Entries.Count > 0 Then result = response.Entries(0)

        If result IsNot Nothing Then
            Dim attributeName As String = Statics.ObjectSID.Name
            If result.Attributes.Contains(attributeName) AndAlso result.Attributes(attributeName).Count > 0 Then objectSid = CType(result.Attributes(attributeName)(0), Byte())

            attributeName = Statics.Description.Name
            If result.Attributes.Contains(attributeName) AndAlso result.Attributes(attributeName).Count > 0 Then description = DirectCast(result.Attributes(attributeName)(0), String)

            attributeName = Statics.DisplayName.Name
            If result.Attributes.Contains(attributeName) AndAlso result.Attributes(attributeName).Count > 0 Then displayName = DirectCast(result.Attributes(attributeName)(0), String)

            attributeName = Statics.ObjectGUID.Name
            ' objectGUID arrives as raw bytes, and the Guid byte-array constructor turns them into
            ' the Guid.
            If result.Attributes.Contains(attributeName) AndAlso result.Attributes(attributeName).Count > 0 Then objectGuid = New Guid(CType(result.Attributes(attributeName)(0), Byte()))
        End If

        Return New DirectorySearch.DirectoryItemDetails With {
            .Description = description,
            .SID = objectSid,
            .DisplayName = displayName,
            .ObjectGuid = objectGuid,
            .IsFound = (result IsNot Nothing)}
    End Function

    ''' <summary>
    ''' Escapes the characters that have special meaning in an LDAP filter value as a backslash plus
    ''' two hex digits. Each character is handled once, so the backslashes this adds are never
    ''' escaped again, and Nothing returns Nothing. For example, "a(b)*" becomes "a\28b\29\2a".
    ''' </summary>
    Private Shared Function EscapeFilterValue(ByVal value As String) As String
        If value Is Nothing Then Return Nothing

        Dim builder As New System.Text.StringBuilder(value.Length)
        For Each c As Char In value
            Select Case c
                Case "\"c
                    builder.Append("\5c")
                Case "*"c
                    builder.Append("\2a")
                Case "("c
                    builder.Append("\28")
                Case ")"c
                    builder.Append("\29")
                Case ControlChars.NullChar
                    builder.Append("\00")
                Case Else
                    builder.Append(c)
            End Select
        Next

        Return builder.ToString
    End Function

    ''' <summary>
    ''' Asks a running FindByAttribute, FindDistinguishedNames or FindItems on this instance to
    ''' stop; the shared methods do not read the flag.
    ''' </summary>
    Public Sub CancelSearch()
        _cancel = True
    End Sub

    ''' <summary>
    ''' Set by CancelSearch and cleared only by ResetSearch, so after a cancel every later search on
    ''' this instance stops early until the flag is reset.
    ''' </summary>
    Private _cancel As Boolean = False

    ''' <summary>
    ''' Must be called after a cancellation before the instance is used for another search.
    ''' </summary>
    Public Sub ResetSearch()

        _cancel = False
    End Sub

    ''' <summary>
    ''' Raised synchronously during FindDistinguishedNames and FindItems, once for each input key
    ''' that produced a new entity.
    ''' </summary>
    Public Event DirectoryItemResolved As DirectoryItemResolvedEventHandler
    ''' <summary>
    ''' Raised for each input key that did not produce a new entity, with the reason and, when an
    ''' exception occurred, the exception itself.
    ''' </summary>
    Public Event ResolvingDirectoryItemFailed As ResolvingDirectoryItemFailedEventHandler

    ''' <summary>
    ''' Resolves each distinguished name in values with its own exact-match query and returns the
    ''' entities keyed by DN. The outcome for each key is reported through the events as it happens,
    ''' and a failing lookup is reported and skipped rather than ending the batch. On cancellation
    ''' Nothing is returned and the entities gathered so far are discarded.
    ''' </summary>
    Public Function FindDistinguishedNames(ByVal entry As EntryPoint, ByVal values As Dictionary(Of Integer, String)) As Dictionary(Of String, Entity)
        Dim entities As New Dictionary(Of String, Entity)
        Dim item As Entity

        Dim attributeDefinitions As New AttributeDefinitionCollection({Statics.ObjectClass,
                                                                       Statics.ObjectGUID,
                                                                       Statics.Name,
                                                                       Statics.DistinguishedName,
                                                                       Statics.DisplayName,
                                                                       Statics.ObjectSID,
                                                                       Statics.Description})

        Dim request = New SearchRequest()
        request.Attributes.AddRange(attributeDefinitions.Keys.ToArray)
        request.DistinguishedName = entry.Path
        ' One entry per query. Only the filter is replaced for each input, and the rest of the
        ' request is reused.
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        Dim connection As LdapConnection = entry.Source.GetConnection

        For Each value As KeyValuePair(Of Integer, String) In values
            item = Nothing

            ' Checked before each query, so cancellation takes effect before the next lookup is
            ' sent.
            If _cancel Then Return Nothing

            Try
                request.Filter = String.Format("distinguishedName={0}", EscapeFilterValue(value.Value))
                Dim response = CType(connection.SendRequest(request), SearchResponse)
                ' item stays Nothing when no entry matched or when CreateDirectoryItem rejected
                ' the entry, and both cases are reported below as ItemNotFound.
                If response.Entries.Count > 0 Then item = CreateDirectoryItem(If(entry Is Nothing, Nothing, entry.Source), response.Entries(0).DistinguishedName, response.Entries(0).Attributes, attributeDefinitions)

                If item IsNot Nothing Then
                    ' When two inputs resolve to the same DN, the first one wins and later ones
                    ' are reported as ItemAlreadyExists.
                    If Not entities.ContainsKey(item.DistinguishedName) Then
                        entities.Add(item.DistinguishedName, item)

                        RaiseEvent DirectoryItemResolved(value.Key, item)
                    Else
                        RaiseEvent ResolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ItemAlreadyExists, Nothing)
                    End If
                Else
                    RaiseEvent ResolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ItemNotFound, Nothing)
                End If
            Catch ex As Exception
                ' Any exception from the query or the conversion is reported for this key, and the
                ' loop continues with the next one.
                RaiseEvent ResolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ExceptionOccured, ex)
            End Try
        Next

        Return entities
    End Function

    ''' <summary>
    ''' Resolves each input value as the exact name, sAMAccountName or displayName of an object in
    ''' the selected categories, with one query per value that uses only the first match. Outcomes
    ''' are reported per key through the events, results are keyed by DN, and cancellation returns
    ''' Nothing.
    ''' </summary>
    Public Function FindItems(ByVal entry As EntryPoint, ByVal values As Dictionary(Of Integer, String), ByVal filters As DirectorySearch.CategoryTypes) As Dictionary(Of String, Entity)
        Dim entities As New Dictionary(Of String, Entity)
        Dim item As Entity

        Dim attributeDefinitions As New AttributeDefinitionCollection({Statics.ObjectClass,
                                                                       Statics.ObjectGUID,
                                                                       Statics.Name,
                                                                       Statics.DistinguishedName,
                                                                       Statics.DisplayName,
                                                                       Statics.ObjectSID,
                                                                       Statics.Description})

        Dim request = New SearchRequest()
        request.Attributes.AddRange(attributeDefinitions.Keys.ToArray)
        request.DistinguishedName = entry.Path
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        Dim connection As LdapConnection = entry.Source.GetConnection

        For Each value As KeyValuePair(Of Integer, String) In values
            ' The filter is rebuilt for each value, with no wildcard. For example, with only
            ' Groups set and a plain value such as Sales it is
            ' (&(|(objectCategory=group))(|(name=Sales)(sAMAccountName=Sales)(displayName=Sales))).
            Dim searchPatternFilterBuilder As New System.Text.StringBuilder
            searchPatternFilterBuilder.Append("(&(|")
            ' Users adds both the person category and the user class inside the OR, so an object
            ' matching either one is included.
            If (filters And DirectorySearch.CategoryTypes.Users) = DirectorySearch.CategoryTypes.Users Then
                searchPatternFilterBuilder.Append("(objectCategory=person)")
                searchPatternFilterBuilder.Append("(objectClass=user)")
            End If
            If (filters And DirectorySearch.CategoryTypes.Groups) = DirectorySearch.CategoryTypes.Groups Then searchPatternFilterBuilder.Append("(objectCategory=group)")
            If (filters And DirectorySearch.CategoryTypes.Computers) = DirectorySearch.CategoryTypes.Computers Then searchPatternFilterBuilder.Append("(objectCategory=computer)")
            If (filters And DirectorySearch.CategoryTypes.OrganisationalUnits) = DirectorySearch.CategoryTypes.OrganisationalUnits Then searchPatternFilterBuilder.Append("(objectClass=organizationalUnit)")
            searchPatternFilterBuilder.AppendFormat(")(|(name={0})(sAMAccountName={0})(displayName={0})))", DirectorySearch.EscapeSearchTerm(value.Value))

            request.Filter = searchPatternFilterBuilder.ToString

            Try
                ' With SizeLimit 1, a value that matches several objects makes SendRequest throw
                ' for the exceeded size limit, and that is reported as ExceptionOccured.
                Dim response = CType(connection.SendRequest(request), SearchResponse)

                ' Checked after the query returns, so the query in flight completes but its result
                ' is discarded along with all earlier ones.
                If _cancel Then Return Nothing

                If response.Entries.Count > 0 Then
                    item = CreateDirectoryItem(entry.Source, response.Entries(0).DistinguishedName, response.Entries(0).Attributes, attributeDefinitions)
                    If item IsNot Nothing Then
                        If Not entities.ContainsKey(item.DistinguishedName) Then
                            entities.Add(item.DistinguishedName, item)

                            RaiseEvent DirectoryItemResolved(value.Key, item)
                        Else
                            RaiseEvent ResolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ItemAlreadyExists, Nothing)
                        End If
                    Else
                        ' Unlike FindDistinguishedNames, a found entry that CreateDirectoryItem
                        ' rejects is reported as ItemDetailsIncomplete, separately from
                        ' ItemNotFound.
                        RaiseEvent ResolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ItemDetailsIncomplete, Nothing)
                    End If
                Else
                    RaiseEvent ResolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ItemNotFound, Nothing)
                End If
            Catch ex As Exception
                RaiseEvent ResolvingDirectoryItemFailed(value.Key, DirectorySearch.SearchFailedReason.ExceptionOccured, ex)
            End Try
        Next

        Return entities
    End Function

    ''' <summary>
    ''' Fixed attribute definitions shared by the searches. Each property keeps its instance in a
    ''' Static local that is created on first access and returned on every later call, so all
    ''' callers share the same object.
    ''' </summary>
    Public Class Statics
        Public Shared ReadOnly Property ObjectClass As AttributeDefinition
            Get
                Static definition As New AttributeDefinition("objectClass", "1.3.6.1.4.1.1466.115.121.1.38")
                Return definition
            End Get
        End Property

        Public Shared ReadOnly Property ObjectGUID As AttributeDefinition
            Get
                Static definition As New AttributeDefinition("objectGUID", "1.3.6.1.4.1.1466.115.121.1.40")
                Return definition
            End Get
        End Property

        Public Shared ReadOnly Property Name As AttributeDefinition
            Get
                Static definition As New AttributeDefinition("name", "1.3.6.1.4.1.1466.115.121.1.15")
                Return definition
            End Get
        End Property

        Public Shared ReadOnly Property DistinguishedName As AttributeDefinition
            Get
                Static definition As New AttributeDefinition("distinguishedName", "1.3.6.1.4.1.1466.115.121.1.12")
                Return definition
            End Get
        End Property

        Public Shared ReadOnly Property DisplayName As AttributeDefinition
            Get
                Static definition As New AttributeDefinition("displayName", "1.3.6.1.4.1.1466.115.121.1.15")
                Return definition
            End Get
        End Property

        Public Shared ReadOnly Property ObjectSID As AttributeDefinition
            Get
                Static definition As New AttributeDefinition("objectSID", "1.3.6.1.4.1.1466.115.121.1.40")
                Return definition
            End Get
        End Property

        Public Shared ReadOnly Property Description As AttributeDefinition
            Get
                Static definition As New AttributeDefinition("description", "1.3.6.1.4.1.1466.115.121.1.12")
                Return definition
            End Get
        End Property

        Public Shared ReadOnly Property SAMAccountName As AttributeDefinition
            Get
                Static definition As New AttributeDefinition("sAMAccountName", "1.3.6.1.4.1.1466.115.121.1.15")
                Return definition
            End Get
        End Property
    End Class

End Class
End Namespace
