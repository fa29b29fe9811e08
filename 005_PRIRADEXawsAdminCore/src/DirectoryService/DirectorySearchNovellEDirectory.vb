' Runs LDAP searches over a System.DirectoryServices.Protocols connection and turns the result
' entries into Group, Computer, User or OrganisationalUnit entities. Each entity search gets its
' connection from the EntryPoint's source and searches beneath entry.Path. It then passes each
' SearchResultEntry, with the attribute definitions it requested, to CreateDirectoryItem, which
' decodes the raw values by each definition's type and picks the entity kind from objectClass.
' Statics supplies the shared attribute definitions the requests name, and the rootDSE queries
' feed GetAttributeNames, which reads the schema. The instance methods share one cancel flag, and
' the two batch methods report every input key through the resolved or failed event.
Imports System.Text.RegularExpressions
Imports System.DirectoryServices.Protocols
Imports System.Text
Imports System.Runtime.InteropServices

Imports PRIRADEX.aws.Admin.Core.Exceptions

Namespace DirectoryService
''' <summary>
''' Mixes Shared search helpers, which need no state, with instance methods that honour _cancel and
''' raise the resolution events, so cancellation and events apply only to the instance methods.
''' </summary>
Public Class DirectorySearchNovellEDirectory

#Region "static classes"
    ''' <summary>
    ''' Holds the attribute definitions the searches request. Each is built once and then reused, so
    ''' ContainsKey checks against the Name of these instances stay consistent across calls.
    ''' </summary>
    Public Class Statics
        ''' <summary>
        ''' The second constructor argument is the same kind of syntax string that GetAttributeNames
        ''' reads from the schema. CreateDirectoryItem chooses a value decoder from the resulting
        ''' definition's Type.
        ''' </summary>
        Public Shared ReadOnly Property ObjectClass() As AttributeDefinition
            Get
                ' A Static local in a Shared getter is initialised on the first call and returns
                ' the same instance afterwards. All the properties below follow this pattern.
                Static _objectClass As AttributeDefinition = New AttributeDefinition("objectClass", "1.3.6.1.4.1.1466.115.121.1.38")
                Return _objectClass
            End Get
        End Property

#Region "distinguished names"
        ''' <summary>
        ''' Every entity search requests this attribute, and GetDetails and FindDistinguishedNames
        ''' match on it, because the target DN is looked up through this attribute rather than
        ''' through the search base.
        ''' </summary>
        Public Shared ReadOnly Property EntryDN() As AttributeDefinition
            Get
                Static _entryDN As AttributeDefinition = New AttributeDefinition("entryDN", "1.3.6.1.4.1.1466.115.121.1.12")
                Return _entryDN
            End Get
        End Property
#End Region

        Public Shared ReadOnly Property CommonName() As AttributeDefinition
            Get
                Static _cn As AttributeDefinition = New AttributeDefinition("cn", "1.3.6.1.4.1.1466.115.121.1.15")
                Return _cn
            End Get
        End Property

        Public Shared ReadOnly Property FullName() As AttributeDefinition
            Get
                Static _fullName As AttributeDefinition = New AttributeDefinition("fullName", "1.3.6.1.4.1.1466.115.121.1.15")
                Return _fullName
            End Get
        End Property

        Public Shared ReadOnly Property GivenName() As AttributeDefinition
            Get
                Static _givenName As AttributeDefinition = New AttributeDefinition("givenName", "1.3.6.1.4.1.1466.115.121.1.15")
                Return _givenName
            End Get
        End Property

        Public Shared ReadOnly Property SurName() As AttributeDefinition
            Get
                Static _sn As AttributeDefinition = New AttributeDefinition("sn", "1.3.6.1.4.1.1466.115.121.1.15")
                Return _sn
            End Get
        End Property

        Public Shared ReadOnly Property OrganizationalUnit() As AttributeDefinition
            Get
                Static _ou As AttributeDefinition = New AttributeDefinition("ou", "1.3.6.1.4.1.1466.115.121.1.15")
                Return _ou
            End Get
        End Property

        ''' <summary>
        ''' Only GetDetails reads this attribute. The batch methods request it so that it reaches
        ''' the entity attributes that CreateDirectoryItem builds.
        ''' </summary>
        Public Shared ReadOnly Property Description() As AttributeDefinition
            Get
                Static _description As AttributeDefinition = New AttributeDefinition("description", "1.3.6.1.4.1.1466.115.121.1.15")
                Return _description
            End Get
        End Property

    End Class
