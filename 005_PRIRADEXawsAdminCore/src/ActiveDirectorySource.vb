Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Data
Imports System.DirectoryServices.Protocols
Imports System.DirectoryServices.ActiveDirectory
Imports System.Text.RegularExpressions
Imports System.Text
Imports PRIRADEX.Utils.ExceptionHandling

''' <summary>
''' Provides a Active Directory datasource.
''' </summary>
Public Class ActiveDirectorySource
    Inherits PRIRADEX.Utils.Persistency.ObjectBase
    Implements IDirectoryServiceSource, IStorableItem

    ''' <summary>
    ''' Names of Active Directory attributes whose 64-bit Large Integer values hold points in time
    ''' rather than counts. The set uses the default string comparer, so a lookup must match the
    ''' exact casing, for example "pwdLastSet" is found but "pwdlastset" is not.
    ''' </summary>
    Public Shared ReadOnly LARGE_INTEGER_AS_DATETIME_ATTRIBUTES As New HashSet(Of String) _
           From {"accountExpires", "badPasswordTime", "lastLogoff", "lastLogon",
                 "lastLogonTimestamp", "lockoutTime", "pwdLastSet"}

#Region "Private Class Statics"

    ''' <summary>
    ''' Holds the attribute definitions every query in this class relies on. Each property keeps its
    ''' definition in a Static local, which Visual Basic initializes once, so every call returns the
    ''' same instance instead of building a new definition.
    ''' </summary>
    Private Class Statics
        Public Shared ReadOnly Property ObjectClass As AttributeDefinition
            Get
                ' The second argument is a syntax identifier in the same form that
                ' GetAttributeNames extracts from the schema's attributetypes values;
                ' ReadEntityAttributeValues later picks the value conversion from the resulting
                ' definition's Type.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("objectClass", "1.3.6.1.4.1.1466.115.121.1.38")
                Return obj
            End Get
        End Property

        Public Shared ReadOnly Property ObjectGUID As AttributeDefinition
            Get
                ' objectGUID is one of the three attributes CreateEntity insists on; a search
                ' result without it never becomes an entity.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("objectGUID", "1.3.6.1.4.1.1466.115.121.1.40")
                Return obj
            End Get
        End Property

        Public Shared ReadOnly Property Name As AttributeDefinition
            Get
                ' name must be present for CreateEntity to build an entity, and its first value
                ' becomes the entity's name.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("name", "1.3.6.1.4.1.1466.115.121.1.15")
                Return obj
            End Get
        End Property

        Public Shared ReadOnly Property DistinguishedName As AttributeDefinition
            Get
                ' distinguishedName is parsed into each entity's ObjectIdentifier by CreateEntity
                ' and is the filter attribute LoadDetails uses for identifiers of the
                ' DistinguishedName type.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("distinguishedName", "1.3.6.1.4.1.1466.115.121.1.12")
                Return obj
            End Get
        End Property

        Public Shared ReadOnly Property DisplayName As AttributeDefinition
            Get
                ' Read back from an entity's cached attributes by GetDisplayName.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("displayName", "1.3.6.1.4.1.1466.115.121.1.15")
                Return obj
            End Get
        End Property

        Public Shared ReadOnly Property ObjectSID As AttributeDefinition
            Get
                ' Read back from an entity's cached attributes by GetObjectSid.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("objectSID", "1.3.6.1.4.1.1466.115.121.1.40")
                Return obj
            End Get
        End Property

        Public Shared ReadOnly Property Description As AttributeDefinition
            Get
                ' Read back from an entity's cached attributes by GetDescription.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("description", "1.3.6.1.4.1.1466.115.121.1.12")
                Return obj
            End Get
        End Property

        Public Shared ReadOnly Property SAMAccountName As AttributeDefinition
            Get
                ' Read back from a user's cached attributes by GetUserName.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("sAMAccountName", "1.3.6.1.4.1.1466.115.121.1.15")
                Return obj
            End Get
        End Property

        Public Shared ReadOnly Property UserAccountControl As AttributeDefinition
            Get
                ' Only GetRequiredUserAttributes adds this definition, so userAccountControl is
                ' fetched by CheckUser alone and is absent from entities produced by the other
                ' searches.
                Static obj As AttributeDefinition = AttributeDefinition.FromLdapAttribute("userAccountControl", "1.2.840.113556.1.4.803")
                Return obj
            End Get
        End Property
    End Class

#End Region

#Region "Private Members"

    ''' <summary>
    ''' Identity of the source. CreateNew assigns a fresh GUID string, while GetByDomainName uses
    ''' the domain name itself, which is also the key in the temporary source cache.
    ''' </summary>
    Private _id As String

    ''' <summary>
    ''' Raised by the setters of settings that affect how the directory is reached or what clients
    ''' receive; cleared by Add, Edit and MarkAsPublished. MarkReferencingObjects does its work only
    ''' while this is True.
    ''' </summary>
    Private _needsPublication As Boolean = False

    ''' <summary>
    ''' The connection settings below are read afresh by GetConnection on every call; no connection
    ''' is kept between calls, so a changed value takes effect on the next query.
    ''' </summary>
    Private _server As String
    Private _port As Integer?
    Private _useSSL As Boolean
    Private _ignoreCertificateErrors As Boolean
    Private _credentials As DirectoryServiceCredentials
    Private _notice As String
    Private _isDefault As Boolean
    Private _submitDirectoryServiceInformationToClients As Boolean
    ''' <summary>
    ''' True for sources built by the persistence constructor, CreateNew and Clone; False for
    ''' sources that GetByDomainName builds on the fly.
    ''' </summary>
    Private _isSettingsSource As Boolean

    ''' <summary>
    ''' When True, GetChilds lists the forest's domains instead of querying the children of the
    ''' given entry.
    ''' </summary>
    Private _isGlobalCatalog As Boolean = False

#End Region