#End Region

    ''' <summary>
    ''' Returns the first defaultNamingContext value from the rootDSE, or Nothing when the server
    ''' returns no entry or omits the attribute.
    ''' </summary>
    Public Shared Function QueryDefaultNamingContext(ByVal connection As LdapConnection) As String
        Dim attrList As String() = {"defaultNamingContext"}
        ' A Nothing base DN with Base scope and a match-all filter addresses the rootDSE, which is
        ' where the server publishes its naming contexts and schema location.
        Dim request As SearchRequest = New SearchRequest(Nothing, "(objectClass=*)", SearchScope.Base, attrList)
        Dim response As SearchResponse = CType(connection.SendRequest(request), SearchResponse)
        Dim result As String = Nothing

        If response.Entries.Count > 0 AndAlso response.Entries(0).Attributes.Contains(attrList(0)) Then
            result = DirectCast(response.Entries(0).Attributes(attrList(0))(0), String)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Same rootDSE read as QueryDefaultNamingContext, but for the subschema subentry DN.
    ''' GetAttributeNames uses that DN as its search base and gets Nothing when the value is absent.
    ''' </summary>
    Public Shared Function QuerySubSchemaSubEntry(ByVal connection As LdapConnection) As String
        Dim attrList As String() = {"subschemasubentry"}
        Dim request As SearchRequest = New SearchRequest(Nothing, "(objectClass=*)", SearchScope.Base, attrList)
        Dim response As SearchResponse = CType(connection.SendRequest(request), SearchResponse)
        Dim result As String = Nothing

        If response.Entries.Count > 0 AndAlso response.Entries(0).Attributes.Contains(attrList(0)) Then
            result = DirectCast(response.Entries(0).Attributes(attrList(0))(0), String)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Lists the direct children of entry.Path as EntryPoints for browsing. The OneLevel scope
    ''' keeps the search to one level, and the filter drops person objects, so containers and other
    ''' non-person entries remain.
    ''' </summary>
    Public Shared Function GetChilds(ByVal entry As EntryPoint) As List(Of EntryPoint)
        Dim result As List(Of EntryPoint) = New List(Of EntryPoint)
        Dim attrList As String() = {"name"}
        Dim request As SearchRequest = New SearchRequest(entry.Path, "(&(objectClass=*)(!(objectClass=person)))", SearchScope.OneLevel, attrList)
        Dim response As SearchResponse = CType(entry.Source.GetConnection.SendRequest(request), SearchResponse)

        For Each sre As SearchResultEntry In response.Entries
            Dim name As String = Nothing
            ' An entry without a name value still yields a child, with a Nothing name and its DN
            ' as the path.
            If sre.Attributes.Contains(attrList(0)) AndAlso sre.Attributes(attrList(0)).Count > 0 Then
                name = sre.Attributes(attrList(0))(0).ToString()
            End If
            result.Add(New EntryPoint(entry.Source, sre.DistinguishedName, name, False))
        Next

        Return result
    End Function

    ''' <summary>
    ''' Substring search across the selected categories. Each semicolon-separated part of the term
    ''' runs as its own query, and results are merged, with duplicates removed by entity ID.
    ''' </summary>
    Public Shared Function Find(ByVal entry As EntryPoint, ByVal term As String, ByVal filters As DirectorySearch.CategoryTypes) As List(Of Entity)
        ' These two checks sit outside the Try, so they reach the caller as plain
        ' ArgumentExceptions rather than ActiveDirectoryException.
        If (String.IsNullOrEmpty(term)) Then Throw New ArgumentException("No search term specified.", "term")
        If filters = DirectorySearch.CategoryTypes.None Then Throw New ArgumentException("No categories specified.", "filters")

        Dim response As SearchResponse
        ' Tracks IDs that have already been added, because one entity can match several term parts
        ' and would otherwise appear more than once.
        Dim added As HashSet(Of Guid) = New HashSet(Of Guid)
        Dim result As List(Of Entity) = New List(Of Entity)
        Dim item As Entity

        Try
            Dim builder As StringBuilder = New StringBuilder
            ' Builds a format template, not a finished filter. The first OR group holds the object
            ' classes and the second holds a prefix match per collected attribute. With Users and
            ' Groups, the template is
            ' (&(|(objectClass=person)(objectClass=group))(|(givenName={0}*)(sn={0}*)(cn={0}*))).
            builder.Append("(&(|")
            Dim AttributeDefinitions As AttributeDefinitionCollection = New AttributeDefinitionCollection

            If (filters And DirectorySearch.CategoryTypes.Users) = DirectorySearch.CategoryTypes.Users Then
                builder.Append("(objectClass=person)")
                If Not AttributeDefinitions.ContainsKey(Statics.GivenName.Name) Then AttributeDefinitions.Add(Statics.GivenName)
                If Not AttributeDefinitions.ContainsKey(Statics.SurName.Name) Then AttributeDefinitions.Add(Statics.SurName)
                If Not AttributeDefinitions.ContainsKey(Statics.CommonName.Name) Then AttributeDefinitions.Add(Statics.CommonName)
            End If

            If (filters And DirectorySearch.CategoryTypes.Groups) = DirectorySearch.CategoryTypes.Groups Then
                builder.Append("(objectClass=group)")
                If Not AttributeDefinitions.ContainsKey(Statics.CommonName.Name) Then AttributeDefinitions.Add(Statics.CommonName)
            End If

            If (filters And DirectorySearch.CategoryTypes.Computers) = DirectorySearch.CategoryTypes.Computers Then
                builder.Append("(objectClass=computer)")
                If Not AttributeDefinitions.ContainsKey(Statics.CommonName.Name) Then AttributeDefinitions.Add(Statics.CommonName)
            End If

            If (filters And DirectorySearch.CategoryTypes.OrganisationalUnits) = DirectorySearch.CategoryTypes.OrganisationalUnits Then
                builder.Append("(objectClass=organizationalUnit)")
                If Not AttributeDefinitions.ContainsKey(Statics.OrganizationalUnit.Name) Then AttributeDefinitions.Add(Statics.OrganizationalUnit)
            End If

            ' Only the attributes collected from the selected categories reach the substring
            ' group, so, for example, ou is matched only when OrganisationalUnits is selected.
            builder.Append(")(|")
            For Each Attribute As AttributeDefinition In AttributeDefinitions.Values
                builder.Append("(").Append(Attribute.Name).Append("={0}*)")
            Next
            builder.Append("))")

            ' Added after the template is complete, so these attributes are returned and decoded
            ' but never substring-matched. objectClass must be requested, or CreateDirectoryItem
            ' returns Nothing for every entry.
            AttributeDefinitions.Add(Statics.ObjectClass)
            AttributeDefinitions.Add(Statics.EntryDN)
            AttributeDefinitions.Add(Statics.FullName)

            Dim request As SearchRequest = New SearchRequest()
            request.Attributes.AddRange(AttributeDefinitions.Keys.ToArray())
            request.Scope = SearchScope.Subtree
            request.DistinguishedName = entry.Path

            ' The split happens after escaping, so each part inserted into the template has
            ' already been escaped.
            Dim terms As String() = DirectorySearch.EscapeSearchTerm(term).Split(";"c)
            Dim connection As LdapConnection = entry.Source.GetConnection()

            ' Distinct plus the empty check mean that an escaped term such as "ab;;ab" sends only
            ' one query, for "ab".
            For Each val As String In terms.Distinct()
                If (String.IsNullOrEmpty(val)) Then Continue For

                request.Filter = String.Format(builder.ToString, val)

                response = CType(connection.SendRequest(request), SearchResponse)

                For Each sre As SearchResultEntry In response.Entries
                    item = CreateDirectoryItem(entry.Source, sre.DistinguishedName, sre.Attributes, AttributeDefinitions)
                    ' CreateDirectoryItem returns Nothing for entries whose objectClass values
                    ' match none of the handled classes, so those entries are silently dropped.
                    If item IsNot Nothing AndAlso Not added.Contains(item.ID) Then
                        added.Add(item.ID)
                        result.Add(item)
                    End If
                Next
            Next

        Catch ex As ArgumentException
            ' ArgumentExceptions raised inside the Try are reported as an invalid pattern. Every
            ' other failure, including LDAP errors from SendRequest, becomes SearchFailed.
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "D270", , ex)

        Catch ex As Exception
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "56F3", , ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Instance method, because its result loop stops when _cancel is set. It returns at most the
    ''' 101 entries the size limit allows, and a cancelled run returns the items gathered so far
    ''' rather than Nothing.
    ''' </summary>
    Public Function FindByAttribute(ByVal entry As EntryPoint, _
                                    ByVal attribute As AttributeDefinition, _
                                    ByVal attributeValue As AttributeComparisonValue, _
                                    ByVal attributeObjectType As AttributeObjectType, _
                                    ByVal comparisonType As AttributeComparisonType) As List(Of Entity)

        If attribute Is Nothing OrElse String.IsNullOrEmpty(attribute.Name) _
        Then Throw New ArgumentException("No attribute specified.", "attribute")

        Dim request As SearchRequest
        Dim response As SearchResponse

        Dim added As HashSet(Of Guid) = New HashSet(Of Guid)
        Dim result As List(Of Entity) = New List(Of Entity)
        Dim item As Entity

        ' Stays String.Empty when attributeValue is none of the handled wrapper types, so a
        ' comparison then runs against an empty value, for example (n=) for Exact.
        Dim val As String = String.Empty

        Try
            Dim builder As StringBuilder = New StringBuilder
            builder.Append("(&")
            Dim AttributeDefinitions As AttributeDefinitionCollection = New AttributeDefinitionCollection

            ' Only User and Computer add an object class clause and type-specific attributes. Any
            ' other object type leaves the filter limited to the attribute comparison.
            Select Case attributeObjectType
                Case AttributeObjectType.User
                    builder.Append("(objectClass=person)")
                    If Not AttributeDefinitions.ContainsKey(Statics.GivenName.Name) Then AttributeDefinitions.Add(Statics.GivenName)
                    If Not AttributeDefinitions.ContainsKey(Statics.SurName.Name) Then AttributeDefinitions.Add(Statics.SurName)
                    If Not AttributeDefinitions.ContainsKey(Statics.CommonName.Name) Then AttributeDefinitions.Add(Statics.CommonName)
                    If Not AttributeDefinitions.ContainsKey(Statics.FullName.Name) Then AttributeDefinitions.Add(Statics.FullName)

                Case AttributeObjectType.Computer
                    builder.Append("(objectClass=computer)")
                    If Not AttributeDefinitions.ContainsKey(Statics.CommonName.Name) Then AttributeDefinitions.Add(Statics.CommonName)
            End Select

            ' An entryDN existence test adds no clause at all. With Computer the filter is then
            ' just (&(objectClass=computer)), so every computer under the base matches.
            If Not (attribute.Name = "entryDN" AndAlso comparisonType = AttributeComparisonType.Exists) Then
                If comparisonType <> AttributeComparisonType.Exists Then
                    If TypeOf attributeValue Is AttributeComparisonValueString Then
                        val = DirectorySearch.EscapeSearchTerm(CType(attributeValue, AttributeComparisonValueString).Value)
                    ElseIf TypeOf attributeValue Is AttributeComparisonValueBinary Then
                        Dim tmpVal As AttributeComparisonValueBinary = CType(attributeValue, AttributeComparisonValueBinary)
                        ' Prefixes a backslash and turns each space into one. If ToOctetString
                        ' gives "0a 1b", the result is \0a\1b, the escaped-byte form that LDAP
                        ' filters use for binary values.
                        Dim sb As StringBuilder = New StringBuilder()
                        sb.Append("\")
                        sb.Append(tmpVal.ToOctetString())
                        sb.Replace(" ", "\")
                        val = sb.ToString()
                    ElseIf TypeOf attributeValue Is AttributeComparisonValueBoolean Then
                        val = (CType(attributeValue, AttributeComparisonValueBoolean)).ToString()
                    ElseIf TypeOf attributeValue Is AttributeComparisonValueDateTime Then
                        Dim tmpVal As DateTime = CType(attributeValue, AttributeComparisonValueDateTime).Value
                        ' Renders the time as four-digit year through seconds, then one tenths
                        ' digit and a literal Z, matching the generalized-time layout.
                        val = tmpVal.ToString("yyyyMMddHHmmss.f'Z'")
                    ElseIf TypeOf attributeValue Is AttributeComparisonValueInteger Then
                        Dim tmpVal As Integer = CType(attributeValue, AttributeComparisonValueInteger).Value
                        val = tmpVal.ToString()
                    ElseIf TypeOf attributeValue Is AttributeComparisonValueLong Then
                        Dim tmpVal As Long = CType(attributeValue, AttributeComparisonValueLong).Value
                        val = tmpVal.ToString()
                    End If

                    ' Comparisons without a matching case append nothing here, which leaves only
                    ' the object class clause, if there is one.
                    Select Case comparisonType
                        Case AttributeComparisonType.Exact
                            builder.AppendFormat("({0}={1})", attribute.Name, val)
                        Case AttributeComparisonType.StartsWith
                            builder.AppendFormat("({0}={1}*)", attribute.Name, val)
                        Case AttributeComparisonType.Contains
                            builder.AppendFormat("({0}=*{1}*)", attribute.Name, val)
                        Case AttributeComparisonType.EndsWith
                            builder.AppendFormat("({0}=*{1})", attribute.Name, val)
                        Case AttributeComparisonType.GreaterThan
                            ' LDAP filters have only inclusive >= and <=, so GreaterThan and After
                            ' include the bound, and so do LessThan and Before. For example,
                            ' Integer 42 with GreaterThan on attribute n and Computer gives
                            ' (&(objectClass=computer)(n>=42)).
                            builder.AppendFormat("({0}>={1})", attribute.Name, val)
                        Case AttributeComparisonType.LessThan
                            builder.AppendFormat("({0}<={1})", attribute.Name, val)
                        Case AttributeComparisonType.Before
                            builder.AppendFormat("({0}<={1})", attribute.Name, val)
                        Case AttributeComparisonType.After
                            builder.AppendFormat("({0}>={1})", attribute.Name, val)
                    End Select
                Else
                    ' Presence test: (n=*) matches entries that have any value for n.
                    builder.AppendFormat("({0}=*)", attribute.Name)
                End If
            End If

            ' Closes the (& opened at the start, so the filter stays balanced on every branch
            ' above.
            builder.Append(")")

            ' make sure the necessary attributes are present
            If Not AttributeDefinitions.ContainsKey(Statics.ObjectClass.Name) Then AttributeDefinitions.Add(Statics.ObjectClass)
            If Not AttributeDefinitions.ContainsKey(Statics.EntryDN.Name) Then AttributeDefinitions.Add(Statics.EntryDN)
            If Not AttributeDefinitions.ContainsKey(Statics.FullName.Name) Then AttributeDefinitions.Add(Statics.FullName)

            ' The searched attribute is requested too, so its values reach the created entity even
            ' when it is not a standard one.
            If Not AttributeDefinitions.ContainsKey(attribute.Name) Then AttributeDefinitions.Add(attribute)

            request = New SearchRequest()
            request.Attributes.AddRange(AttributeDefinitions.Keys.ToArray())
            request.Scope = SearchScope.Subtree
            request.DistinguishedName = entry.Path
            request.Filter = builder.ToString()
            ' The limit is 101 entries. When the server stops there, the partial results are kept
            ' by the handler below.
            request.SizeLimit = 101

            response = Nothing
            ' SendRequest throws DirectoryOperationException when the server reports an error such
            ' as the size limit being exceeded. The exception still carries the partial response.
            Try
                response = CType(entry.Source.GetConnection().SendRequest(request), SearchResponse)
            Catch ex As DirectoryOperationException
                response = CType(ex.Response, SearchResponse)
                ' The partial response is kept only when it holds exactly SizeLimit entries. Any
                ' other failure is rethrown and becomes SearchFailed in the outer handler.
                If response.Entries.Count <> request.SizeLimit Then
                    Throw
                End If
            End Try

            For Each sre As SearchResultEntry In response.Entries
                ' Checked once per entry, after the single request has already finished. A cancel
                ' therefore discards the remaining entries but keeps those already added.
                If _cancel Then Exit For

                item = CreateDirectoryItem(entry.Source, sre.DistinguishedName, sre.Attributes, AttributeDefinitions)
                If item IsNot Nothing AndAlso Not added.Contains(item.ID) Then
                    added.Add(item.ID)
                    result.Add(item)
                End If
            Next

        Catch ex As ArgumentException
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "EF09", , ex)

        Catch ex As Exception

            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "26C0", , ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reads every attribute type from the schema subentry, found through the rootDSE, and returns
    ''' one definition per name, sorted by name with the default string comparer.
    ''' </summary>
    Public Shared Function GetAttributeNames(ByVal source As DirectoryServiceSource) As List(Of AttributeDefinition)
        Dim attributes As SortedDictionary(Of String, AttributeDefinition) = New SortedDictionary(Of String, AttributeDefinition)
        Dim connection As LdapConnection = source.GetConnection()

        Dim request As SearchRequest = New SearchRequest()
        request.Attributes.Add("attributetypes")
        ' If the rootDSE has no subschemasubentry, this is Nothing and the request goes to the
        ' default base.
        request.DistinguishedName = QuerySubSchemaSubEntry(connection)
        request.Filter = "objectclass=subSchema"
        request.Scope = SearchScope.Base

        Dim response As SearchResponse = CType(connection.SendRequest(request), SearchResponse)
        Dim nameRegexGroup As String = "name"
        Dim syntaxRegexGroup As String = "syntax"

        For Each sre As SearchResultEntry In response.Entries
            ' request.Attributes(0) is "attributetypes". Each value is one schema definition
            ' string.
            If sre.Attributes.Contains(request.Attributes(0)) AndAlso sre.Attributes(request.Attributes(0)).Count > 0 Then
                For Each obj As Object In sre.Attributes(request.Attributes(0))
                    ' The values are read as raw bytes and decoded as UTF-8 before the regexes
                    ' run.
                    Dim def As String = System.Text.Encoding.UTF8.GetString(CType(obj, Byte()))
                    Dim m As Match

                    ' Definitions without a name match are skipped. When the syntax does not
                    ' match, the definition is still kept, with a Nothing type.
                    m = DirectorySearch.RegexAttributeDefinitionName.Match(def)
                    If (m.Success) Then
                        Dim key As String = m.Groups(nameRegexGroup).Value.Trim()

                        Dim type As String = Nothing
                        m = DirectorySearch.RegexAttributeDefinitionSyntax.Match(def)
                        If m.Success Then
                            ' Quotes and spaces are trimmed from both ends, so a quoted syntax OID
                            ' becomes a bare OID string.
                            type = m.Groups(syntaxRegexGroup).Value.Trim("'"c, " "c)
                        End If

                        ' A name group that starts with a quote lists several names. For example,
                        ' 'cn' 'commonName' gives cn and commonName, both with the same syntax.
                        If key.StartsWith("'") Then
                            For Each objKey As String In key.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                                key = objKey.Trim("'"c)
                                If Not attributes.ContainsKey(key) Then attributes.Add(key, New AttributeDefinition(key, type))
                            Next
                        Else
                            If Not attributes.ContainsKey(key) Then attributes.Add(key, New AttributeDefinition(key, type))
                        End If
                    End If
                Next
            End If
        Next

        ' When one name occurs more than once, the first definition seen wins, because later
        ' duplicates are skipped by ContainsKey.
        Return attributes.Values.ToList()
    End Function

    ''' <summary>
    ''' Escapes the characters that are special in a filter value into their backslash-hex form. For
    ''' example, a*b(c) becomes a\2ab\28c\29, and Nothing returns Nothing.
    ''' </summary>
    Private Shared Function EscapeFilterValue(ByVal value As String) As String
        If value Is Nothing Then Return value
        Dim sb As StringBuilder = New StringBuilder(value.Length)
        ' Works character by character, so the backslashes it inserts are never escaped a second
        ' time.
        For Each c As Char In value
            Select Case c
                Case "\"c
                    sb.Append("\5c")
                Case "*"c
                    sb.Append("\2a")
                Case "("c
                    sb.Append("\28")
                Case ")"c
                    sb.Append("\29")
                Case ControlChars.NullChar
                    sb.Append("\00")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Builds an entity from one result entry, or returns Nothing when objectClass was not returned
    ''' or none of its values is a handled class.
    ''' </summary>
    Private Shared Function CreateDirectoryItem(ByVal source As DirectoryServiceSource, _
                                                ByVal item As String, _
                                                ByVal attributes As SearchResultAttributeCollection, _
                                                ByVal attributeDefinitions As AttributeDefinitionCollection) As Entity

        ' Every caller requests objectClass, so this fails only when the entry itself lacks the
        ' attribute.
        If (attributes.Contains("objectClass")) Then
            Dim attrs As Dictionary(Of String, List(Of AttributeValue)) = New Dictionary(Of String, List(Of AttributeValue))
            Dim val As List(Of AttributeValue)

            ' Decodes only attributes that are both defined and returned. Each raw value is
            ' wrapped by the definition's Type, and unknown types fall back to the base
            ' AttributeValue.
            For Each def As AttributeDefinition In attributeDefinitions.Values
                If (attributes.Contains(def.Name)) Then
                    val = New List(Of AttributeValue)
                    For Each v As Byte() In attributes(def.Name)
                        Select Case def.Type
                            Case Attribute.AttributeType.String, Attribute.AttributeType.DistinguishedName
                                val.Add(New AttributeValueString(v))
                            Case Attribute.AttributeType.Boolean
                                val.Add(New AttributeValueBoolean(v))
                            Case Attribute.AttributeType.GeneralizedTime
                                val.Add(New AttributeValueGeneralizedTime(v))
                            Case Attribute.AttributeType.Integer
                                val.Add(New AttributeValueInteger(v))
                            Case Attribute.AttributeType.LargeInteger
                                val.Add(New AttributeValueLargeInteger(v))
                            Case Attribute.AttributeType.OctetString
                                val.Add(New AttributeValueOctetString(v))
                            Case Attribute.AttributeType.[Binary]
                                val.Add(New AttributeValueBinary(v))
                            Case Else
                                val.Add(New AttributeValue(v))
                        End Select
                    Next
                    ' Attributes with no values are left out of the dictionary entirely rather
                    ' than stored as empty lists.
                    If (val.Count > 0) Then attrs.Add(def.Name, val)
                End If
            Next

            ' The first objectClass value that names a handled class decides the entity kind, and
            ' both group and groupOfNames produce a Group.
            For Each v As Object In attributes("objectClass")
                Select Case System.Text.Encoding.UTF8.GetString(CType(v, Byte()))
                    Case "group", "groupOfNames"
                        Return Group.Create(source, attrs)
                    Case "computer"
                        Return Computer.Create(source, attrs)
                    Case "person"
                        Return User.Create(source, attrs)
                    Case "organizationalUnit"
                        Return OrganisationalUnit.Create(source, attrs)
                End Select
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Resolves one DN by matching entryDN under entry.Path and returns its description and
    ''' fullName. Both are empty strings when absent, and IsFound reports whether any entry came
    ''' back.
    ''' </summary>
    Friend Shared Function GetDetails(ByVal entry As EntryPoint, ByVal distinguishedName As String) As DirectorySearch.DirectoryItemDetails
        Dim description As String = String.Empty
        Dim displayName As String = String.Empty

        Dim request As SearchRequest = New SearchRequest()
        request.Attributes.AddRange({Statics.ObjectClass.Name, Statics.CommonName.Name, Statics.EntryDN.Name, Statics.FullName.Name, Statics.Description.Name})
        request.DistinguishedName = entry.Path
        ' The DN is escaped, because it may contain characters that are special in a filter, such
        ' as parentheses.
        request.Filter = String.Format("{0}={1}", Statics.EntryDN.Name, EscapeFilterValue(distinguishedName))
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        Dim response As SearchResponse = CType(entry.Source.GetConnection().SendRequest(request), SearchResponse)

        If (response.Entries.Count > 0) Then
            Dim sre As SearchResultEntry = response.Entries(0)
            Dim attribute As String

            attribute = Statics.Description.Name
            If sre.Attributes.Contains(attribute) AndAlso sre.Attributes(attribute).Count > 0 Then
                ' GetValues(Byte()) gives raw bytes, which are decoded as UTF-8. Only the first
                ' value is used.
                description = System.Text.Encoding.UTF8.GetString(CType(sre.Attributes(attribute).GetValues(GetType(Byte()))(0), Byte()))
            End If

            attribute = Statics.FullName.Name
            If (sre.Attributes.Contains(attribute)) AndAlso sre.Attributes(attribute).Count > 0 Then
                displayName = System.Text.Encoding.UTF8.GetString(CType(sre.Attributes(attribute).GetValues(GetType(Byte()))(0), Byte()))
            End If
        End If

        Return New DirectorySearch.DirectoryItemDetails() With { _
            .Description = description, _
            .DisplayName = displayName, _
            .IsFound = response.Entries.Count > 0 _
        }
    End Function

    ''' <summary>
    ''' Set by CancelSearch and cleared only by ResetSearch. A cancelled instance stops every later
    ''' search until it is reset, so ResetSearch must be called before reuse.
    ''' </summary>
    Private _cancel As Boolean = False

    ''' <summary>
    ''' Both events use the caller's integer key from the input dictionary. They are raised
    ''' synchronously inside the batch loops of FindDistinguishedNames and FindItems.
    ''' </summary>
    Public Event DirectoryItemResolved(ByVal id As Integer, ByVal item As Entity)
    Public Event ResolvingDirectoryItemFailed(ByVal id As Integer, ByVal reason As DirectorySearch.SearchFailedReason, ByVal ex As Exception)

    Public Sub CancelSearch()
        _cancel = True
    End Sub

    Public Sub ResetSearch()
        _cancel = False
    End Sub

    ''' <summary>
    ''' Resolves each DN in values with one entryDN lookup and returns the found entities keyed by
    ''' DN. Failures are reported through the events, and the loop moves on to the next key.
    ''' </summary>
    Public Function FindDistinguishedNames(ByVal entry As EntryPoint, ByVal values As Dictionary(Of Integer, String)) As Dictionary(Of String, Entity)
        Dim result As Dictionary(Of String, Entity) = New Dictionary(Of String, Entity)
        Dim item As Entity
        ' The same definitions serve every iteration, because they are both requested and decoded.
        Dim AttributeDefinitions As AttributeDefinitionCollection = _
            New AttributeDefinitionCollection({Statics.ObjectClass, Statics.CommonName, Statics.EntryDN, Statics.FullName, Statics.Description})

        Dim request As SearchRequest = New SearchRequest()
        request.Attributes.AddRange(AttributeDefinitions.Keys.ToArray())
        request.DistinguishedName = entry.Path
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        Dim connection As LdapConnection = entry.Source.GetConnection()

        ' One request object is reused, and only its filter changes per value.
        For Each kvp As KeyValuePair(Of Integer, String) In values
            ' Reset on each pass, so an entity found for an earlier key is never reported again
            ' for a key with no result.
            item = Nothing
            ' Cancellation returns Nothing and drops the partial dictionary. Events already raised
            ' for earlier keys still stand.
            If (_cancel) Then
                Return Nothing
            End If

            Try
                ' An exact entryDN match. For example, a DN containing ( is sent with \28 in its
                ' place.
                request.Filter = String.Format("entryDN={0}", EscapeFilterValue(kvp.Value))
                Dim response As SearchResponse = CType(connection.SendRequest(request), SearchResponse)

                If (response.Entries.Count > 0) Then
                    item = CreateDirectoryItem(entry.Source, response.Entries(0).DistinguishedName, response.Entries(0).Attributes, AttributeDefinitions)
                End If

                If (item IsNot Nothing) Then
                    ' Two keys that resolve to the same DN produce one entry. The later key gets
                    ' ItemAlreadyExists.
                    If (Not result.ContainsKey(item.DistinguishedName)) Then
                        result.Add(item.DistinguishedName, item)
                        RaiseEvent DirectoryItemResolved(kvp.Key, item)
                    Else
                        ' item already resolved
                        RaiseEvent ResolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemAlreadyExists, Nothing)
                    End If
                Else
                    ' item not found
                    RaiseEvent ResolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemNotFound, Nothing)
                End If

            Catch ex As Exception
                ' An exception for one key is reported against that key, and the loop continues
                ' with the next one.
                RaiseEvent ResolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ExceptionOccured, ex)
            End Try
        Next

        Return result
    End Function

    ''' <summary>
    ''' Like FindDistinguishedNames, but it matches names exactly within the selected categories. It
    ''' uses only the first result per value, and it separates entries it cannot turn into an entity
    ''' as ItemDetailsIncomplete.
    ''' </summary>
    Public Function FindItems(ByVal entry As EntryPoint, ByVal values As Dictionary(Of Integer, String), ByVal filters As DirectorySearch.CategoryTypes) As Dictionary(Of String, Entity)
        Dim result As Dictionary(Of String, Entity) = New Dictionary(Of String, Entity)
        Dim AttributeDefinitions As AttributeDefinitionCollection = _
            New AttributeDefinitionCollection({Statics.ObjectClass, Statics.CommonName, Statics.EntryDN, Statics.FullName, Statics.Description})

        Dim request As SearchRequest = New SearchRequest()
        request.Attributes.AddRange(AttributeDefinitions.Keys.ToArray())
        request.DistinguishedName = entry.Path
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        Dim item As Entity
        Dim builder As StringBuilder = New StringBuilder
        Dim connection As LdapConnection = entry.Source.GetConnection()

        For Each kvp As KeyValuePair(Of Integer, String) In values
            ' Clears the builder reused from the previous value.
            builder.Length = 0
            builder.Append("(|")

            ' The value is escaped once and reused in every category clause below.
            Dim value As String = DirectorySearch.EscapeSearchTerm(kvp.Value)

            If ((filters And DirectorySearch.CategoryTypes.Users) = DirectorySearch.CategoryTypes.Users) Then
                ' People match on either cn or fullname. For example, Users and Groups with value
                ' v give
                ' (|(&(objectClass=person)(|(cn=v)(fullname=v)))(&(objectClass=group)(cn=v))).
                builder.AppendFormat("(&(objectClass=person)(|(cn={0})(fullname={0})))", value)
            End If

            If ((filters And DirectorySearch.CategoryTypes.Groups) = DirectorySearch.CategoryTypes.Groups) Then
                builder.AppendFormat("(&(objectClass=group)(cn={0}))", value)
            End If

            If ((filters And DirectorySearch.CategoryTypes.Computers) = DirectorySearch.CategoryTypes.Computers) Then
                builder.AppendFormat("(&(objectClass=computer)(cn={0}))", value)
            End If

            If ((filters And DirectorySearch.CategoryTypes.OrganisationalUnits) = DirectorySearch.CategoryTypes.OrganisationalUnits) Then
                builder.AppendFormat("(&(objectClass=organizationalUnit)(ou={0}))", value)
            End If
            builder.Append(")")

            ' The request object, including its SizeLimit of 1, is shared by all iterations.
            request.Filter = builder.ToString()

            Try
                Dim response As SearchResponse = CType(connection.SendRequest(request), SearchResponse)

                ' Checked after the query returns, so the current request completes, its response
                ' is discarded, and Nothing is returned.
                If (_cancel) Then
                    Return Nothing
                End If

                ' Zero entries is reported as ItemNotFound. An entry whose objectClass is not
                ' handled is reported separately below.
                If response.Entries.Count > 0 Then
                    item = CreateDirectoryItem(entry.Source, response.Entries(0).DistinguishedName, response.Entries(0).Attributes, AttributeDefinitions)

                    If item IsNot Nothing Then
                        If (Not result.ContainsKey(item.DistinguishedName)) Then
                            result.Add(item.DistinguishedName, item)
                            RaiseEvent DirectoryItemResolved(kvp.Key, item)
                        Else
                            RaiseEvent ResolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemAlreadyExists, Nothing)
                        End If
                    Else
                        ' The search matched, but CreateDirectoryItem could not map the entry's
                        ' object class to an entity.
                        RaiseEvent ResolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemDetailsIncomplete, Nothing)
                    End If
                Else
                    'not found, raise event
                    RaiseEvent ResolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemNotFound, Nothing)
                End If
            Catch ex As Exception
                ' An exception is reported for its key, and the loop continues, so one bad value
                ' does not stop the batch.
                RaiseEvent ResolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ExceptionOccured, ex)

            End Try
        Next

        Return result
    End Function

End Class

End Namespace