#Region "Public Propeties"

    Public ReadOnly Property Type As DirectoryServiceType Implements IDirectoryServiceSource.Type
        Get
            Return DirectoryServiceType.ActiveDirectory
        End Get
    End Property

    Public ReadOnly Property ID As String Implements IDirectoryServiceSource.ID
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property NeedsPublication As Boolean Implements IDirectoryServiceSource.NeedsPublication
        Get
            Return _needsPublication
        End Get
    End Property

    ''' <summary>
    ''' Every connection-relevant setter follows the same pattern: only a real change marks the
    ''' object modified and flags it for publication. The VB string comparison treats Nothing and ""
    ''' as equal, so replacing one with the other counts as no change.
    ''' </summary>
    Public Property Server As String
        Get
            Return _server
        End Get
        Set(ByVal Value As String)
            If _server <> Value Then
                _server = Value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Public Property Port As Integer?
        Get
            Return _port
        End Get
        Set(ByVal Value As Integer?)
            ' Nullable.Equals treats two empty values as equal and an empty value versus a set one
            ' as different, so changing 636 to Nothing counts as a change and marks the object.
            If Not Nullable.Equals(_port, Value) Then
                _port = Value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Public Property UseSSL As Boolean
        Get
            Return _useSSL
        End Get
        Set(ByVal Value As Boolean)
            If _useSSL <> Value Then
                _useSSL = Value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Public Property IgnoreCertificateErrors As Boolean
        Get
            Return _ignoreCertificateErrors
        End Get
        Set(ByVal Value As Boolean)
            If _ignoreCertificateErrors <> Value Then
                _ignoreCertificateErrors = Value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Public Property Credentials As DirectoryServiceCredentials
        Get
            Return _credentials
        End Get
        Set(ByVal Value As DirectoryServiceCredentials)
            ' Nothing to Nothing is no change, one side Nothing is always a change, and otherwise
            ' DirectoryServiceCredentials.Equals decides. The passed object itself is stored, so
            ' later edits to it by the caller reach this source.
            If _credentials Is Nothing AndAlso Value Is Nothing Then
                'bleibt gleich
            ElseIf _credentials Is Nothing OrElse Value Is Nothing OrElse Not _credentials.Equals(Value) Then
                _credentials = Value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Name mirrors Server; for a source created by GetByDomainName, Name, Server and ID all hold
    ''' the domain name.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IDirectoryServiceSource.Name
        Get
            Return Server
        End Get
    End Property

    ''' <summary>
    ''' Changing the notice marks the object modified but, unlike the connection settings, does not
    ''' raise the publication flag.
    ''' </summary>
    Public Property Notice As String Implements IDirectoryServiceSource.Notice
        Get
            Return _notice
        End Get
        Set(ByVal Value As String)
            If _notice <> Value Then
                _notice = Value
                MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like Notice, this marks the object modified without raising the publication flag.
    ''' </summary>
    Public Property IsDefault() As Boolean Implements IDirectoryServiceSource.IsDefault
        Get
            Return _isDefault
        End Get
        Set(ByVal Value As Boolean)
            If _isDefault <> Value Then
                _isDefault = Value
                MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Counts as a publishable change, unlike Notice and IsDefault.
    ''' </summary>
    Public Property SubmitDirectoryServiceInformationToClients() As Boolean Implements IDirectoryServiceSource.SubmitDirectoryServiceInformationToClients
        Get
            Return _submitDirectoryServiceInformationToClients
        End Get
        Set(ByVal Value As Boolean)
            If _submitDirectoryServiceInformationToClients <> Value Then
                _submitDirectoryServiceInformationToClients = Value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set only by the constructors and factories; there is no setter, so it cannot change after
    ''' creation.
    ''' </summary>
    Public ReadOnly Property IsSettingsSource As Boolean Implements IDirectoryServiceSource.IsSettingsSource
        Get
            Return _isSettingsSource
        End Get
    End Property

    Public ReadOnly Property IsGlobalCatalog As Boolean Implements IDirectoryServiceSource.IsGlobalCatalog
        Get
            Return _isGlobalCatalog
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Called by the persistency provider.
    ''' Creates a new instance of this class.
    ''' </summary>
    Friend Sub New(ByVal id As String, ByVal server As String, ByVal port As Nullable(Of Integer), ByVal useSSL As Boolean, ByVal ignoreCertificateErrors As Boolean, ByVal credentials As DirectoryServiceCredentials, ByVal notice As String, ByVal isDefault As Boolean, ByVal submitDirectoryServiceInformationToClients As Boolean)
        ' Fields are assigned directly rather than through the property setters, so loading from
        ' storage neither marks the object modified nor raises the publication flag.
        Me._id = id
        Me._server = server
        Me._port = port
        Me._useSSL = useSSL
        Me._ignoreCertificateErrors = ignoreCertificateErrors
        Me._credentials = credentials
        Me._notice = notice
        Me._isDefault = isDefault
        Me._submitDirectoryServiceInformationToClients = submitDirectoryServiceInformationToClients
        Me._isSettingsSource = True
        ' Called last so the loaded state is recorded only after every field is in place.
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Called by the factory method for the default source (in user settings) and GetByDomainName().
    ''' Anyway. not used alot.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region "Factory methods"

    ''' <summary>Gets the default source</summary>
    Friend Shared Function UserDefault() As ActiveDirectorySource
        ' Resolves the current user's domain name and returns the cached source for it, creating
        ' and caching one on first use.
        Return GetByDomainName(GetDefaultDomain())
    End Function

    ''' <summary>Creates a new source</summary>
    Public Shared Function CreateNew() As ActiveDirectorySource
        ' The function name serves as the result variable. The new source gets a GUID id and no
        ' server, port or credentials, so it cannot connect until Server is set.
        CreateNew = New ActiveDirectorySource()
        CreateNew._id = Guid.NewGuid.ToString
        'defaults
        CreateNew._useSSL = False
        CreateNew._ignoreCertificateErrors = False
        CreateNew._isSettingsSource = True
        ' The new source is recorded as loaded immediately; later changes through the setters then
        ' mark it modified.
        CreateNew.MarkAsLoaded()
    End Function

#End Region

#Region "Public & Friend Methods/Functions"

    ''' <summary>Creates a deep copy of this instance.</summary>
    Public Function Clone() As IDirectoryServiceSource Implements IDirectoryServiceSource.Clone
        ' Goes through the persistence constructor, so the copy is always a settings source in the
        ' loaded state with its publication flag cleared, whatever the original's flags.
        ' Credentials are cloned, so editing the copy's credentials leaves the original untouched.
        Return New ActiveDirectorySource(_id, _server, _port, _useSSL, _ignoreCertificateErrors, If(_credentials IsNot Nothing, DirectCast(_credentials.Clone(), DirectoryServiceCredentials), Nothing), _notice, _isDefault, _submitDirectoryServiceInformationToClients)
    End Function

    ''' <summary>Creates a EntryPoint object to access childs of the current object.</summary>
    Public Function GetEntryPoint() As EntryPoint Implements IDirectoryServiceSource.GetEntryPoint
        ' The root entry point for this source; GetChilds expands it and its descendants.
        Return New EntryPoint(Me)
    End Function

    ''' <summary>Queries the defaultNamingContext from the RootDSE</summary>
    Public Function QueryDefaultNamingContext() As String Implements IDirectoryServiceSource.QueryDefaultNamingContext
        ' Opens and binds a new connection for this single RootDSE read; the shared overload
        ' performs the actual query.
        Return ActiveDirectorySource.QueryDefaultNamingContext(GetConnection())
    End Function

    ''' <summary>
    ''' Returns the next level of the tree for browsing. A global catalog source lists the forest's
    ''' domains and ignores the entry; any other source runs a one-level LDAP search beneath
    ''' entry.Path.
    ''' </summary>
    Public Function GetChilds(ByVal entry As EntryPoint) As List(Of EntryPoint) Implements IDirectoryServiceSource.GetChilds

        If _isGlobalCatalog Then
            Dim domains As New List(Of EntryPoint)
            ' Each domain is wrapped by GetForestDomains in an entry point for a cached per-domain
            ' source, so expanding it later queries that domain's own server.
            For Each dom As EntryPoint In GetForestDomains()
                domains.Add(dom)
            Next
            Return domains
        Else
            'das Attribut "SubordinateReferences" kann man eventuell nach referenzierten AD-Bäumen abfragen

            Dim list As New List(Of EntryPoint)
            ' The order matters: attr(0) is read as the display name and attr(1) as the object
            ' classes.
            Dim attr() As String = {"name", "objectClass"}
            Dim request As _
                New SearchRequest(entry.Path, "(&(objectClass=*)(!(objectClass=person)))", SearchScope.OneLevel, attr)
            Dim response As SearchResponse = DirectCast(GetConnection().SendRequest(request), SearchResponse)
            For Each result As SearchResultEntry In response.Entries
                Dim ouName As String = Nothing
                ' ouName stays Nothing when the entry has no name value; the entry is still added
                ' below.
                If result.Attributes.Contains(attr(0)) AndAlso result.Attributes(attr(0)).Count > 0 Then
                    ouName = result.Attributes(attr(0)).Item(0).ToString
                End If

                Dim isDomain As Boolean = False
                If result.Attributes.Contains(attr(0)) AndAlso
                   result.Attributes(attr(0)).Count > 0 Then
                    ' The objectClass values are read as raw bytes and decoded as UTF-8; a
                    ' case-insensitive match on "domainDNS" marks the child as a domain node.
                    For Each oc As Object In result.Attributes(attr(1))
                        If [String].Compare(Encoding.UTF8.GetString(DirectCast(oc, Byte())),
                                            "domainDNS",
                                            True) = 0 Then
                            isDomain = True
                            Exit For
                        End If
                    Next
                End If

                ' Every search result becomes an entry point, keyed by its distinguished name.
                list.Add(New EntryPoint(Me,
                                        result.DistinguishedName,
                                        ouName,
                                        isDomain))
            Next

            Return list
        End If
    End Function

    ''' <summary>
    ''' Find User,Groups,Computer and Organisational Units by using searchterm.term(name,sAMAccountName,displayName)
    ''' container in which search operation begins.
    ''' </summary>
    Public Function Find(ByVal path As String, ByVal term As String, ByVal objectTypes As DirectoryService.ObjectType) As List(Of DirectoryService.Entity) Implements IDirectoryServiceSource.Find
        ' Both argument checks run before the Try block, so these ArgumentExceptions reach the
        ' caller as they are instead of being wrapped as InvalidSearchPattern.
        If String.IsNullOrEmpty(term) Then
            Throw New ArgumentException("No search term specified.", "term")
        End If

        If objectTypes = DirectoryService.ObjectType.None Then
            Throw New ArgumentException("No categories specified.", "objectTypes")
        End If

        ' Results from several search terms can overlap; the GUID set ensures each object appears
        ' once in the returned list, in the order first found.
        Dim foundGuids As New HashSet(Of Guid)
        Dim foundEntries As New List(Of DirectoryService.Entity)
        Try

            Dim filter As New StringBuilder
            ' Builds "(&(|categories)(|(name={0}*)(sAMAccountName={0}*)(displayName={0}*)))". For
            ' User and Group with the term "ab" the filter becomes
            ' (&(|(objectCategory=person)(objectCategory=group))(|(name=ab*)(sAMAccountName=ab*)(displayName=ab*))).
            filter.Append("(&(|")

            If objectTypes.HasFlag(DirectoryService.ObjectType.User) Then _
                filter.Append("(objectCategory=person)")

            If objectTypes.HasFlag(DirectoryService.ObjectType.Group) Then _
                filter.Append("(objectCategory=group)")

            If objectTypes.HasFlag(DirectoryService.ObjectType.Computer) Then _
                filter.Append("(objectCategory=computer)")

            If objectTypes.HasFlag(DirectoryService.ObjectType.OrganisationalUnit) Then _
                filter.Append("(objectClass=organizationalUnit)")

            ' Each of the three attributes is matched by prefix; {0} is filled per search term
            ' below.
            filter.Append(")(|(name={0}*)(sAMAccountName={0}*)(displayName={0}*)))")

            ' Exactly the entity attributes are requested, which covers everything CreateEntity
            ' requires.
            Dim attributeDefinitions As AttributeDefinitionCollection = Me.GetRequiredEntityAttributes()

            Dim request As New SearchRequest
            With request
                .Attributes.AddRange(attributeDefinitions.Keys.ToArray())
                .Scope = SearchScope.Subtree
                .DistinguishedName = path
            End With

            ' The term is escaped first and then split on semicolons, so "ab;cd" runs two separate
            ' searches whose results are merged.
            Dim searchTerms() As String = DirectoryService.Helper.EscapeSearchTerm(term).Split(";"c)

            'Establish the connection only once
            Dim con As LdapConnection = Me.GetConnection()

            ' Distinct drops repeated terms and the empty check skips gaps, so "ab;;ab;" runs a
            ' single search for "ab".
            For Each searchTerm As String In searchTerms.Distinct
                If Not String.IsNullOrEmpty(searchTerm) Then
                    ' The same request object is reused for every term; only its filter changes
                    ' between searches.
                    request.Filter = String.Format(filter.ToString, searchTerm)

                    Dim response As SearchResponse = DirectCast(con.SendRequest(request),
                                                                SearchResponse)
                    For Each result As SearchResultEntry In _
                        response.Entries
                        Dim e As DirectoryService.Entity =
                                CreateEntity(Me,
                                             result.Attributes,
                                             attributeDefinitions)

                        ' CreateEntity returns Nothing for results lacking a required attribute or
                        ' whose class is not group, computer, user or organizationalUnit; such
                        ' results are dropped without notice.
                        If e IsNot Nothing AndAlso
                           Not foundGuids.Contains(e.ID) Then
                            foundGuids.Add(e.ID)
                            foundEntries.Add(e)
                        End If
                    Next
                End If
            Next
        Catch ex As System.ArgumentException
            ' An ArgumentException from anywhere inside the Try block is reported as an invalid
            ' pattern and all other failures as a failed search; the code string identifies the
            ' call site.
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "D270", ErrorSeverity.Highest, ex)
        Catch ex As Exception
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "56F3", ErrorSeverity.Highest, ex)
        End Try
        Return foundEntries
    End Function

    ''' <summary>
    ''' A new collection is built on every call, so callers can add definitions to it without
    ''' affecting other searches; the definitions inside it are the shared instances from Statics.
    ''' </summary>
    Private Function GetRequiredEntityAttributes() As AttributeDefinitionCollection
        Return New AttributeDefinitionCollection(
            New AttributeDefinition() {Statics.ObjectClass,
                                       Statics.ObjectGUID,
                                       Statics.Name,
                                       Statics.DistinguishedName,
                                       Statics.DisplayName,
                                       Statics.ObjectSID,
                                       Statics.Description,
                                       Statics.SAMAccountName})
    End Function

    ''' <summary>
    ''' Extends the entity set with userAccountControl, which CheckUser needs to decide whether an
    ''' account is disabled.
    ''' </summary>
    Private Function GetRequiredUserAttributes() As AttributeDefinitionCollection
        Dim result As AttributeDefinitionCollection =
                GetRequiredEntityAttributes()
        If Not result.ContainsKey(Statics.UserAccountControl.Name) Then _
                result.Add(Statics.UserAccountControl)

        Return result
    End Function

    Public Function FindByAttribute(ByVal path As String, ByVal attribute As AttributeDefinition, ByVal attributeValue As AttributeComparisonValue, ByVal attributeObjectType As DirectoryService.ObjectType, ByVal comparisonType As AttributeComparisonType, ByVal isCancelRequested As DirectoryService.CancelCheckDelegate) As List(Of DirectoryService.Entity) Implements IDirectoryServiceSource.FindByAttribute
        ' Checked outside the Try block, so a missing attribute reaches the caller as a plain
        ' ArgumentException.
        If attribute Is Nothing OrElse String.IsNullOrEmpty(attribute.Name) Then
            Throw New ArgumentException("No attribute specified.", "attribute")
        End If
        Dim foundGuids As New HashSet(Of Guid)
        Dim foundEntries As New List(Of DirectoryService.Entity)
        Dim search As String = String.Empty
        Try
            Dim filter As New StringBuilder
            filter.Append("(&")

            ' Only a single User or Computer flag is supported. Group, OrganisationalUnit or
            ' combined flags throw NotImplementedException, which the outer handler wraps as a
            ' failed search because it is not an ArgumentException.
            Select Case attributeObjectType
                Case DirectoryService.ObjectType.User
                    filter.Append("(objectCategory=person)(objectClass=user)")
                Case DirectoryService.ObjectType.Computer
                    filter.Append("(objectCategory=computer)")
                Case Else
                    Throw New NotImplementedException(attributeObjectType.ToString)
            End Select

            ' For Any, the value is ignored and a presence filter (attribute=*) is built;
            ' otherwise the value is first converted into filter text according to its type.
            If comparisonType <> AttributeComparisonType.Any Then
                'To correctly convert the particular types of values 
                'you need to analyze the values before processing the search...
                If TypeOf attributeValue Is AttributeComparisonValueString Then
                    ' Only string values are escaped; the other types below are formatted into
                    ' text directly.
                    search =
                        DirectoryService.Helper.EscapeSearchTerm(
                            DirectCast(attributeValue, AttributeComparisonValueString).Value)
                ElseIf TypeOf attributeValue Is AttributeComparisonValueBinary Then
                    Dim guidValue As AttributeComparisonValueBinary = DirectCast(attributeValue,
                                                                                 AttributeComparisonValueBinary)
                    ' The octet string's spaces become backslashes behind a leading backslash, so
                    ' a text such as "0A 1B" turns into the byte escapes "\0A\1B".
                    Dim sb As New StringBuilder
                    sb.Append("\")
                    sb.Append(guidValue.ToOctetString)
                    sb.Replace(" ", "\")

                    search = sb.ToString
                ElseIf TypeOf attributeValue Is AttributeComparisonValueBoolean Then
                    ' Boolean values are upper-cased to TRUE or FALSE, the spelling LDAP uses for
                    ' boolean values.
                    search = DirectCast(attributeValue, AttributeComparisonValueBoolean).ToString.ToUpper
                ElseIf TypeOf attributeValue Is AttributeComparisonValueDateTime Then
                    Dim dateValue As DateTime = DirectCast(attributeValue, AttributeComparisonValueDateTime).Value
                    ' Formats generalized time as fourteen digits, one fraction digit and a
                    ' literal Z. The value is not converted to UTC first, so its clock time is
                    ' used as given. A value of any other type leaves search empty.
                    search = dateValue.ToString("yyyyMMddHHmmss.f'Z'")

                ElseIf TypeOf attributeValue Is AttributeComparisonValueInteger Then
                    Dim intValue As Integer = DirectCast(attributeValue, AttributeComparisonValueInteger).Value
                    search = intValue.ToString()
                ElseIf TypeOf attributeValue Is AttributeComparisonValueLong Then
                    Dim largeValue As Long = DirectCast(attributeValue, AttributeComparisonValueLong).Value
                    search = largeValue.ToString()
                End If

                Select Case comparisonType
                    Case AttributeComparisonType.Exact

                        'Handle automatic conversion of a 'Large Integer / Interval' into DateTime
                        If TypeOf attributeValue Is AttributeComparisonValueLong Then
                            ' A Large Integer flagged as a date is compared against a one-second
                            ' range instead of exact equality, as the comment below explains.
                            Dim longValue As AttributeComparisonValueLong = DirectCast(attributeValue,
                                                                                         AttributeComparisonValueLong)

                            If longValue.IsDateTime Then
                                'This conversion is no longer possible in .Net 4

                                ' Compare against a small range: the selected date --> the selected date + 1 second

                                'Since Date/Time conversions of variables of type 'Large Integer / Interval' in LDAP-Filters are lossy 
                                'and since some attributes like "pescLastPasswordSet" that are of the type 'Large Integer / Interval' 
                                'may have milliseconds in the value which can not be received by the filter 
                                'we will run the filter against a small range ('greater than selected date but less than selected date + 1 second'). 
                                'Otherwise the filter will fail to return the desired result in every test against 
                                'the back-end ('less than or equal to ...' and 'greater than or equal to') and may only 
                                'succeed in a single test against the back-end ('less than or equal to ..' or 'greater than or equal to') 
                                '    -- Mostly when the value of the ldap attribute is not 0.

                                Dim [date] As DateTime = DateTime.FromFileTime(longValue.Value)
                                ' FromFileTime converts to local time and ToFileTime back, so
                                ' outside a daylight-saving change the upper bound is the value
                                ' plus 10,000,000 ticks: 132000000000000000 gives the range
                                ' 132000000000000000 to 132000000010000000.
                                Dim date_plus_1_sec As DateTime = [date].AddSeconds(1)

                                filter.AppendFormat("(& ({0}>={1})({0}<={2}))", attribute.Name, search,
                                                    date_plus_1_sec.ToFileTime().ToString)
                            Else
                                ' A Large Integer not marked as a date is matched exactly.
                                filter.AppendFormat("({0}={1})", attribute.Name, search)
                            End If
                        Else
                            filter.AppendFormat("({0}={1})", attribute.Name, search)
                        End If

                    Case AttributeComparisonType.StartsWith
                        ' The three wildcard forms differ only in where the asterisk goes: "ab"
                        ' gives (attr=ab*), (attr=*ab*) and (attr=*ab) respectively.
                        filter.AppendFormat("({0}={1}*)", attribute.Name, search)
                    Case AttributeComparisonType.Contains
                        filter.AppendFormat("({0}=*{1}*)", attribute.Name, search)
                    Case AttributeComparisonType.EndsWith
                        filter.AppendFormat("({0}=*{1})", attribute.Name, search)
                    Case AttributeComparisonType.GreaterThan
                        ' LDAP filters have only >= and <=, so GreaterThan and LessThan include
                        ' the boundary value itself.
                        filter.AppendFormat("({0}>={1})", attribute.Name, search)
                    Case AttributeComparisonType.LessThan
                        filter.AppendFormat("({0}<={1})", attribute.Name, search)
                    Case AttributeComparisonType.Before
                        'This conversion is no longer possible in .Net 4
                        filter.AppendFormat("({0}<={1})", attribute.Name, search)
                    Case AttributeComparisonType.After
                        'This conversion is no longer possible in .Net 4
                        filter.AppendFormat("({0}>={1})", attribute.Name, search)
                    Case Else
                        Throw New NotImplementedException(comparisonType.ToString)
                End Select
            Else
                filter.AppendFormat("({0}=*)", attribute.Name)
            End If

            ' Closes the "(&" opened at the start, which joins the object category part and the
            ' attribute comparison.
            filter.Append(")")

            'Do we need to add the given attribute explicitly?
            Dim attributeDefinitions As AttributeDefinitionCollection = Me.GetRequiredEntityAttributes()
            ' Adding the searched attribute makes the resulting entities carry the value they
            ' matched on.
            If Not attributeDefinitions.ContainsKey(attribute.Name) Then
                attributeDefinitions.Add(attribute)
            End If

            Dim request As New SearchRequest
            With request
                .Attributes.AddRange(attributeDefinitions.Keys.ToArray())
                .Scope = SearchScope.Subtree
                .DistinguishedName = path
                .Filter = filter.ToString
                ' Caps the number of results; reaching the cap is handled by the catch below.
                .SizeLimit = DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT
            End With

            Dim response As SearchResponse = Nothing
            Try
                response = DirectCast(GetConnection().SendRequest(request), SearchResponse)

            Catch dirEx As DirectoryOperationException

                ' When the server stops at the size limit, SendRequest throws but the exception
                ' still carries the partial response. Exactly SizeLimit entries is read as
                ' truncation and the partial results are kept; any other count is rethrown and
                ' wrapped as a failed search.
                response = DirectCast(dirEx.Response, SearchResponse)

                If response.Entries.Count <> request.SizeLimit Then
                    Throw
                Else
                    'other methods (e.g. FindItems) will also catch user name search patterns too broad to process
                End If
            End Try

            For Each result As SearchResultEntry In response.Entries
                ' Cancellation is checked once per result and keeps the entities gathered so far,
                ' whereas FindItems and its siblings return Nothing when cancelled.
                If isCancelRequested.Invoke Then
                    'Das Durchsuchen des AD dauert bei langen Suchen relativ lange.
                    'Während dieser Zeit kann der Benutzer abbrechen:
                    'der Dialog wird sofort geschlossen und auf der Oberfläche werden beim Eintragen nur noch
                    'die Fehlermeldungen durchgereicht
                    'Das macht den Fehlerfall kurz aufwendiger als das Messen der Zeit, bevor die Suche läuft,
                    'ist im Normalfall der bessere Weg.
                    Exit For
                Else
                    Dim e As DirectoryService.Entity =
                            CreateEntity(Me,
                                         result.Attributes,
                                         attributeDefinitions)

                    ' Duplicate GUIDs are skipped, the same as in Find.
                    If e IsNot Nothing AndAlso
                       Not foundGuids.Contains(e.ID) Then
                        foundGuids.Add(e.ID)
                        foundEntries.Add(e)
                    End If
                End If
            Next
        Catch ex As System.ArgumentException
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "4C6A", ErrorSeverity.Highest, ex)
        Catch ex As Exception
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "8310", ErrorSeverity.Highest, ex)
        End Try
        Return foundEntries
    End Function

    ''' <summary>
    ''' Checks the user with attributeValue in attribute of the AD and returns the result (as UserValidationResult)
    ''' </summary>
    Public Function CheckUser(ByVal path As String, ByVal attribute As AttributeDefinition, ByVal attributeValue As AttributeComparisonValue, ByVal isCancelRequested As DirectoryService.CancelCheckDelegate) As UserValidationResult Implements IDirectoryServiceSource.CheckUser
        ' Checked before the Try block, so this exception is not wrapped.
        If attribute Is Nothing OrElse String.IsNullOrEmpty(attribute.Name) Then
            Throw New ArgumentException("No attribute specified.", "attribute")
        End If
        Dim search As String = String.Empty
        ' Stays NotFound when the search returns no entries or is cancelled before any entry is
        ' examined.
        Dim tempResult As UserValidationResult = UserValidationResult.NotFound
        Try
            Dim filter As New StringBuilder
            filter.Append("(&")

            ' Unlike FindByAttribute there is no comparison type: the value is always matched
            ' exactly, and only user objects qualify.
            filter.Append("(objectCategory=person)(objectClass=user)")
            'To correctly convert the particular types of values 
            'you need to analyze the values before processing the search...
            If TypeOf attributeValue Is AttributeComparisonValueString Then
                search =
                    DirectoryService.Helper.EscapeSearchTerm(
                        DirectCast(attributeValue, AttributeComparisonValueString).Value)
            ElseIf TypeOf attributeValue Is AttributeComparisonValueBinary Then
                Dim guidValue As AttributeComparisonValueBinary = DirectCast(attributeValue, AttributeComparisonValueBinary)
                Dim sb As New StringBuilder
                sb.Append("\")
                sb.Append(guidValue.ToOctetString)
                sb.Replace(" ", "\")

                search = sb.ToString
            ElseIf TypeOf attributeValue Is AttributeComparisonValueBoolean Then
                search = DirectCast(attributeValue, AttributeComparisonValueBoolean).ToString.ToUpper
            ElseIf TypeOf attributeValue Is AttributeComparisonValueDateTime Then
                Dim dateValue As DateTime = DirectCast(attributeValue, AttributeComparisonValueDateTime).Value
                search = dateValue.ToString("yyyyMMddHHmmss.f'Z'")

            ElseIf TypeOf attributeValue Is AttributeComparisonValueInteger Then
                Dim intValue As Integer = DirectCast(attributeValue, AttributeComparisonValueInteger).Value
                search = intValue.ToString()
            ElseIf TypeOf attributeValue Is AttributeComparisonValueLong Then
                Dim largeValue As Long = DirectCast(attributeValue, AttributeComparisonValueLong).Value
                search = largeValue.ToString()
            End If
            'Handle automatic conversion of a 'Large Integer / Interval' into DateTime
            If TypeOf attributeValue Is AttributeComparisonValueLong Then
                Dim longValue As AttributeComparisonValueLong = DirectCast(attributeValue,
                                                                             AttributeComparisonValueLong)

                If longValue.IsDateTime Then
                    'This conversion is no longer possible in .Net 4

                    ' Compare against a small range: the selected date --> the selected date + 1 second

                    'Since Date/Time conversions of variables of type 'Large Integer / Interval' in LDAP-Filters are lossy 
                    'and since some attributes like "pescLastPasswordSet" that are of the type 'Large Integer / Interval' 
                    'may have milliseconds in the value which can not be received by the filter 
                    'we will run the filter against a small range ('greater than selected date but less than selected date + 1 second'). 
                    'Otherwise the filter will fail to return the desired result in every test against 
                    'the back-end ('less than or equal to ...' and 'greater than or equal to') and may only 
                    'succeed in a single test against the back-end ('less than or equal to ..' or 'greater than or equal to') 
                    '    -- Mostly when the value of the ldap attribute is not 0.

                    Dim [date] As DateTime = DateTime.FromFileTime(longValue.Value)
                    Dim date_plus_1_sec As DateTime = [date].AddSeconds(1)

                    filter.AppendFormat("(& ({0}>={1})({0}<={2}))", attribute.Name, search,
                                        date_plus_1_sec.ToFileTime().ToString)
                Else
                    filter.AppendFormat("({0}={1})", attribute.Name, search)
                End If
            Else
                filter.AppendFormat("({0}={1})", attribute.Name, search)
            End If

            filter.Append(")")

            'Do we need to add the given attribute explicitly?
            Dim attributeDefinitions As AttributeDefinitionCollection = Me.GetRequiredUserAttributes()
            If Not attributeDefinitions.ContainsKey(attribute.Name) Then
                attributeDefinitions.Add(attribute)
            End If

            Dim request As New SearchRequest
            With request
                .Attributes.AddRange(attributeDefinitions.Keys.ToArray())
                .Scope = SearchScope.Subtree
                .DistinguishedName = path
                .Filter = filter.ToString
                .SizeLimit = DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT
            End With

            Dim response As SearchResponse = Nothing
            Try
                response = DirectCast(GetConnection().SendRequest(request), SearchResponse)

            Catch dirEx As DirectoryOperationException

                ' The same truncation rule as in FindByAttribute: exactly SizeLimit entries keeps
                ' the partial results; any other count is rethrown.
                response = DirectCast(dirEx.Response, SearchResponse)

                If response.Entries.Count <> request.SizeLimit Then
                    Throw
                Else
                    'other methods (e.g. FindItems) will also catch user name search patterns too broad to process
                End If
            End Try

            For Each result As SearchResultEntry In response.Entries
                'the search on the AD can last quite a long time.
                'During this time, the user can cancel 
                'the dialog will be closed immediately and the interface displays during the entry only
                'pass the error messages
                'This makes the error case a lot more consuming than the measure before the search runs, in normal 
                'is the better way.
                If isCancelRequested.Invoke Then
                    'Das Durchsuchen des AD dauert bei langen Suchen relativ lange.
                    'Während dieser Zeit kann der Benutzer abbrechen:
                    'der Dialog wird sofort geschlossen und auf der Oberfläche werden beim Eintragen nur noch
                    'die Fehlermeldungen durchgereicht
                    'Das macht den Fehlerfall kurz aufwendiger als das Messen der Zeit, bevor die Suche läuft,
                    'ist im Normalfall der bessere Weg.
                    Exit For
                Else
                    ' Each matching user is turned into an entity only to read its
                    ' userAccountControl text from the collected values.
                    Dim AccountControl As String =
                            CreateEntity(Me,
                                         result.Attributes,
                                         attributeDefinitions).Attributes.TryGetAttributeByName(Statics.UserAccountControl.Name)

                    ' This ArgumentException is raised inside the Try block, so it reaches the
                    ' caller wrapped as an invalid search pattern under code 48C7.
                    If String.IsNullOrWhiteSpace(AccountControl) _
                        Then Throw New ArgumentException(String.Format("Attribute '{0}' was not loaded (87EF)", Statics.UserAccountControl.Name))
                    ' Bit value 2 of userAccountControl marks a disabled account. For 512 the test
                    ' gives 0, so the result is Valid and the loop stops; for 514 it gives 2, so
                    ' Disabled is recorded and the next match is examined. One enabled match is
                    ' therefore enough for Valid.
                    If Not Convert.ToBoolean(Convert.ToInt32(AccountControl) And 2) Then
                        tempResult = UserValidationResult.Valid
                        Exit For
                    Else
                        tempResult = UserValidationResult.Disabled
                    End If

                End If
            Next
        Catch ex As System.ArgumentException
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "48C7", ErrorSeverity.Highest, ex)
        Catch ex As Exception
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "624A", ErrorSeverity.Highest, ex)
        End Try

        Return tempResult
    End Function

    Public Function FindItems(ByVal path As String, ByVal values As Dictionary(Of Integer, String),
                              ByVal objectTypes As DirectoryService.ObjectType,
                              ByVal isCancelRequested As DirectoryService.CancelCheckDelegate,
                              ByVal resolvingDirectoryItemFailed As DirectoryService.ResolvingDirectoryItemFailedDelegate,
                              ByVal directoryItemResolved As DirectoryService.DirectoryItemResolvedDelegate) _
        As Dictionary(Of String, DirectoryService.Entity) Implements IDirectoryServiceSource.FindItems
        ' Resolves each input value to at most one object by exact name, account name or display
        ' name. Results are keyed by the object's identifier, and each input key gets exactly one
        ' callback unless the loop is cancelled.
        Dim foundEntries As New Dictionary(Of String, DirectoryService.Entity)
        Dim attributeDefinitions As AttributeDefinitionCollection = Me.GetRequiredEntityAttributes()

        Dim request As New SearchRequest
        request.Attributes.AddRange(attributeDefinitions.Keys.ToArray())
        request.DistinguishedName = path
        ' With a limit of one, a value that matches several objects makes the server stop at the
        ' limit; SendRequest then throws, and the catch below reports the value as
        ' ExceptionOccured instead of picking one match.
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        Dim entity As DirectoryService.Entity
        Dim filter As New StringBuilder
        'Establish the connection only once
        Dim con As LdapConnection = Me.GetConnection()

        For Each value As KeyValuePair(Of Integer, String) In values
            ' Cancellation returns Nothing and discards the dictionary, although callbacks for the
            ' values already processed have fired.
            If isCancelRequested() Then Return Nothing

            ' The builder is reused across values and cleared before each filter is built.
            filter.Length = 0
            filter.Append("(&(|")

            ' Both user terms go into the OR list, so either one matches on its own.
            If (objectTypes And DirectoryService.ObjectType.User) = DirectoryService.ObjectType.User Then _
                filter.Append("(objectCategory=person)(objectClass=user)")

            If (objectTypes And DirectoryService.ObjectType.Group) = DirectoryService.ObjectType.Group Then _
                filter.Append("(objectCategory=group)")

            If (objectTypes And DirectoryService.ObjectType.Computer) = DirectoryService.ObjectType.Computer Then _
                filter.Append("(objectCategory=computer)")

            If (objectTypes And DirectoryService.ObjectType.OrganisationalUnit) = _
                DirectoryService.ObjectType.OrganisationalUnit Then _
                filter.Append("(objectClass=organizationalUnit)")

            ' The escaped value is matched exactly, with no wildcards, against the three naming
            ' attributes.
            filter.AppendFormat(")(|(name={0})(sAMAccountName={0})(displayName={0})))",
                                DirectoryService.Helper.EscapeSearchTerm(value.Value))

            request.Filter = filter.ToString

            Try
                Dim response As SearchResponse = DirectCast(con.SendRequest(request), SearchResponse)
                If response.Entries.Count > 0 Then
                    entity =
                        CreateEntity(Me,
                                     response.Entries.Item(0).Attributes,
                                     attributeDefinitions)

                    If entity IsNot Nothing Then
                        ' When two input values resolve to the same object, the first keeps it and
                        ' the second is reported as ItemAlreadyExists.
                        If Not foundEntries.ContainsKey(entity.ObjectIdentifier.Value) Then
                            foundEntries.Add(entity.ObjectIdentifier.Value, entity)
                            directoryItemResolved.Invoke(value.Key, entity)
                        Else
                            resolvingDirectoryItemFailed.Invoke(value.Key,
                                                                DirectoryService.DirectorySearch.SearchFailedReason.
                                                                ItemAlreadyExists, Nothing)
                        End If
                    Else
                        ' A match that CreateEntity rejects, for lack of a required attribute or
                        ' an unhandled object class, is reported as ItemDetailsIncomplete rather
                        ' than ItemNotFound.
                        resolvingDirectoryItemFailed.Invoke(value.Key,
                                                            DirectoryService.DirectorySearch.SearchFailedReason.
                                                            ItemDetailsIncomplete, Nothing)
                    End If
                Else
                    resolvingDirectoryItemFailed.Invoke(value.Key,
                                                        DirectoryService.DirectorySearch.SearchFailedReason.
                                                        ItemNotFound, Nothing)
                End If
            Catch ex As Exception
                ' A failure for one value is reported through the callback and does not stop the
                ' loop over the remaining values.
                resolvingDirectoryItemFailed.Invoke(value.Key,
                                                    DirectoryService.DirectorySearch.SearchFailedReason.
                                                    ExceptionOccured, ex)
            End Try
        Next

        Return foundEntries
    End Function

    ''' <summary>
    ''' find Identifiers in directory service source
    ''' in a path according to all of the 
    ''' information available in the object.
    ''' </summary>
    Public Function FindIdentifiers(
        ByVal path As String,
        ByVal values As Dictionary(Of Integer, String),
        ByVal isCancelRequested As DirectoryService.CancelCheckDelegate,
        ByVal resolvingDirectoryItemFailed As DirectoryService.ResolvingDirectoryItemFailedDelegate,
        ByVal directoryItemResolved As DirectoryService.DirectoryItemResolvedDelegate) As Dictionary(Of String, DirectoryService.Entity) Implements IDirectoryServiceSource.FindIdentifiers
        ' Identifiers for this source are distinguished names, so the lookup is delegated
        ' unchanged.
        Return FindDistinguishedNames(path, values,
                                      isCancelRequested,
                                      resolvingDirectoryItemFailed,
                                      directoryItemResolved)
    End Function

    ''' <summary>
    ''' Find distinguished names in directory service source
    ''' </summary>
    Public Function FindDistinguishedNames(
        ByVal path As String,
        ByVal values As Dictionary(Of Integer, String),
        ByVal isCancelRequested As DirectoryService.CancelCheckDelegate,
        ByVal resolvingDirectoryItemFailed As DirectoryService.ResolvingDirectoryItemFailedDelegate,
        ByVal directoryItemResolved As DirectoryService.DirectoryItemResolvedDelegate) _
        As Dictionary(Of String, DirectoryService.Entity) Implements IDirectoryServiceSource.FindDistinguishedNames
        ' Works like FindItems but matches each value against distinguishedName; results are keyed
        ' by the object identifier, and each input key gets one callback.
        Dim foundEntries As New Dictionary(Of String, DirectoryService.Entity)
        Dim entity As DirectoryService.Entity
        Dim attributeDefinitions As AttributeDefinitionCollection = Me.GetRequiredEntityAttributes()

        Dim request As New SearchRequest
        request.Attributes.AddRange(attributeDefinitions.Keys.ToArray())
        request.DistinguishedName = path
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        'Establish the connection only once
        Dim con As LdapConnection = Me.GetConnection()

        For Each value As KeyValuePair(Of Integer, String) In values
            If isCancelRequested() Then Return Nothing

            ' Cleared on every pass so a result from the previous value cannot be reported for
            ' this one.
            entity = Nothing

            Try
                'Escape the value as an LDAP filter assertion value (RFC 4515)
                request.Filter = String.Format("distinguishedName={0}",
                                               value.Value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00"))

                Dim response As SearchResponse = DirectCast(con.SendRequest(request), SearchResponse)

                If response.Entries.Count > 0 Then
                    entity =
                        CreateEntity(Me,
                                     response.Entries.Item(0).Attributes,
                                     attributeDefinitions)
                End If

                If entity IsNot Nothing Then
                    If Not foundEntries.ContainsKey(entity.ObjectIdentifier.Value) Then
                        foundEntries.Add(entity.ObjectIdentifier.Value, entity)
                        directoryItemResolved.Invoke(value.Key, entity)
                    Else
                        resolvingDirectoryItemFailed.Invoke(value.Key,
                                                            DirectoryService.DirectorySearch.SearchFailedReason.
                                                            ItemAlreadyExists, Nothing)
                    End If
                Else
                    ' Unlike FindItems, both "no match" and "match rejected by CreateEntity" are
                    ' reported here as ItemNotFound.
                    resolvingDirectoryItemFailed.Invoke(value.Key,
                                                        DirectoryService.DirectorySearch.SearchFailedReason.
                                                        ItemNotFound, Nothing)
                End If
            Catch ex As Exception
                resolvingDirectoryItemFailed.Invoke(value.Key,
                                                    DirectoryService.DirectorySearch.SearchFailedReason.
                                                    ExceptionOccured, ex)
            End Try
        Next

        Return foundEntries
    End Function

    ''' <summary>
    ''' Find ids in directory service source
    ''' </summary>
    Public Function FindIds(
        ByVal path As String,
        ByVal values As Dictionary(Of Integer, String),
        ByVal isCancelRequested As DirectoryService.CancelCheckDelegate,
        ByVal resolvingDirectoryItemFailed As DirectoryService.ResolvingDirectoryItemFailedDelegate,
        ByVal directoryItemResolved As DirectoryService.DirectoryItemResolvedDelegate) _
        As Dictionary(Of String, DirectoryService.Entity) Implements IDirectoryServiceSource.FindIds
        Dim foundEntries As New Dictionary(Of String, DirectoryService.Entity)
        Dim entity As DirectoryService.Entity
        Dim attributeDefinitions As AttributeDefinitionCollection = Me.GetRequiredEntityAttributes()

        Dim request As New SearchRequest
        request.Attributes.AddRange(attributeDefinitions.Keys.ToArray())
        request.DistinguishedName = path
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        'Establish the connection only once
        Dim con As LdapConnection = Me.GetConnection()

        For Each value As KeyValuePair(Of Integer, String) In values
            If isCancelRequested() Then Return Nothing

            entity = Nothing

            Try
                ' The value is placed into the objectGuid filter verbatim; no escaping is applied
                ' here.
                request.Filter = String.Format("objectGuid={0}", value.Value)

                Dim response As SearchResponse = DirectCast(con.SendRequest(request), SearchResponse)

                If response.Entries.Count > 0 Then
                    entity =
                        CreateEntity(Me,
                                     response.Entries.Item(0).Attributes,
                                     attributeDefinitions)
                End If

                If entity IsNot Nothing Then
                    If Not foundEntries.ContainsKey(entity.ObjectIdentifier.Value) Then
                        foundEntries.Add(entity.ObjectIdentifier.Value, entity)
                        directoryItemResolved.Invoke(value.Key, entity)
                    Else
                        resolvingDirectoryItemFailed.Invoke(value.Key,
                                                            DirectoryService.DirectorySearch.SearchFailedReason.
                                                            ItemAlreadyExists, Nothing)
                    End If
                Else
                    resolvingDirectoryItemFailed.Invoke(value.Key,
                                                        DirectoryService.DirectorySearch.SearchFailedReason.
                                                        ItemNotFound, Nothing)
                End If
            Catch ex As Exception
                resolvingDirectoryItemFailed.Invoke(value.Key,
                                                    DirectoryService.DirectorySearch.SearchFailedReason.
                                                    ExceptionOccured, ex)
            End Try
        Next

        Return foundEntries
    End Function

    ''' <summary>
    ''' Get attribute Names in directory service source
    ''' </summary>
    Public Function GetAttributeNames() _
        As Dictionary(Of DirectoryService.ObjectType, List(Of AttributeDefinition)) Implements IDirectoryServiceSource.GetAttributeNames
        ' A sorted dictionary keyed by attribute name gives alphabetical output, and the first
        ' definition seen for a name wins over later ones.
        Dim definitions As New SortedDictionary(Of String, AttributeDefinition)

        Dim connection As LdapConnection = Me.GetConnection()
        Dim request As New SearchRequest
        request.Attributes.Add("attributetypes")
        ' The schema entry's DN comes from the RootDSE, and a base-scope search reads its
        ' attributetypes values.
        request.DistinguishedName = ActiveDirectorySource.QuerySubSchemaSubEntry(connection)
        request.Filter = "objectclass=subSchema"
        request.Scope = SearchScope.Base

        Dim response As SearchResponse = DirectCast(connection.SendRequest(request), SearchResponse)

        Dim col_name As String = "name"
        Dim col_syntax As String = "syntax"

        For Each result As SearchResultEntry In response.Entries
            If result.Attributes.Contains(request.Attributes(0)) AndAlso
               result.Attributes(request.Attributes(0)).Count > 0 Then
                For Each attributeName As Object In result.Attributes(request.Attributes(0))
                    ' Each attributetypes value is a schema definition text returned as bytes; the
                    ' helper's regular expressions pull its NAME and SYNTAX parts out of the
                    ' decoded string.
                    Dim name As String = Encoding.UTF8.GetString(DirectCast(attributeName, Byte()))

                    Dim match As Match = DirectoryService.Helper.RegexAttributeDefinitionName.Match(name)
                    If match.Success Then
                        'Mapping: ldapattribute name --> friendlyname
                        Dim mName As String = match.Groups.Item(col_name).Value.Trim()
                        Dim mSyntax As String = Nothing
                        Dim matchSyntax As Match = DirectoryService.Helper.RegexAttributeDefinitionSyntax.Match(name)
                        If matchSyntax.Success Then
                            ' Quotes and spaces are trimmed from the syntax; if no syntax is
                            ' found, mSyntax stays Nothing and is passed on as such.
                            mSyntax = matchSyntax.Groups.Item(col_syntax).Value.Trim(New Char() {"'"c, " "c})
                        End If

                        ' A NAME starting with a quote can list several quoted names sharing one
                        ' definition; "'a' 'b'" yields separate definitions for a and b with the
                        ' same syntax.
                        If mName.StartsWith("'") Then
                            'handle synonyms with the same definition
                            For Each synonym As String In
                                mName.Split(New Char() {" "c},
                                            StringSplitOptions.
                                            RemoveEmptyEntries)
                                mName = synonym.Trim("'"c)
                                If Not definitions.ContainsKey(mName) Then
                                    definitions.Add(mName,
                                              AttributeDefinition.FromLdapAttribute(mName, mSyntax))
                                End If
                            Next
                        Else
                            If Not definitions.ContainsKey(mName) Then
                                definitions.Add(mName, AttributeDefinition.FromLdapAttribute(mName, mSyntax))
                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' One list instance serves both User and Computer, so a change made to either list is
        ' visible through both keys.
        Dim adl As List(Of AttributeDefinition) = definitions.Values.ToList
        Return New Dictionary(Of DirectoryService.ObjectType, List(Of AttributeDefinition)) _
               From {{DirectoryService.ObjectType.User, adl},
                           {DirectoryService.ObjectType.Computer, adl}}

    End Function

    ''' <summary>
    ''' Refreshes an entity's attributes from the directory and returns False when no object is
    ''' found. There is no Try block, so connection and search errors reach the caller unwrapped.
    ''' </summary>
    Friend Function LoadDetails(ByVal entity As DirectoryService.Entity) As Boolean Implements IDirectoryServiceSource.LoadDetails
        Dim attributeDefinitions As AttributeDefinitionCollection = Me.GetRequiredEntityAttributes()

        Dim request As New SearchRequest
        request.Attributes.AddRange(attributeDefinitions.Keys.ToArray())
        ' A distinguished name is used both as the search base and, escaped the same way as in
        ' FindDistinguishedNames, as the filter value.
        If entity.ObjectIdentifier.Type = ObjectIdentifierType.DistinguishedName Then
            request.DistinguishedName = entity.ObjectIdentifier.Value
            request.Filter = String.Format("{0}={1}",
                                           Statics.DistinguishedName.Name,
                                           entity.ObjectIdentifier.Value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00"))
        Else
            ' Any other identifier is treated as a GUID and searched without a search base.
            request.DistinguishedName = Nothing
            request.Filter = String.Format("{0}={1}",
                                           Statics.ObjectGUID.Name,
                                           entity.ObjectIdentifier.Value)
        End If
        request.SizeLimit = 1
        request.Scope = SearchScope.Subtree

        Dim response As SearchResponse = DirectCast(GetConnection().SendRequest(request), SearchResponse)
        Dim person As SearchResultEntry = Nothing
        If response.Entries.Count > 0 Then
            person = response.Entries(0)
        End If

        If person IsNot Nothing Then
            ' Existing values in the entity are replaced attribute by attribute; attributes the
            ' directory no longer returns keep their old values.
            ActiveDirectorySource.ReadEntityAttributeValues(
                person.Attributes,
                attributeDefinitions,
                entity.Attributes)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetDisplayName(ByVal entity As DirectoryService.Entity) _
        As String Implements IDirectoryServiceSource.GetDisplayName
        ' These accessors read only the values cached in the entity and never query the directory,
        ' so they reflect whatever CreateEntity or LoadDetails last stored.
        Return entity.Attributes.TryGetAttributeByName(Statics.DisplayName.Name)
    End Function

    Public Function GetDescription(ByVal entity As DirectoryService.Entity) _
        As String Implements IDirectoryServiceSource.GetDescription
        Return entity.Attributes.TryGetAttributeByName(Statics.Description.Name)
    End Function

    Public Function GetDistinguishedName(ByVal entity As DirectoryService.Entity) _
        As String Implements IDirectoryServiceSource.GetDistinguishedName
        Return entity.Attributes.TryGetAttributeByName(Statics.DistinguishedName.Name)
    End Function

    Public Function GetObjectSid(ByVal entity As DirectoryService.Entity) _
        As String Implements IDirectoryServiceSource.GetObjectSid
        Return entity.Attributes.TryGetAttributeByName(Statics.ObjectSID.Name)
    End Function

    Public Function GetObjectId(ByVal entity As DirectoryService.Entity) _
        As String Implements IDirectoryServiceSource.GetObjectId
        Return entity.Attributes.TryGetAttributeByName(Statics.ObjectGUID.Name)
    End Function

    Public Function GetUserName(ByVal user As DirectoryService.User) _
        As String Implements IDirectoryServiceSource.GetUserName
        Return user.Attributes.TryGetAttributeByName(Statics.SAMAccountName.Name)
    End Function

    Friend Function IsEqual(ByVal other As IDirectoryServiceSource) As Boolean _
        Implements IDirectoryServiceSource.IsEqual

        ' Comparing Type first guarantees the DirectCast below only ever sees an
        ' ActiveDirectorySource.
        If Me.Type <> other.Type Then Return False

        Dim o As ActiveDirectorySource = DirectCast(other, ActiveDirectorySource)

        ' Compares every persisted setting except ID. Because AndAlso binds tighter than OrElse,
        ' the last clause reads "both credentials set and username or encrypted password differ",
        ' while exactly one side being Nothing is caught by the clauses before it.
        If _
            Me.Server <> o.Server OrElse Me.Type <> o.Type OrElse Me.Port.HasValue <> o.Port.HasValue OrElse
            (Me.Port.HasValue AndAlso Me.Port.Value <> o.Port.Value) OrElse Me.UseSSL <> o.UseSSL OrElse
            Me.IgnoreCertificateErrors <> o.IgnoreCertificateErrors OrElse
            Me.
            SubmitDirectoryServiceInformationToClients <> o.SubmitDirectoryServiceInformationToClients OrElse
            Me.Notice <> o.Notice OrElse Me.IsDefault <> o.IsDefault OrElse
            (Me.Credentials Is Nothing AndAlso o.Credentials IsNot Nothing) _
            OrElse (Me.Credentials IsNot Nothing AndAlso o.Credentials Is Nothing) OrElse
            (Me.Credentials IsNot Nothing AndAlso o.Credentials IsNot Nothing) AndAlso
            (Me.Credentials.Username <> o.Credentials.Username OrElse
             Me.Credentials.PasswordEncrypted <> o.Credentials.PasswordEncrypted) Then
            Return False
        End If

        Return True
    End Function

    Friend Sub UpdateValues(ByVal other As IDirectoryServiceSource) Implements IDirectoryServiceSource.UpdateValues
        ' The DirectCast throws InvalidCastException if the other source is of another type.
        Dim o As ActiveDirectorySource = DirectCast(other, ActiveDirectorySource)

        ' Copying through the setters means only fields that really differ mark this source
        ' modified or raise its publication flag. ID and IsSettingsSource are not copied, and the
        ' credentials object is shared rather than cloned.
        Me.Server = o.Server
        Me.Port = o.Port
        Me.UseSSL = o.UseSSL
        Me.IgnoreCertificateErrors = o.IgnoreCertificateErrors
        Me.Notice = o.Notice
        Me.IsDefault = o.IsDefault
        Me.Credentials = o.Credentials
        Me.SubmitDirectoryServiceInformationToClients =
            o.SubmitDirectoryServiceInformationToClients
    End Sub

    ''' <summary>
    ''' Saves changes to the underlying data storage.
    ''' </summary>
    Friend Sub Add(ByVal provider As IDataProvider) Implements IStorableItem.Add
        ' The publication flag is cleared and the loaded state restored only after the provider
        ' call returns, so a failing provider leaves both unchanged.
        provider.AddDirectoryService(Me)
        ResetPublicationNeed()
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Saves changes to the underlying data storage.
    ''' </summary>
    Friend Sub Edit(ByVal provider As IDataProvider) Implements IStorableItem.Edit
        ' Must run before ResetPublicationNeed, because MarkReferencingObjects does nothing once
        ' the publication flag is cleared.
        MarkReferencingObjects()

        provider.EditDirectoryService(Me)
        ResetPublicationNeed()
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Saves changes to the underlying data storage.
    ''' </summary>
    Friend Sub Remove(ByVal provider As IDataProvider) Implements IStorableItem.Remove
        ' MarkAsDeleted runs only after the provider succeeds; if the provider throws, the object
        ' keeps its current state.
        provider.RemoveDirectoryService(Me)
        MarkAsDeleted()
    End Sub

    ''' <summary>
    ''' Removes the <see cref="NeedsPublication" /> flag from the source-object
    ''' </summary>
    Friend Sub MarkAsPublished()
        ' Clears the publication flag without touching the modified or loaded state.
        ResetPublicationNeed()
    End Sub

    ''' <summary>
    ''' Marks objects referencing this object as modified.
    ''' </summary>
    Friend Sub MarkReferencingObjects()
        ' Only pending changes propagate. For each remark group that references this source, its
        ' remarks are marked as having changed restrictions and stored; a group with no such
        ' remarks is instead flagged for publication as a whole.
        If _needsPublication Then
            'Remark:
            'We have to make sure that the remarks get modified, so we can create the history
            'and ensure that the item stays unchanged while the user approves it - otherwise the approve/publish logic
            'would reset our modification here

            For Each rgr As KeyValuePair(Of RemarkGroup, List(Of Remark)) _
                In RemarkGroups.List.GetRemarkGroupsAndRemarksReferencingTo(Me)
                If rgr.Value.Count > 0 Then
                    For Each r As Remark In rgr.Value
                        r.MarkAsReferenceModified(New RemarkPropertyCollection() _
                                                      From {RemarkProperty.DirectoryServiceObjectRestrictions,
                                                            RemarkProperty.DirectoryServiceAttributeRestrictions})
                    Next
                    rgr.Key.Remarks.Store()
                Else
                    rgr.Key.MarkAsPendingForPublication()
                End If
            Next

            'Regardless of the remarkgroups, we update the archivedremarks so they
            'show the correct name in history for the time being
            RemarkGroups.List.ProcessArchivedRemarks(
                Function(r) r.DirectoryServiceObjectRestrictions.Values _
                    .Any(Function(e) e.Value.Source IsNot Nothing AndAlso
                             e.Value.Source.ID = Me.ID),
                Sub(r) _
                    r.MarkAsReferenceModified(New RemarkPropertyCollection() _
                                                  From {RemarkProperty.DirectoryServiceObjectRestrictions}))

            'Our sources, applications and remarkgroups may have restrictions that refer to
            'our source. A restriction has to be removed if it is no longer part of a source so the removement of a source
            'should lead to the removement of all these references.
            RemarkGroups.List.ProcessRemovedRemarks(
                Function(r) r.DirectoryServiceObjectRestrictions.Values _
                    .Any(Function(e) e.Value.Source IsNot Nothing AndAlso
                                     e.Value.Source.ID = Me.ID),
                Sub(r) _
                    r.MarkAsReferenceModified(New RemarkPropertyCollection() _
                                                  From {RemarkProperty.DirectoryServiceObjectRestrictions}))

        End If
    End Sub

#Region "Connection stuff"

    ''' <summary>
    ''' Builds and binds a new connection on every call; nothing is cached, and the caller receives
    ''' the only reference. Without an explicit port, the helper's SSL or plain default port is
    ''' chosen according to UseSSL.
    ''' </summary>
    Private Function GetConnection() As LdapConnection
        Dim identifier As LdapDirectoryIdentifier
        If _port.HasValue Then
            identifier = New LdapDirectoryIdentifier(_server, _port.Value)
        Else
            identifier = New LdapDirectoryIdentifier(_server, If(_useSSL, DirectoryService.Helper.LDAP_DEFAULT_SSL_PORT, DirectoryService.Helper.LDAP_DEFAULT_PORT))
        End If
        Dim result As New LdapConnection(identifier)
        Dim credentials As DirectoryServiceCredentials = _credentials
        ' Alternative credentials held in the temporary settings for this source take precedence
        ' over the stored ones.
        If TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.ContainsKey(Me) Then
            credentials = TemporarySettings.Instance.AlternativeDirectoryServiceCredentials(Me)
        End If
        ' Without credentials no Credential is set, so LdapConnection binds with its defaults for
        ' the current process identity.
        If credentials IsNot Nothing Then _
            result.Credential = credentials.GetAsNetworkCredential()

        result.SessionOptions.SecureSocketLayer = _useSSL
        ' The certificate callback is installed only when SSL is enabled, so
        ' IgnoreCertificateErrors has no effect on a plain connection.
        If _useSSL AndAlso _ignoreCertificateErrors Then
            'Black code magic to accept all certificates
            result.SessionOptions.VerifyServerCertificate = AddressOf OnAcceptAllCertificatesCallback
        End If
        Try
            ' Binding here makes a wrong server, port or credential fail immediately; on failure
            ' the connection is disposed and the original exception is rethrown unchanged.
            result.Bind()
        Catch
            result.Dispose()
            Throw
        End Try
        Return result
    End Function

    Public Sub TestConnection() Implements IDirectoryServiceSource.TestConnection
        ' Success means GetConnection returned without throwing; any bind error reaches the caller
        ' as it is.
        GetConnection()
    End Sub

    Public Shared Function QueryDefaultNamingContext(ByVal connection As LdapConnection) As String

        Dim attr() As String = {"defaultNamingContext"}
        ' A base-scope search with no base DN reads the RootDSE. The result is Nothing when the
        ' server returns no entry or no defaultNamingContext.
        Dim request As SearchRequest = New SearchRequest(Nothing, "(objectClass=*)", SearchScope.Base, attr)
        Dim response As SearchResponse = DirectCast(connection.SendRequest(request), SearchResponse)

        Dim defaultNamingContext As String = Nothing
        If response.Entries.Count > 0 AndAlso response.Entries(0).Attributes.Contains(attr(0)) Then
            defaultNamingContext = DirectCast(response.Entries(0).Attributes(attr(0))(0), String)
        End If
        Return defaultNamingContext
    End Function

    Public Shared Function QuerySubSchemaSubEntry(ByVal connection As LdapConnection) As String

        Dim attr() As String = {"subschemasubentry"}
        ' Same RootDSE read as QueryDefaultNamingContext; GetAttributeNames uses the result as the
        ' schema search base.
        Dim request As SearchRequest = New SearchRequest(Nothing, "(objectClass=*)", SearchScope.Base, attr)
        Dim response As SearchResponse = DirectCast(connection.SendRequest(request), SearchResponse)

        Dim subSchemaSubEntry As String = Nothing
        If response.Entries.Count > 0 AndAlso response.Entries(0).Attributes.Contains(attr(0)) Then
            subSchemaSubEntry = DirectCast(response.Entries(0).Attributes(attr(0))(0), String)
        End If
        Return subSchemaSubEntry
    End Function

#End Region

#End Region

#Region "Private Methods/Functions"

    Protected Sub SetPublicationNeed()
        ' Called only by the setters of publication-relevant settings and only when their value
        ' actually changed.
        _needsPublication = True
    End Sub

    Protected Sub ResetPublicationNeed()
        ' Called after persisting or publishing so later edits start with a cleared flag.
        _needsPublication = False
    End Sub

    Private Shared Function OnAcceptAllCertificatesCallback(
        ByVal connection As System.DirectoryServices.Protocols.LdapConnection,
        ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate) As Boolean
        ' Returning True tells LdapConnection to accept the server certificate whatever its
        ' validation result; GetConnection installs this only when IgnoreCertificateErrors is set.
        Return True 'accept every server certificate, independently from possible errors
    End Function

    ''' <summary>
    ''' Restores the three flags to False and marks the object as new; the id, server, port and
    ''' credentials are left as they are.
    ''' </summary>
    Private Sub SetDefaultValues()
        _useSSL = False
        _ignoreCertificateErrors = False
        _submitDirectoryServiceInformationToClients = False
        MarkAsNew()
    End Sub

    Public Shared Function GetDomainFromDistinguishedName(distinguishedName As String) As IDirectoryServiceSource
        ' The helper extracts the domain name from the distinguished name, and the shared cache
        ' then supplies or creates the source for it.
        Return GetByDomainName(DirectoryService.Helper.ExtractDomainName(distinguishedName))
    End Function

    ''' <summary>
    ''' Gets the domain of the current user.
    ''' </summary>
    Public Shared Function GetDefaultDomain() As String
        Try
            ' USERDNSDOMAIN holds the DNS form of the user's domain; when it is missing or blank,
            ' the NetBIOS domain name from UserDomainName is used instead. Any failure is wrapped
            ' as a forest search failure.
            Dim envValue As String = Environment.GetEnvironmentVariable("USERDNSDOMAIN")
            ' alternative way to get current user's domain
            If [String].IsNullOrWhiteSpace(envValue) Then envValue = Environment.UserDomainName
            Return envValue
        Catch ex As Exception
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.ForestSearchFailed, "B027", ErrorSeverity.Highest, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets all available domains in the forest.
    ''' </summary>
    Public Shared Function GetForestDomains() As List(Of EntryPoint)
        Try
            Dim result As New List(Of EntryPoint)
            ' Uses the forest of the current user's context; each domain becomes an entry point
            ' over the cached source for that domain, so repeated calls reuse the same sources.
            Dim currentForest As Forest = Forest.GetCurrentForest
            For Each dom As Domain In currentForest.Domains
                result.Add(New EntryPoint(GetByDomainName(dom.Name)))
            Next
            Return result
        Catch ex As Exception
            Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.ForestSearchFailed, "4F76", ErrorSeverity.Highest, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a datasource by a given domain name.
    ''' </summary>
    Public Shared Function GetByDomainName(ByVal domainName As String) As ActiveDirectorySource
        ' The cache is keyed by the domain name as passed in, which is also the new source's ID.
        If TemporarySettings.Instance.ActiveDirectorySourcesCache.ContainsKey(domainName) Then
            Return TemporarySettings.Instance.ActiveDirectorySourcesCache.Item(domainName)
        Else
            GetByDomainName = New ActiveDirectorySource()
            GetByDomainName._id = domainName
            ' Assigning through the Server property changes it from Nothing, so the cached source
            ' starts out marked modified and flagged for publication.
            GetByDomainName.Server = domainName
            GetByDomainName._isSettingsSource = False
            TemporarySettings.Instance.ActiveDirectorySourcesCache.Add(GetByDomainName.ID, GetByDomainName)
        End If
    End Function

    Private Shared Function CreateEntity(ByVal source As IDirectoryServiceSource, ByVal attributes As SearchResultAttributeCollection, ByVal attributeDefinitions As AttributeDefinitionCollection) As DirectoryService.Entity
        ' An entity is built only when objectClass, name and objectGUID were all returned;
        ' otherwise the function falls through to Nothing.
        If attributes.Contains(Statics.ObjectClass.Name) AndAlso
           attributes.Contains(Statics.Name.Name) AndAlso
           attributes.Contains(Statics.ObjectGUID.Name) Then
            Dim values As New AttributeValueCollection
            ReadEntityAttributeValues(attributes, attributeDefinitions, values)

            ' Object classes are compared case-insensitively, so "Group" and "group" count as the
            ' same class.
            Dim cls As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
            For Each oc As Object In attributes(Statics.ObjectClass.Name)
                Dim clss As String = Encoding.UTF8.GetString(DirectCast(oc, Byte()))
                cls.Add(clss)
            Next

            Dim identifier As ObjectIdentifier = ObjectIdentifier.Parse(values.TryGetAttributeByName(Statics.DistinguishedName.Name))
            Dim name As String = values.TryGetAttributeByName(Statics.Name.Name)

            ' The checks run in a fixed order. Computer objects in Active Directory also carry the
            ' user class, so testing computer before user keeps them from being created as users.
            ' Any other class combination returns Nothing.
            If cls.Contains("group") Then
                Return DirectoryService.Group.Create(source, name, identifier, values)
            ElseIf cls.Contains("computer") Then
                Return DirectoryService.Computer.Create(source, name, identifier, values)
            ElseIf cls.Contains("user") Then
                Return DirectoryService.User.Create(source, name, identifier, values)
            ElseIf cls.Contains("organizationalUnit") Then
                Return DirectoryService.OrganisationalUnit.Create(source, name, identifier, values)
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Converts every raw value of each requested attribute according to its definition's Type;
    ''' attributes the result does not contain are left untouched in the target collection.
    ''' </summary>
    Private Shared Sub ReadEntityAttributeValues(ByVal attributes As SearchResultAttributeCollection, ByVal attributeDefinitions As AttributeDefinitionCollection, ByRef targetValueCollection As AttributeValueCollection)
        For Each def As AttributeDefinition In attributeDefinitions.Values
            If attributes.Contains(def.Name) Then
                Dim vals As New List(Of AttributeValue)
                For Each o As Byte() In attributes(def.Name)
                    ' Unrecognized attribute types are kept as unknown values instead of being
                    ' dropped.
                    Select Case def.Type
                        Case Attribute.AttributeType.String,
                             Attribute.AttributeType.DistinguishedName
                            vals.Add(New AttributeValueString(o))

                        Case Attribute.AttributeType.Boolean
                            vals.Add(New AttributeValueBoolean(o))

                        Case Attribute.AttributeType.GeneralizedTime
                            vals.Add(New AttributeValueGeneralizedTime(o))

                        Case Attribute.AttributeType.Integer
                            vals.Add(New AttributeValueInteger(o))

                        Case Attribute.AttributeType.LargeInteger
                            vals.Add(New AttributeValueLargeInteger(o))

                        Case Attribute.AttributeType.OctetString
                            vals.Add(New AttributeValueOctetString(o))

                        Case Attribute.AttributeType.Binary
                            vals.Add(New AttributeValueBinary(o))

                        Case Else
                            vals.Add(New AttributeValueUnknown(o))
                    End Select
                Next

                ' An existing entry is removed first, so the new values replace the old ones
                ' rather than being merged with them.
                If targetValueCollection.ContainsKey(def.Name) Then targetValueCollection.Remove(def.Name)
                targetValueCollection.Add(def.Name, vals)
            End If
        Next
    End Sub

#End Region

End Class
