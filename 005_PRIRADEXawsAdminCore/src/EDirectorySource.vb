Imports System.DirectoryServices.Protocols
Imports System.Text
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Data

''' <summary>
''' Holds the connection settings for one eDirectory server and runs the LDAP searches that the rest
''' of the admin code needs: browsing, free-text find, attribute queries, user checks, batch
''' resolution and schema reading. Each query opens and binds a fresh connection through
''' GetConnection. Each entry is turned into a Group, Computer, User or OrganisationalUnit by
''' CreateEntity. Setters that change how clients reach the server raise the publication flag. Add,
''' Edit and MarkAsPublished clear that flag, and Edit first uses it to flag the remarks that
''' reference this source.
''' </summary>
Public Class EDirectorySource
       Inherits ObjectBase
       Implements IDirectoryServiceSource, IStorableItem

       ''' <summary>
       ''' Raised by every setter that changes connection or client-facing data (Server, Port,
       ''' UseSSL, IgnoreCertificateErrors, Credentials,
       ''' SubmitDirectoryServiceInformationToClients), but not by Notice or IsDefault. Cleared only
       ''' by Add, Edit and MarkAsPublished. MarkReferencingObjects reads it to decide whether
       ''' dependent remarks must be flagged.
       ''' </summary>
       Private _needsPublication As Boolean = False

       Private _id As String
       Private _server As String
       ''' <summary>
       ''' Nothing means no explicit port. GetConnection then picks the default LDAP or
       ''' LDAP-over-SSL port from Helper, depending on _useSSL.
       ''' </summary>
       Private _port As System.Nullable(Of Integer)
       Private _useSSL As Boolean
       Private _ignoreCertificateErrors As Boolean
       Private _credentials As DirectoryServiceCredentials
       Private _notice As String
       Private _isDefault As Boolean

       ''' <summary>
       ''' Set to True by the Friend constructor and CreateNew, and left False by UserDefault. No
       ''' setter exists, so the creating factory fixes the value for the instance's lifetime.
       ''' </summary>
       Private _IsSettingsSource As Boolean
       ''' <summary>
       ''' Initialised to False, and nothing in this class ever assigns it again.
       ''' </summary>
       Private _IsGlobalCatalog As Boolean = False
       Private _submitDirectoryServiceInformationToClients As Boolean

       Public ReadOnly Property NeedsPublication As Boolean Implements IDirectoryServiceSource.NeedsPublication
           Get
               Return _needsPublication
           End Get
       End Property

       Public ReadOnly Property Type As DirectoryServiceType Implements IDirectoryServiceSource.Type
           Get
               Return DirectoryServiceType.eDirectory
           End Get
       End Property

       Public ReadOnly Property ID As String Implements IDirectoryServiceSource.ID
           Get
               Return _id
           End Get
       End Property

       Public Property Server As String
           Get
               Return _server
           End Get
           Set(value As String)
               ' VB string comparison treats Nothing and "" as equal, so changing an empty server
               ' to Nothing (or back) does not mark the object modified or needing publication.
               If _server <> value Then
                   _server = value
                   Me.MarkAsModified()
                   SetPublicationNeed()
               End If
           End Set
       End Property

       Public Property Port As System.Nullable(Of Integer)
           Get
               Return _port
           End Get
           Set(value As Integer?)
               ' Nullable.Equals treats two Nothing values as equal and compares the values only
               ' when both are set, so clearing an already empty port is a no-op.
               If Nullable.Equals(_port, value) Then Return

               _port = value
               Me.MarkAsModified()
               SetPublicationNeed()
           End Set
       End Property

       Public Property UseSSL As Boolean
           Get
               Return _useSSL
           End Get
           Set(value As Boolean)
               If _useSSL = value Then Return

               _useSSL = value
               Me.MarkAsModified()
               SetPublicationNeed()
           End Set
       End Property

       Public Property IgnoreCertificateErrors As Boolean
           Get
               Return _ignoreCertificateErrors
           End Get
           Set(value As Boolean)
               If _ignoreCertificateErrors = value Then Return

               _ignoreCertificateErrors = value
               Me.MarkAsModified()
               SetPublicationNeed()
           End Set
       End Property

       Public Property Credentials As DirectoryServiceCredentials
           Get
               Return _credentials
           End Get
           Set(value As DirectoryServiceCredentials)
               ' When both the old and new values are Nothing, nothing happens. When there are no
               ' current credentials, any non-null value is accepted. Otherwise the value is
               ' replaced only when the credentials' own Equals reports a difference.
               If _credentials IsNot Nothing OrElse value IsNot Nothing Then
                   If _credentials Is Nothing OrElse Not _credentials.Equals(value) Then
                       _credentials = value
                       Me.MarkAsModified()
                       SetPublicationNeed()
                   End If
               End If
           End Set
       End Property

       ''' <summary>
       ''' The display name of this source is its server host string, so renaming the server also
       ''' renames the source.
       ''' </summary>
       Public ReadOnly Property Name As String Implements IDirectoryServiceSource.Name
           Get
               Return Server
           End Get
       End Property

       Public Property Notice As String Implements IDirectoryServiceSource.Notice
           Get
               Return _notice
           End Get
           Set(Value As String)
               ' Notice is descriptive only, so a change marks the object modified but does not
               ' require publication to clients.
               If _notice <> Value Then
                   _notice = Value
                   Me.MarkAsModified()
               End If
           End Set
       End Property

       Public Property IsDefault As Boolean Implements IDirectoryServiceSource.IsDefault
           Get
               Return _isDefault
           End Get
           Set(Value As Boolean)
               ' Like Notice, a change of the default flag is persisted but does not raise the
               ' publication need.
               If _isDefault <> Value Then
                   _isDefault = Value
                   Me.MarkAsModified()
               End If
           End Set
       End Property

       Public ReadOnly Property IsSettingsSource As Boolean Implements IDirectoryServiceSource.IsSettingsSource
           Get
               Return _IsSettingsSource
           End Get
       End Property

       Public ReadOnly Property IsGlobalCatalog As Boolean Implements IDirectoryServiceSource.IsGlobalCatalog
           Get
               Return _IsGlobalCatalog
           End Get
       End Property

       Public Property SubmitDirectoryServiceInformationToClients As Boolean Implements IDirectoryServiceSource.SubmitDirectoryServiceInformationToClients
           Get
               Return _submitDirectoryServiceInformationToClients
           End Get
           Set(Value As Boolean)
               ' Whether clients get the directory information changes what is published, so this
               ' flag raises the publication need along with the connection settings.
               If _submitDirectoryServiceInformationToClients <> Value Then
                   _submitDirectoryServiceInformationToClients = Value
                   Me.MarkAsModified()
                   SetPublicationNeed()
               End If
           End Set
       End Property

       ''' <summary>
       ''' Used when loading a stored source and by Clone. It writes the fields directly, bypassing
       ''' the setters, so no modification or publication flag is raised. MarkAsLoaded then leaves
       ''' the instance in its clean loaded state. It always sets IsSettingsSource to True.
       ''' </summary>
       Friend Sub New(id As String, server As String, port As System.Nullable(Of Integer), useSSL As Boolean, ignoreCertificateErrors As Boolean, credentials As DirectoryServiceCredentials, notice As String, isDefault As Boolean, submitDirectoryServiceInformationToClients As Boolean)
           Me._id = id
           Me._server = server
           Me._port = port
           Me._useSSL = useSSL
           Me._ignoreCertificateErrors = ignoreCertificateErrors
           Me._credentials = credentials
           Me._notice = notice
           Me._isDefault = isDefault
           Me._submitDirectoryServiceInformationToClients = submitDirectoryServiceInformationToClients
           Me._IsSettingsSource = True

           Me.MarkAsLoaded()
       End Sub

       ''' <summary>
       ''' Parameterless and private, so outside code must go through CreateNew, UserDefault or the
       ''' Friend constructor, each of which assigns an ID.
       ''' </summary>
       Private Sub New()
           ' Just to prevent direct instantiations
       End Sub

       ''' <summary>
       ''' Creates a blank settings source with a fresh GUID string as ID, SSL and certificate-error
       ''' skipping off, and no server, port or credentials. It is marked loaded, so it starts with
       ''' no pending modification until a setter runs.
       ''' </summary>
       Public Shared Function CreateNew() As EDirectorySource
           Dim created As New EDirectorySource() With {
               ._id = Guid.NewGuid().ToString(),
               ._useSSL = False,
               ._ignoreCertificateErrors = False,
               ._IsSettingsSource = True
           }
           created.MarkAsLoaded()
           Return created
       End Function

       ''' <summary>
       ''' Builds a source like CreateNew but leaves IsSettingsSource False. It returns it through
       ''' the interface type, so callers cannot reach the Friend members without casting.
       ''' </summary>
       Friend Shared Function UserDefault() As IDirectoryServiceSource
           Dim created As New EDirectorySource() With {
               ._id = Guid.NewGuid().ToString(),
               ._useSSL = False,
               ._ignoreCertificateErrors = False
               }
           created.MarkAsLoaded()
           Return created
       End Function

       Public Function Clone() As IDirectoryServiceSource Implements IDirectoryServiceSource.Clone
           ' Goes through the Friend constructor, so the copy always has IsSettingsSource True,
           ' IsGlobalCatalog False and no pending publication, whatever the original's state.
           ' Credentials are copied through their own Clone, so editing the copy's credentials
           ' leaves the original's untouched.
           Return New EDirectorySource(_id, _server, _port, _useSSL, _ignoreCertificateErrors,
               If(_credentials IsNot Nothing, CType(_credentials.Clone(), DirectoryServiceCredentials), Nothing), _notice, _isDefault,
               _submitDirectoryServiceInformationToClients)
       End Function

       Friend Function GetEntryPoint() As DirectoryService.EntryPoint
           ' In VB, comparing a String with = Nothing is also true for "", so both a missing and
           ' an empty server cause NotSupportedException instead of an entry point.
           If Server = Nothing Then Throw New NotSupportedException()

           Return New DirectoryService.EntryPoint(Me)
       End Function

       Private Function IDirectoryServiceSource_GetEntryPoint() As DirectoryService.EntryPoint Implements IDirectoryServiceSource.GetEntryPoint
           Return GetEntryPoint()
       End Function

       ''' <summary>
       ''' This source never computes a default naming context and returns Nothing. The Shared
       ''' overload further down, which takes a connection, is a separate method that does query the
       ''' root entry.
       ''' </summary>
       Public Function QueryDefaultNamingContext() As String Implements IDirectoryServiceSource.QueryDefaultNamingContext
		Return Nothing
	End Function


       ''' <summary>
       ''' Lists the direct children of an entry, for tree browsing. It opens a new bound connection
       ''' for the call.
       ''' </summary>
       Public Function GetChilds(entry As EntryPoint) As System.Collections.Generic.List(Of EntryPoint) Implements IDirectoryServiceSource.GetChilds
           Dim rt As List(Of EntryPoint) = New List(Of EntryPoint)()

           Dim attributeNames() As String = {
               "name"
           }
           ' OneLevel scope returns only immediate children. The filter excludes person objects,
           ' so users never appear as browse nodes. Only the name attribute is requested.
           Dim rq As New SearchRequest(entry.Path, "(&(objectClass=*)(!(objectClass=person)))", System.DirectoryServices.Protocols.SearchScope.OneLevel, attributeNames)
           Dim rp As SearchResponse = CType(GetConnection().SendRequest(rq), SearchResponse)
           For Each entity As SearchResultEntry In rp.Entries
               Dim entryName As String = Nothing
               ' An entry without a name value gets a Nothing label; its distinguished name is
               ' still kept as the path.
               If entity.Attributes.Contains(attributeNames(0)) AndAlso entity.Attributes(attributeNames(0)).Count > 0 Then
                   entryName = entity.Attributes(attributeNames(0))(0).ToString()
               End If

               rt.Add(New DirectoryService.EntryPoint(Me, entity.DistinguishedName, entryName, False))
           Next

           Return rt
       End Function


       ''' <summary>
       ''' Free-text search beneath path. term may hold several alternatives separated by ';'. Each
       ''' alternative runs as its own subtree query, and the results are merged without duplicates,
       ''' keyed by object identifier.
       ''' </summary>
       Public Function Find(path As String, term As String, objectTypes As ObjectType) As System.Collections.Generic.List(Of PRIRADEX.aws.Admin.Core.DirectoryService.Entity) Implements IDirectoryServiceSource.Find
           ' These two checks sit outside the Try, so they reach the caller as plain
           ' ArgumentException and are not wrapped into ActiveDirectoryException.
           If String.IsNullOrEmpty(term) Then Throw New ArgumentException("No search term specified.", "term")
           If objectTypes = ObjectType.None Then Throw New ArgumentException("No categories specified.", "objectTypes")

           ' Case-insensitive set of object identifiers already returned. An object matched by
           ' more than one alternative, or by several attributes, is added only once.
           Dim nrs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
           Dim rt As New List(Of DirectoryService.Entity)
           Try
               Dim filter As New StringBuilder()
               Dim searchAttributes As AttributeDefinitionCollection

               ' Builds a two-part AND: an OR of the requested object classes, then an OR of
               ' prefix matches over the attributes those classes use. For User plus Group this
               ' gives
               ' (&(|(objectClass=person)(objectClass=group))(|(givenName={0}*)(sn={0}*)(cn={0}*))),
               ' with the attribute order taken from the collection.
               filter.Append("(&(|")
               searchAttributes = New AttributeDefinitionCollection()
               If objectTypes.HasFlag(ObjectType.User) Then
                   filter.Append("(objectClass=person)")
                   ' The ContainsKey guards let several object types share an attribute such as cn
                   ' while it appears only once in the filter and in the requested attributes.
                   If Not searchAttributes.ContainsKey(Statics.GivenName.Name) Then
                       searchAttributes.Add(Statics.GivenName)
                   End If
                   If Not searchAttributes.ContainsKey(Statics.SurName.Name) Then
                       searchAttributes.Add(Statics.SurName)
                   End If
                   If Not searchAttributes.ContainsKey(Statics.CommonName.Name) Then
                       searchAttributes.Add(Statics.CommonName)
                   End If
               End If
               If objectTypes.HasFlag(ObjectType.Group) Then
                   filter.Append("(objectClass=group)")
                   If Not searchAttributes.ContainsKey(Statics.CommonName.Name) Then
                       searchAttributes.Add(Statics.CommonName)
                   End If
               End If
               If objectTypes.HasFlag(ObjectType.Computer) Then
                   filter.Append("(objectClass=computer)")
                   If Not searchAttributes.ContainsKey(Statics.CommonName.Name) Then
                       searchAttributes.Add(Statics.CommonName)
                   End If
               End If
               If objectTypes.HasFlag(ObjectType.OrganisationalUnit) Then
                   filter.Append("(objectClass=organizationalUnit)")
                   If Not searchAttributes.ContainsKey(Statics.OrganizationalUnit.Name) Then
                       searchAttributes.Add(Statics.OrganizationalUnit)
                   End If
               End If
               filter.Append(")(|")
               ' {0} is left as a composite-format placeholder. String.Format replaces it with
               ' each escaped alternative later, so one template serves every search term.
               For Each attr As AttributeDefinition In searchAttributes.Values
                   filter.Append("(")
                   filter.Append(attr.Name)
                   filter.Append("={0}*)")
               Next attr
               filter.Append("))")

               ' These are added after the filter is finished, so they are fetched for
               ' CreateEntity but never matched against the term. objectClass is required, because
               ' CreateEntity returns Nothing for entries that lack it.
               searchAttributes.Add(Statics.ObjectClass)
               searchAttributes.Add(Statics.EntryDN)
               searchAttributes.Add(Statics.FullName)

               Dim rq As New SearchRequest()
               rq.Attributes.AddRange(searchAttributes.Keys.ToArray())
               rq.Scope = System.DirectoryServices.Protocols.SearchScope.Subtree
               rq.DistinguishedName = path

               ' Escaping happens before the split, so each alternative arrives already escaped.
               ' For "smi;jo" two searches run, with {0} replaced by "smi" and then by "jo".
               Dim searchTerms As String() = DirectoryService.Helper.EscapeSearchTerm(term).Split(New Char() {";"c})
               Dim connection As LdapConnection = GetConnection()
               ' Distinct skips repeated alternatives, and empty pieces such as the one after a
               ' trailing ';' are skipped by the next line. The same request object and connection
               ' are reused, with only the filter changing between iterations.
               For Each searchTerm As String In searchTerms.Distinct()
                   If String.IsNullOrEmpty(searchTerm) Then Continue For
                   rq.Filter = String.Format(filter.ToString(), searchTerm)
                   Dim rp As SearchResponse = CType(connection.SendRequest(rq), SearchResponse)
                   For Each rse As SearchResultEntry In rp.Entries
                       Dim de As DirectoryService.Entity = CreateEntity(Me, rse.DistinguishedName, rse.Attributes, searchAttributes)
                       ' CreateEntity returns Nothing for entries without objectClass or without a
                       ' recognised class. Those are dropped silently, and so are identifiers
                       ' already seen.
                       If de IsNot Nothing AndAlso Not nrs.Contains(de.ObjectIdentifier.Value) Then
                           nrs.Add(de.ObjectIdentifier.Value)
                           rt.Add(de)
                       End If
                   Next rse
               Next searchTerm
           Catch ex As ArgumentException
               ' An ArgumentException raised inside the Try, for example by Format or by escaping,
               ' is reported as an invalid search pattern. Every other failure, including LDAP
               ' errors, becomes a generic search failure with its own code.
               Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "D270", ex)
           Catch ex As Exception
               Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "56F3", ex)
           End Try

           Return rt
       End Function

       ''' <summary>
       ''' Attribute-based search for users or computers beneath path. It builds one filter, issues
       ''' one size-limited subtree search, and returns the distinct entities it finds. Reading
       ''' stops early if the cancel check reports true.
       ''' </summary>
       Public Function FindByAttribute(path As String, attribute As AttributeDefinition, attributeValue As AttributeComparisonValue, attributeObjectType As ObjectType, comparisonType As AttributeComparisonType, isCancelRequested As CancelCheckDelegate) As List(Of Entity) Implements IDirectoryServiceSource.FindByAttribute
           If attribute Is Nothing OrElse String.IsNullOrEmpty(attribute.Name) Then Throw New ArgumentException("No attribute specified.", "attribute")

           Dim nrs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
           Dim rt As New List(Of DirectoryService.Entity)
           Dim searchTerm As String = String.Empty
           Try
               Dim filter As New StringBuilder()
               filter.Append("(&")
               Dim searchAddionalAttributes As New AttributeDefinitionCollection()
               ' Only User and Computer are handled. Any other type raises NotImplementedException
               ' inside the Try, which the generic catch turns into a SearchFailed
               ' ActiveDirectoryException.
               Select Case attributeObjectType
                   Case ObjectType.User
                       filter.Append("(objectClass=person)")
                       If Not searchAddionalAttributes.ContainsKey(Statics.GivenName.Name) Then
                           searchAddionalAttributes.Add(Statics.GivenName)
                       End If
                       If Not searchAddionalAttributes.ContainsKey(Statics.SurName.Name) Then
                           searchAddionalAttributes.Add(Statics.SurName)
                       End If
                       If Not searchAddionalAttributes.ContainsKey(Statics.CommonName.Name) Then
                           searchAddionalAttributes.Add(Statics.CommonName)
                       End If
                       If Not searchAddionalAttributes.ContainsKey(Statics.FullName.Name) Then
                           searchAddionalAttributes.Add(Statics.FullName)
                       End If
                   Case ObjectType.Computer
                       filter.Append("(objectClass=computer)")
                       If Not searchAddionalAttributes.ContainsKey(Statics.CommonName.Name) Then
                           searchAddionalAttributes.Add(Statics.CommonName)
                       End If
                   Case Else
                       Throw New NotImplementedException(attributeObjectType.ToString())
               End Select
               ' When the attribute is entryDN and the comparison is Any, no attribute clause is
               ' added, because every object has an entryDN. The filter then matches on object
               ' class alone, for example (&(objectClass=person)).
               If attribute.Name <> "entryDN" OrElse comparisonType <> AttributeComparisonType.Any Then
                   ' Any becomes a presence test (attr=*). Every other comparison first turns the
                   ' typed value into filter text.
                   If comparisonType <> AttributeComparisonType.Any Then
                       If TypeOf (attributeValue) Is AttributeComparisonValueString Then
                           searchTerm = DirectoryService.Helper.EscapeSearchTerm(CType(attributeValue, AttributeComparisonValueString).Value)
                       ElseIf TypeOf (attributeValue) Is AttributeComparisonValueBinary Then
                           ' The octet string gets a leading backslash and each space becomes a
                           ' backslash. If ToOctetString returned "0A 1B", the term would be
                           ' "\0A\1B", the LDAP escaped-byte form.
                           Dim binaryValue As AttributeComparisonValueBinary = CType(attributeValue, AttributeComparisonValueBinary)
                           Dim sb As New System.Text.StringBuilder()
                           sb.Append("\")
                           sb.Append(binaryValue.ToOctetString())
                           sb.Replace(" ", "\")
                           searchTerm = sb.ToString()
                       ElseIf TypeOf (attributeValue) Is AttributeComparisonValueBoolean Then
                           searchTerm = CType(attributeValue, AttributeComparisonValueBoolean).ToString()
                       ElseIf TypeOf (attributeValue) Is AttributeComparisonValueDateTime Then
                           Dim dateTimeValue As AttributeComparisonValueDateTime = CType(attributeValue, AttributeComparisonValueDateTime)
                           ' Produces a generalized-time string: fourteen digits for year down to
                           ' second, one fractional-second digit, and a literal Z.
                           searchTerm = dateTimeValue.Value.ToString("yyyyMMddHHmmss.f'Z'")
                       ElseIf TypeOf (attributeValue) Is AttributeComparisonValueInteger Then
                           Dim integerValue As AttributeComparisonValueInteger = CType(attributeValue, AttributeComparisonValueInteger)
                           searchTerm = integerValue.Value.ToString()
                       ElseIf TypeOf (attributeValue) Is AttributeComparisonValueLong Then
                           Dim longValue As AttributeComparisonValueLong = CType(attributeValue, AttributeComparisonValueLong)
                           searchTerm = longValue.Value.ToString()
                       End If
                       ' If the value is none of the handled types, searchTerm stays empty. An
                       ' Exact comparison then yields (attr=), for example.
                       Select Case comparisonType
                           Case AttributeComparisonType.Exact
                               filter.AppendFormat("({0}={1})", attribute.Name, searchTerm)
                           Case AttributeComparisonType.StartsWith
                               filter.AppendFormat("({0}={1}*)", attribute.Name, searchTerm)
                           Case AttributeComparisonType.Contains
                               filter.AppendFormat("({0}=*{1}*)", attribute.Name, searchTerm)
                           Case AttributeComparisonType.EndsWith
                               filter.AppendFormat("({0}=*{1})", attribute.Name, searchTerm)
                           Case AttributeComparisonType.GreaterThan
                               ' LDAP filters offer only >= and <=. GreaterThan and After
                               ' therefore include the value itself, and so do LessThan and
                               ' Before. A value equal to the bound matches both directions.
                               filter.AppendFormat("({0}>={1})", attribute.Name, searchTerm)
                           Case AttributeComparisonType.LessThan
                               filter.AppendFormat("({0}<={1})", attribute.Name, searchTerm)
                           Case AttributeComparisonType.Before
                               filter.AppendFormat("({0}<={1})", attribute.Name, searchTerm)
                           Case AttributeComparisonType.After
                               filter.AppendFormat("({0}>={1})", attribute.Name, searchTerm)
                       End Select
                   Else
                       filter.AppendFormat("({0}=*)", attribute.Name)
                   End If
               End If
               filter.Append(")")

               ' Unlike in Find, these additions are guarded, because FullName may already be
               ' present from the User branch and the searched attribute may coincide with one of
               ' them.
               If Not searchAddionalAttributes.ContainsKey(Statics.ObjectClass.Name) Then
                   searchAddionalAttributes.Add(Statics.ObjectClass)
               End If
               If Not searchAddionalAttributes.ContainsKey(Statics.EntryDN.Name) Then
                   searchAddionalAttributes.Add(Statics.EntryDN)
               End If
               If Not searchAddionalAttributes.ContainsKey(Statics.FullName.Name) Then
                   searchAddionalAttributes.Add(Statics.FullName)
               End If

               If Not searchAddionalAttributes.ContainsKey(attribute.Name) Then
                   searchAddionalAttributes.Add(attribute)
               End If

               Dim rq As New SearchRequest()
               rq.Attributes.AddRange(searchAddionalAttributes.Keys.ToArray())
               rq.Scope = System.DirectoryServices.Protocols.SearchScope.Subtree
               rq.DistinguishedName = path
               rq.Filter = filter.ToString()
               ' The server stops after this many entries. When that happens the library reports
               ' the size-limit result as a DirectoryOperationException, which the block below
               ' handles.
               rq.SizeLimit = DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT

               Dim rp As SearchResponse = Nothing
               Try
                   rp = CType(GetConnection().SendRequest(rq), SearchResponse)
               Catch ex As DirectoryOperationException
                   rp = CType(ex.Response, SearchResponse)
                   ' A partial response is accepted only when it holds exactly SizeLimit entries,
                   ' which is the size-limit-reached case. Any other failed response is rethrown
                   ' and ends up as SearchFailed.
                   If rp.Entries.Count <> rq.SizeLimit Then
                       Throw
                   End If
               End Try

               For Each rse As SearchResultEntry In rp.Entries
                   ' Cancelling does not discard work: the method returns the entities collected
                   ' before the check returned true.
                   If isCancelRequested.Invoke() Then Exit For

                   Dim de As DirectoryService.Entity = CreateEntity(Me, rse.DistinguishedName, rse.Attributes, searchAddionalAttributes)
                   If de IsNot Nothing AndAlso Not nrs.Contains(de.ObjectIdentifier.Value) Then
                       nrs.Add(de.ObjectIdentifier.Value)
                       rt.Add(de)
                   End If
               Next rse
           Catch ex As ArgumentException
               Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "EF09", ex)
           Catch ex As Exception
               Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "26C0", ex)
           End Try

           Return rt
       End Function

       ''' <summary>
       ''' Decides whether a user can be found by an exact attribute match beneath path. The result
       ''' is NotFound when no person matches, Valid as soon as one matching person is not
       ''' login-disabled, and Disabled when every match read is disabled.
       ''' </summary>
       Public Function CheckUser(path As String, attribute As AttributeDefinition, attributeValue As AttributeComparisonValue, isCancelRequested As CancelCheckDelegate) As UserValidationResult Implements IDirectoryServiceSource.CheckUser
           If attribute Is Nothing OrElse String.IsNullOrEmpty(attribute.Name) Then Throw New ArgumentException("No attribute specified.", "attribute")

           Dim searchTerm As String = String.Empty
           Dim rt As UserValidationResult = UserValidationResult.NotFound
           Try
               Dim filter As New StringBuilder()
               filter.Append("(&")
               Dim searchAttributes As New AttributeDefinitionCollection()
               filter.Append("(objectClass=person)")
               If Not searchAttributes.ContainsKey(Statics.GivenName.Name) Then
                   searchAttributes.Add(Statics.GivenName)
               End If
               If Not searchAttributes.ContainsKey(Statics.SurName.Name) Then
                   searchAttributes.Add(Statics.SurName)
               End If
               If Not searchAttributes.ContainsKey(Statics.CommonName.Name) Then
                   searchAttributes.Add(Statics.CommonName)
               End If
               If Not searchAttributes.ContainsKey(Statics.FullName.Name) Then
                   searchAttributes.Add(Statics.FullName)
               End If
               If Not searchAttributes.ContainsKey(Statics.LoginDisabled.Name) Then
                   searchAttributes.Add(Statics.LoginDisabled)
               End If
               ' Same value-to-text conversion as in FindByAttribute. Here only an exact equality
               ' clause is built, so no wildcard or range comparison is possible.
               If TypeOf (attributeValue) Is AttributeComparisonValueString Then
                   searchTerm = DirectoryService.Helper.EscapeSearchTerm(CType(attributeValue, AttributeComparisonValueString).Value)
               ElseIf TypeOf (attributeValue) Is AttributeComparisonValueBinary Then
                   Dim binaryValue As AttributeComparisonValueBinary = CType(attributeValue, AttributeComparisonValueBinary)
                   Dim sb As New System.Text.StringBuilder()
                   sb.Append("\")
                   sb.Append(binaryValue.ToOctetString())
                   sb.Replace(" ", "\")
                   searchTerm = sb.ToString()
               ElseIf TypeOf (attributeValue) Is AttributeComparisonValueBoolean Then
                   searchTerm = CType(attributeValue, AttributeComparisonValueBoolean).ToString()
               ElseIf TypeOf (attributeValue) Is AttributeComparisonValueDateTime Then
                   Dim dateTimeValue As AttributeComparisonValueDateTime = CType(attributeValue, AttributeComparisonValueDateTime)
                   searchTerm = dateTimeValue.Value.ToString("yyyyMMddHHmmss.f'Z'")
               ElseIf TypeOf (attributeValue) Is AttributeComparisonValueInteger Then
                   Dim integerValue As AttributeComparisonValueInteger = CType(attributeValue, AttributeComparisonValueInteger)
                   searchTerm = integerValue.Value.ToString()
               ElseIf TypeOf (attributeValue) Is AttributeComparisonValueLong Then
                   Dim longValue As AttributeComparisonValueLong = CType(attributeValue, AttributeComparisonValueLong)
                   searchTerm = longValue.Value.ToString()
               End If
               ' The object-class clause comes first, so only person entries can satisfy the
               ' check. For cn equal to "jdoe" the filter is (&(objectClass=person)(cn=jdoe)).
               filter.AppendFormat("({0}={1})", attribute.Name, searchTerm)
               filter.Append(")")

               If Not searchAttributes.ContainsKey(Statics.ObjectClass.Name) Then
                   searchAttributes.Add(Statics.ObjectClass)
               End If
               If Not searchAttributes.ContainsKey(Statics.EntryDN.Name) Then
                   searchAttributes.Add(Statics.EntryDN)
               End If
               If Not searchAttributes.ContainsKey(Statics.FullName.Name) Then
                   searchAttributes.Add(Statics.FullName)
               End If

               If Not searchAttributes.ContainsKey(attribute.Name) Then
                   searchAttributes.Add(attribute)
               End If
               If Not searchAttributes.ContainsKey(attribute.Name) Then
                   searchAttributes.Add(attribute)
               End If

               Dim rq As New SearchRequest()
               rq.Attributes.AddRange(searchAttributes.Keys.ToArray())
               rq.Scope = System.DirectoryServices.Protocols.SearchScope.Subtree
               rq.DistinguishedName = path
               rq.Filter = filter.ToString()
               rq.SizeLimit = DirectoryService.Helper.ATTRIBUTE_SEARCH_SIZE_LIMIT
               Dim rp As SearchResponse = Nothing
               Try
                   rp = CType(GetConnection.SendRequest(rq), SearchResponse)
               Catch ex As DirectoryOperationException
                   rp = CType(ex.Response, SearchResponse)
                   If rp.Entries.Count <> rq.SizeLimit Then
                       Throw
                   End If
               End Try
               ' The loop keeps the last seen state. Entries marked disabled leave rt at Disabled
               ' and the search continues, so one enabled match among several disabled ones still
               ' yields Valid.
               For Each rse As SearchResultEntry In rp.Entries
                   If isCancelRequested.Invoke() Then Exit For

                   Dim de As DirectoryService.Entity = CreateEntity(Me, rse.DistinguishedName, rse.Attributes, searchAttributes)
                   ' The directory leaves loginDisabled out of an entry whose login was never disabled.
                   Dim loginDisabled As String = de.Attributes.TryGetAttributeByName(Statics.LoginDisabled.Name)
                   ' Boolean.Parse accepts "TRUE" and "FALSE" in any letter case. A value that is
                   ' missing or parses to False counts as enabled.
                   Dim disabled As Boolean = loginDisabled IsNot Nothing AndAlso Boolean.Parse(loginDisabled)
                   If Not disabled Then
                       rt = UserValidationResult.Valid
                       Exit For
                   Else
                       rt = UserValidationResult.Disabled
                   End If
               Next rse
           Catch ex As ArgumentException
               Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.InvalidSearchPattern, "C113", ex)
           Catch ex As Exception
               Throw New ActiveDirectoryException(ActiveDirectoryException.ExMsg.SearchFailed, "A997", ex)
           End Try
           Return rt
       End Function

       ''' <summary>
       ''' Resolves a batch of names, keyed by caller index, to one entity each. It reports each
       ''' outcome through the resolved or failed callbacks, and the returned dictionary is keyed by
       ''' object identifier. Per-item failures never stop the batch.
       ''' </summary>
       Public Function FindItems(path As String, values As System.Collections.Generic.Dictionary(Of System.Int32, String), objectTypes As ObjectType, isCancelRequested As CancelCheckDelegate, resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate, directoryItemResolved As DirectoryItemResolvedDelegate) As System.Collections.Generic.Dictionary(Of System.String, DirectoryService.Entity) Implements IDirectoryServiceSource.FindItems
           Dim rt As New Dictionary(Of String, DirectoryService.Entity)

           Dim attributes As AttributeDefinitionCollection = GetRequiredEntityAttributes()

           Dim rq As New SearchRequest()
           rq.Attributes.AddRange(attributes.Keys.ToArray())
           rq.DistinguishedName = path
           ' Only the first match per name is needed. The same request and connection are reused
           ' for every item, with only the filter changing.
           rq.SizeLimit = 1
           rq.Scope = System.DirectoryServices.Protocols.SearchScope.Subtree

           Dim de As DirectoryService.Entity

           Dim searchFilter As New StringBuilder()
           Dim connection As LdapConnection = GetConnection()
           For Each kvp As KeyValuePair(Of Integer, String) In values
               ' Unlike FindByAttribute, cancelling here returns Nothing instead of the partially
               ' filled dictionary, although items resolved so far were already reported through
               ' callbacks.
               If isCancelRequested() Then Return Nothing

               ' Clears the builder so each item starts from an empty filter instead of appending
               ' to the previous one.
               searchFilter.Length = 0
               Dim escapedValue As String = DirectoryService.Helper.EscapeSearchTerm(kvp.Value)
               searchFilter.Append("(|")
               ' One OR branch is added per requested type. For value "Smith" with User and Group
               ' the filter is
               ' (|(&(objectClass=person)(|(cn=Smith)(fullname=Smith)))(&(objectClass=group)(cn=Smith))).
               ' Users may match on cn or fullname; groups and computers on cn; units on ou.
               If (objectTypes And ObjectType.User) = ObjectType.User Then searchFilter.AppendFormat("(&(objectClass=person)(|(cn={0})(fullname={0})))", escapedValue)
               If (objectTypes And ObjectType.Group) = ObjectType.Group Then searchFilter.AppendFormat("(&(objectClass=group)(cn={0}))", escapedValue)
               If (objectTypes And ObjectType.Computer) = ObjectType.Computer Then searchFilter.AppendFormat("(&(objectClass=computer)(cn={0}))", escapedValue)
               If (objectTypes And ObjectType.OrganisationalUnit) = ObjectType.OrganisationalUnit Then searchFilter.AppendFormat("(&(objectClass=organizationalUnit)(ou={0}))", escapedValue)
               searchFilter.Append(")")
               rq.Filter = searchFilter.ToString()

               Try
                   Dim rp As SearchResponse = CType(connection.SendRequest(rq), SearchResponse)
                   If rp.Entries.Count > 0 Then
                       de = CreateEntity(Me, rp.Entries(0).DistinguishedName, rp.Entries(0).Attributes, attributes)
                       If de IsNot Nothing Then
                           ' Two input names that resolve to the same directory object produce one
                           ' dictionary entry. The later key is reported as ItemAlreadyExists
                           ' instead of resolved.
                           If Not rt.ContainsKey(de.ObjectIdentifier.Value) Then
                               rt.Add(de.ObjectIdentifier.Value, de)
                               directoryItemResolved(kvp.Key, de)
                           Else
                               resolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemAlreadyExists, Nothing)
                           End If
                       Else
                           ' A match that CreateEntity rejects, because it lacks objectClass or
                           ' has no recognised class, is reported as incomplete details, not as
                           ' not found.
                           resolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemDetailsIncomplete, Nothing)
                       End If
                   Else
                       resolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemNotFound, Nothing)
                   End If
               Catch ex As Exception
                   ' Any exception for one item is handed to the failure callback and the loop
                   ' continues. This includes a search the server ends at the size limit of one,
                   ' because that case gets no special treatment here.
                   resolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ExceptionOccured, ex)
               End Try
           Next kvp

           Return rt
       End Function

       Public Function FindIdentifiers(path As String, values As System.Collections.Generic.Dictionary(Of System.Int32, String), isCancelRequested As CancelCheckDelegate, resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate, directoryItemResolved As DirectoryItemResolvedDelegate) As System.Collections.Generic.Dictionary(Of System.String, DirectoryService.Entity) Implements IDirectoryServiceSource.FindIdentifiers
           ' For this source the identifier of an object is its distinguished name, so identifier
           ' lookup is the same as lookup by DN.
           Return FindDistinguishedNames(path, values, isCancelRequested, resolvingDirectoryItemFailed, directoryItemResolved)
       End Function

       ''' <summary>
       ''' Resolves a batch of distinguished names by matching entryDN. Each item is reported
       ''' through the callbacks, and found entities are collected by object identifier. Cancelling
       ''' returns Nothing.
       ''' </summary>
       Public Function FindDistinguishedNames(path As String, values As System.Collections.Generic.Dictionary(Of System.Int32, String), isCancelRequested As CancelCheckDelegate, resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate, directoryItemResolved As DirectoryItemResolvedDelegate) As System.Collections.Generic.Dictionary(Of System.String, DirectoryService.Entity) Implements IDirectoryServiceSource.FindDistinguishedNames
           Dim rt As New Dictionary(Of String, DirectoryService.Entity)

           Dim de As DirectoryService.Entity
           Dim attributes As AttributeDefinitionCollection = GetRequiredEntityAttributes()

           Dim rq As New SearchRequest()
           rq.Attributes.AddRange(attributes.Keys.ToArray())
           rq.DistinguishedName = path
           rq.SizeLimit = 1
           rq.Scope = System.DirectoryServices.Protocols.SearchScope.Subtree

           Dim connection As LdapConnection = GetConnection()
           For Each kvp As KeyValuePair(Of Integer, String) In values
               If isCancelRequested() Then Return Nothing

               ' Reset on every pass, so a value left from the previous item cannot be reported
               ' again when the current search finds nothing.
               de = Nothing
               Try
                   ' The value is placed into the filter as given, without going through
                   ' EscapeSearchTerm as the other searches do.
                   rq.Filter = String.Format("entryDN={0}", kvp.Value)
                   Dim rp As SearchResponse = CType(connection.SendRequest(rq), SearchResponse)
                   If rp.Entries.Count > 0 Then
                       de = CreateEntity(Me, rp.Entries(0).DistinguishedName, rp.Entries(0).Attributes, attributes)
                   End If
                   If de IsNot Nothing Then
                       If Not rt.ContainsKey(de.ObjectIdentifier.Value) Then
                           rt.Add(de.ObjectIdentifier.Value, de)
                           directoryItemResolved(kvp.Key, de)
                       Else
                           resolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemAlreadyExists, Nothing)
                       End If
                   Else
                       ' Here an entry that CreateEntity rejects is reported as ItemNotFound, the
                       ' same as an empty result. FindItems distinguishes these two cases.
                       resolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ItemNotFound, Nothing)
                   End If
               Catch ex As Exception
                   resolvingDirectoryItemFailed(kvp.Key, DirectorySearch.SearchFailedReason.ExceptionOccured, ex)
               End Try
           Next kvp

           Return rt
       End Function

       Public Function FindIds(path As String, values As System.Collections.Generic.Dictionary(Of System.Int32, String), isCancelRequested As CancelCheckDelegate, resolvingDirectoryItemFailed As ResolvingDirectoryItemFailedDelegate, directoryItemResolved As DirectoryItemResolvedDelegate) As System.Collections.Generic.Dictionary(Of System.String, DirectoryService.Entity) Implements IDirectoryServiceSource.FindIds
           ' This source has no separate ID lookup and always returns an empty dictionary without
           ' calling either callback.
           Return New Dictionary(Of String, DirectoryService.Entity)()
       End Function

       ''' <summary>
       ''' Reads every attribute type the server's schema declares and returns the same sorted list
       ''' for both User and Computer. It resolves the schema entry through the root entry first,
       ''' then reads its attributetypes values.
       ''' </summary>
       Public Function GetAttributeNames() As Dictionary(Of ObjectType, List(Of AttributeDefinition)) Implements IDirectoryServiceSource.GetAttributeNames
           Dim rt As New SortedDictionary(Of String, AttributeDefinition)

           Dim connection As LdapConnection = GetConnection()

           Dim searchRequest As New SearchRequest()
           searchRequest.Attributes.Add("attributetypes")
           ' The schema entry's DN comes from the root entry's subschemasubentry attribute. A
           ' base-scope search on that exact entry returns only it.
           searchRequest.DistinguishedName = QuerySubSchemaSubEntry(connection)
           searchRequest.Filter = "objectclass=subSchema"
           searchRequest.Scope = System.DirectoryServices.Protocols.SearchScope.Base

           Dim response As SearchResponse = CType(connection.SendRequest(searchRequest), SearchResponse)

           Dim nameAttributeTypeName As String = "name"
           Dim syntaxAttributeTypeName As String = "syntax"

           For Each entity As SearchResultEntry In response.Entries
               If entity.Attributes.Contains(searchRequest.Attributes(0)) AndAlso entity.Attributes(searchRequest.Attributes(0)).Count > 0 Then
                   For Each attributeValue As Object In entity.Attributes(searchRequest.Attributes(0))
                       ' Each attributetypes value is decoded from raw bytes as UTF-8. This relies
                       ' on the library returning the values as byte arrays; the cast fails
                       ' otherwise.
                       Dim definitionText As String = System.Text.Encoding.UTF8.GetString(CType(attributeValue, Byte()))

                       Dim nameMatch As System.Text.RegularExpressions.Match = DirectoryService.Helper.RegexAttributeDefinitionName.Match(definitionText)
                       If nameMatch.Success Then
                           Dim attributeName As String = nameMatch.Groups(nameAttributeTypeName).Value.Trim()

                           ' Syntax identifier match
                           Dim attributeSyntaxIdentifier As String = Nothing
                           Dim syntaxMatch As System.Text.RegularExpressions.Match = DirectoryService.Helper.RegexAttributeDefinitionSyntax.Match(definitionText)
                           If syntaxMatch.Success Then
                               ' Quotes and spaces are trimmed from the captured syntax so that
                               ' only the bare identifier is passed to FromLdapAttribute. The
                               ' identifier stays Nothing when no syntax is declared.
                               attributeSyntaxIdentifier = syntaxMatch.Groups(syntaxAttributeTypeName).Value.Trim(New Char() {"'"c, " "c})
                           End If

                           ' A name starting with a single quote holds several quoted aliases separated by spaces.
                           If attributeName.StartsWith("'") Then
                               ' A captured name of "'cn' 'commonName'" splits into "'cn'" and
                               ' "'commonName'", which trim to "cn" and "commonName". Both are
                               ' added with the same syntax.
                               Dim names As String() = attributeName.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                               For Each aliasName As String In names
                                   attributeName = aliasName.Trim(New Char() {"'"c})
                                   ' When the schema lists a name more than once, the first
                                   ' definition wins and later ones are ignored.
                                   If Not rt.ContainsKey(attributeName) Then
                                       rt.Add(attributeName, AttributeDefinition.FromLdapAttribute(attributeName, attributeSyntaxIdentifier))
                                   End If
                               Next aliasName
                           Else
                               If Not rt.ContainsKey(attributeName) Then
                                   rt.Add(attributeName, AttributeDefinition.FromLdapAttribute(attributeName, attributeSyntaxIdentifier))
                               End If
                           End If
                       End If
                   Next attributeValue
               End If
           Next entity

           ' Both dictionary keys share one list instance, so a change made through one key is
           ' seen through the other. The order is that of the SortedDictionary keys under the
           ' default string comparer.
           Dim adList As List(Of AttributeDefinition) = rt.Values.ToList()
           Return New Dictionary(Of ObjectType, List(Of AttributeDefinition)) From {
               {ObjectType.User, adList},
               {ObjectType.Computer, adList}
           }
       End Function

       ''' <summary>
       ''' Load the given entity's details and values
       ''' </summary>
       Public Function LoadDetails(entity As DirectoryService.Entity) As Boolean Implements IDirectoryServiceSource.LoadDetails
           ' Only description and fullName are copied onto the entity. The other requested
           ' attributes are fetched but not stored.
           Dim searchRequest As New SearchRequest()
           searchRequest.Attributes.AddRange(New String() {
               Statics.ObjectClass.Name,
               Statics.CommonName.Name,
               Statics.EntryDN.Name,
               Statics.FullName.Name,
               Statics.Description.Name
               })
           ' The entity's object identifier is used both as the search base and as the entryDN
           ' value, so the search finds the entry itself.
           searchRequest.DistinguishedName = entity.ObjectIdentifier.Value
           searchRequest.Filter = String.Format("{0}={1}", Statics.EntryDN.Name, entity.ObjectIdentifier.Value)
           searchRequest.SizeLimit = 1
           searchRequest.Scope = System.DirectoryServices.Protocols.SearchScope.Subtree

           Dim searchResponse As SearchResponse = CType(GetConnection.SendRequest(searchRequest), SearchResponse)

           If searchResponse.Entries.Count > 0 Then
               Dim de As SearchResultEntry = searchResponse.Entries(0)

               Dim attrName As String = Statics.Description.Name
               If de.Attributes.Contains(attrName) AndAlso de.Attributes(attrName).Count > 0 Then
                   ' Only the first value is kept. It is read as bytes and decoded as UTF-8 into a
                   ' single string value under the attribute's name.
                   entity.Attributes.Add(attrName, New List(Of AttributeValue) From {
                       New AttributeValueString(Encoding.UTF8.GetString(CType(de.Attributes(attrName).GetValues(GetType(Byte()))(0), Byte())))
                   })
               End If

               attrName = Statics.FullName.Name
               If de.Attributes.Contains(attrName) AndAlso de.Attributes(attrName).Count > 0 Then
                   entity.Attributes.Add(attrName, New List(Of AttributeValue) From {
                       New AttributeValueString(Encoding.UTF8.GetString(CType(de.Attributes(attrName).GetValues(GetType(Byte()))(0), Byte())))
                   })
               End If

               Return True
           Else
               Return False
           End If
       End Function

       ''' <summary>
       ''' Gets the display name for the given entity.
       ''' </summary>
       Public Function GetDisplayName(entity As DirectoryService.Entity) As String Implements IDirectoryServiceSource.GetDisplayName
           ' Uses the cn value already held on the entity; no directory query is made.
           Return entity.Attributes.TryGetAttributeByName(Statics.CommonName.Name)
       End Function

       ''' <summary>
       ''' Gets the description for the given entity.
       ''' </summary>
       Public Function GetDescription(entity As DirectoryService.Entity) As String Implements IDirectoryServiceSource.GetDescription
           Return entity.Attributes.TryGetAttributeByName(Statics.Description.Name)
       End Function

       ''' <summary>
       ''' Gets the distinguished name for the given entity.
       ''' </summary>
       Public Function GetDistinguishedName(entity As DirectoryService.Entity) As String Implements IDirectoryServiceSource.GetDistinguishedName
           Return entity.Attributes.TryGetAttributeByName(Statics.EntryDN.Name)
       End Function

       ''' <summary>
       ''' Gets the object SID for the given directory service entity.
       ''' </summary>
       Public Function GetObjectSid(entity As DirectoryService.Entity) As String Implements IDirectoryServiceSource.GetObjectSid
           ' eDirectory objects get no SID here; callers must use the object identifier instead.
           Return Nothing
       End Function

       ''' <summary>
       ''' Gets the object identifier for the given directory service entity.
       ''' </summary>
       Public Function GetObjectId(entity As DirectoryService.Entity) As String Implements IDirectoryServiceSource.GetObjectId
           ' The identifier is the entryDN value, which ties GetObjectId to FindIdentifiers and
           ' FindDistinguishedNames.
           Return GetDistinguishedName(entity)
       End Function

       ''' <summary>
       ''' Gets the user name for the given user.
       ''' </summary>
       Public Function GetUserName(user As User) As String Implements IDirectoryServiceSource.GetUserName
           ' A user's name is its cn value from the loaded attributes.
           Return user.Attributes.TryGetAttributeByName(Statics.CommonName.Name)
       End Function

       ''' <summary>
       ''' Compares the stored settings of two sources. ID, IsSettingsSource and IsGlobalCatalog are
       ''' not compared, so two distinct sources with identical settings count as equal.
       ''' </summary>
       Friend Function IsEqual(other As IDirectoryServiceSource) As Boolean
           If Type <> other.Type Then Return False
           ' Relies on any source reporting the eDirectory type being an EDirectorySource;
           ' otherwise DirectCast throws InvalidCastException.
           Dim eo As EDirectorySource = DirectCast(other, EDirectorySource)
           ' Credentials are equal when both are Nothing, or when both exist with the same user
           ' name and the same encrypted password. Their Equals method is not used here. String
           ' comparisons again treat Nothing and "" as equal.
           If Server <> eo.Server OrElse Type <> eo.Type OrElse Port.HasValue <> eo.Port.HasValue OrElse (Port.HasValue AndAlso Port.Value <> eo.Port.Value) OrElse
               UseSSL <> eo.UseSSL OrElse IgnoreCertificateErrors <> eo.IgnoreCertificateErrors OrElse
               SubmitDirectoryServiceInformationToClients <> eo.SubmitDirectoryServiceInformationToClients OrElse Notice <> eo.Notice OrElse
               IsDefault <> eo.IsDefault OrElse (Credentials Is Nothing AndAlso eo.Credentials IsNot Nothing) OrElse (Credentials IsNot Nothing AndAlso eo.Credentials Is Nothing) OrElse
              (Credentials IsNot Nothing AndAlso eo.Credentials IsNot Nothing AndAlso
               (Credentials.Username <> eo.Credentials.Username OrElse Credentials.PasswordEncrypted <> eo.Credentials.PasswordEncrypted)) Then
               Return False
           End If
           Return True
       End Function

       Private Function IDirectoryServiceSource_IsEqual(other As IDirectoryServiceSource) As Boolean Implements IDirectoryServiceSource.IsEqual
           Return IsEqual(other)
       End Function

       ''' <summary>
       ''' Copies the settings through the public setters. Only values that actually differ mark
       ''' this object modified, and connection-relevant changes raise the publication need.
       ''' Credentials are assigned without cloning, so both sources then share one credentials
       ''' object.
       ''' </summary>
       Friend Sub UpdateValues(other As IDirectoryServiceSource)
           Dim eo As EDirectorySource = DirectCast(other, EDirectorySource)
           Server = eo.Server
           Port = eo.Port
           UseSSL = eo.UseSSL
           IgnoreCertificateErrors = eo.IgnoreCertificateErrors
           Notice = eo.Notice
           IsDefault = eo.IsDefault
           Credentials = eo.Credentials
           SubmitDirectoryServiceInformationToClients = eo.SubmitDirectoryServiceInformationToClients
       End Sub

       Private Sub IDirectoryServiceSource_UpdateValues(other As IDirectoryServiceSource) Implements IDirectoryServiceSource.UpdateValues
           UpdateValues(other)
       End Sub

       ''' <summary>
       ''' Persists this source through the provider. Once stored it counts as published and loaded.
       ''' A failing provider call throws before either flag changes.
       ''' </summary>
       Friend Sub Add(provider As IDataProvider)
           provider.AddDirectoryService(Me)
           ResetPublicationNeed()

           Me.MarkAsLoaded()
       End Sub

       Private Sub IStorableItem_Add(provider As IDataProvider) Implements IStorableItem.Add
           Add(provider)
       End Sub

       Friend Sub Edit(provider As IDataProvider)
           ' This must run before ResetPublicationNeed, because it only flags dependent remarks
           ' while _needsPublication is still set.
           MarkReferencingObjects()
           provider.EditDirectoryService(Me)
           ResetPublicationNeed()

           Me.MarkAsLoaded()
       End Sub

       Private Sub IStorableItem_Edit(provider As IDataProvider) Implements IStorableItem.Edit
           Edit(provider)
       End Sub

       Friend Sub Remove(provider As IDataProvider)
           ' After removal the object is marked deleted. The publication flag is left as it was.
           provider.RemoveDirectoryService(Me)
           Me.MarkAsDeleted()
       End Sub

       Private Sub IStorableItem_Remove(provider As IDataProvider) Implements IStorableItem.Remove
           Remove(provider)
       End Sub

       Friend Sub MarkAsPublished()
           ' Called once the current settings have reached clients. It clears the flag without
           ' touching the modification state.
           ResetPublicationNeed()
       End Sub

       ''' <summary>
       ''' Runs only when connection or client-facing settings changed. It then flags every remark
       ''' that depends on this source so that its restrictions are re-evaluated: live remarks in
       ''' referencing groups, plus archived and removed remarks.
       ''' </summary>
       Friend Sub MarkReferencingObjects()
           If _needsPublication Then
               For Each remarkGroupAndRemarks As KeyValuePair(Of RemarkGroup, List(Of Remark)) In
                   RemarkGroups.List.GetRemarkGroupsAndRemarksReferencingTo(Me)
                   ' Groups that have referencing remarks get each remark flagged for its object
                   ' and attribute restrictions, and then the group's remarks are stored. Groups
                   ' with an empty remark list are only queued for publication.
                   If remarkGroupAndRemarks.Value.Count > 0 Then
                       For Each remark As Remark In remarkGroupAndRemarks.Value
                           remark.MarkAsReferenceModified(
                               New RemarkPropertyCollection() From {RemarkProperty.DirectoryServiceObjectRestrictions,
                                                                    RemarkProperty.DirectoryServiceAttributeRestrictions})
                       Next remark

                       remarkGroupAndRemarks.Key.Remarks.Store()
                   Else
                       remarkGroupAndRemarks.Key.MarkAsPendingForPublication()
                   End If
               Next remarkGroupAndRemarks
               ' Archived and removed remarks are matched by comparing the source ID in their
               ' object restrictions with this ID. Only the object-restriction property is flagged
               ' for them.
               RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = ID), Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.DirectoryServiceObjectRestrictions}))
               RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = ID), Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.DirectoryServiceObjectRestrictions}))
           End If
       End Sub

#Disable Warning IDE1006 ' Naming Styles
       ''' <summary>
       ''' Creates and binds a new connection on every call, using the explicit port or the
       ''' SSL-dependent default port. Session-wide alternative credentials take precedence over the
       ''' stored ones. Every query in this class and TestConnection gets its connection from here.
       ''' </summary>
       Private Function GetConnection() As LdapConnection
#Enable Warning IDE1006 ' Naming Styles
           Dim ldi As LdapDirectoryIdentifier
           If _port.HasValue Then
               ldi = New LdapDirectoryIdentifier(_server, _port.Value)
           Else
               ldi = New LdapDirectoryIdentifier(_server, If(_useSSL, DirectoryService.Helper.LDAP_DEFAULT_SSL_PORT, DirectoryService.Helper.LDAP_DEFAULT_PORT))
           End If
           ' The session lookup is keyed by this instance, so the replacement applies only to the
           ' source object it was registered with.
           Dim ldc As New LdapConnection(ldi)
           ' Set the credentials to use when binding
           Dim creds As DirectoryServiceCredentials = _credentials
           ' Check if there are alternative credentials set for this directory service source
           If TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.ContainsKey(Me) Then
               ' There are alternative credentials to use
               creds = TemporarySettings.Instance.AlternativeDirectoryServiceCredentials(Me)
           End If

           ' With no credentials the connection keeps the library's default credential, so the
           ' bind uses whatever that default yields under Basic authentication.
           If creds IsNot Nothing Then
               ldc.Credential = creds.GetAsNetworkCredential()
           End If

           ' Basic authentication sends the user name and password as given, which fits the
           ' credentials' NetworkCredential form.
           ldc.AuthType = AuthType.Basic
           ldc.SessionOptions.SecureSocketLayer = _useSSL
           ' The certificate callback is installed only when SSL is on and errors are to be
           ' ignored. Otherwise the library's normal certificate validation applies.
           If _useSSL AndAlso _ignoreCertificateErrors Then
               ldc.SessionOptions.VerifyServerCertificate = New VerifyServerCertificateCallback(AddressOf OnAcceptAllCertificatesCallback)
           End If

           ' Binding here makes connection and credential errors surface at creation. On failure
           ' the connection is disposed before the exception is rethrown.
           Try
               ldc.Bind()
           Catch
               ldc.Dispose()
               Throw
           End Try

           Return ldc
       End Function

       Public Sub TestConnection() Implements IDirectoryServiceSource.TestConnection
           ' A successful bind in GetConnection is the whole test; any failure propagates to the
           ' caller as the library's exception.
           GetConnection()
       End Sub

       ''' <summary>
       ''' Reads defaultNamingContext from the root entry over the given connection. It returns
       ''' Nothing when the server does not publish that attribute.
       ''' </summary>
       Public Shared Function QueryDefaultNamingContext(connection As LdapConnection) As String
           Dim attributes() As String = {
               "defaultNamingContext"
           }

           ' A null base DN with Base scope addresses the root entry, where servers publish
           ' naming-context information.
           Dim searchRequest As New SearchRequest(Nothing, "(objectClass=*)", System.DirectoryServices.Protocols.SearchScope.Base, attributes)
           Dim response As SearchResponse = CType(connection.SendRequest(searchRequest), SearchResponse)
           Dim dnc As String = Nothing
           If response.Entries.Count > 0 AndAlso response.Entries(0).Attributes.Contains(attributes(0)) Then
               dnc = DirectCast(response.Entries(0).Attributes(attributes(0))(0), String)
           End If

           Return dnc
       End Function

       ''' <summary>
       ''' Returns the DN of the schema entry read from the root entry, or Nothing if it is not
       ''' published. GetAttributeNames uses it as its search base.
       ''' </summary>
       Public Shared Function QuerySubSchemaSubEntry(connection As LdapConnection) As String
           Dim attributes() As String = {
               "subschemasubentry"
           }

           Dim searchRequest As New SearchRequest(Nothing, "(objectClass=*)", System.DirectoryServices.Protocols.SearchScope.Base, attributes)
           Dim response As SearchResponse = CType(connection.SendRequest(searchRequest), SearchResponse)
           Dim schemaNamingContext As String = Nothing
           If response.Entries.Count > 0 AndAlso response.Entries(0).Attributes.Contains(attributes(0)) Then
               schemaNamingContext = DirectCast(response.Entries(0).Attributes(attributes(0))(0), String)
           End If

           Return schemaNamingContext
       End Function

       Protected Sub SetPublicationNeed()
           _needsPublication = True
       End Sub

       Protected Sub ResetPublicationNeed()
           _needsPublication = False
       End Sub

       ''' <summary>
       ''' Used as the certificate callback when IgnoreCertificateErrors is set. It accepts every
       ''' server certificate without inspecting it.
       ''' </summary>
       Private Shared Function OnAcceptAllCertificatesCallback(connection As LdapConnection, certificate As System.Security.Cryptography.X509Certificates.X509Certificate) As Boolean
           Return True
       End Function

       ''' <summary>
       ''' Resets the three switches to False and marks the object new, so the persistence layer
       ''' sees it as not yet stored.
       ''' </summary>
       Private Sub SetDefaultValues()
           _useSSL = False
           _ignoreCertificateErrors = False
           _submitDirectoryServiceInformationToClients = False
           Me.MarkAsNew()
       End Sub

#Disable Warning IDE1006 ' Naming Styles
       ''' <summary>
       ''' Turns a search entry into the matching entity type, or returns Nothing. Only attributes
       ''' listed in attributeDefinitions are converted, each by its declared type. Entries without
       ''' objectClass, or whose classes are all unrecognised, are rejected.
       ''' </summary>
       Private Shared Function CreateEntity(source As IDirectoryServiceSource, distinguishedName As String, attributes As SearchResultAttributeCollection, attributeDefinitions As AttributeDefinitionCollection) As DirectoryService.Entity
#Enable Warning IDE1006 ' Naming Styles
           If attributes.Contains(Statics.ObjectClass.Name) Then
               Dim attributeValues As New AttributeValueCollection()
               For Each ad As AttributeDefinition In attributeDefinitions.Values
                   If attributes.Contains(ad.Name) Then
                       Dim values As New List(Of AttributeValue)
                       ' Every value is read as raw bytes and wrapped in the value class for the
                       ' declared type. Types not listed in the Select fall back to
                       ' AttributeValueUnknown.
                       For Each v As Byte() In attributes(ad.Name)
                           Select Case ad.Type
                               Case Attribute.AttributeType.String, Attribute.AttributeType.DistinguishedName
                                   values.Add(New AttributeValueString(v))
                               Case Attribute.AttributeType.Boolean
                                   values.Add(New AttributeValueBoolean(v))
                               Case Attribute.AttributeType.GeneralizedTime
                                   values.Add(New AttributeValueGeneralizedTime(v))
                               Case Attribute.AttributeType.Integer
                                   values.Add(New AttributeValueInteger(v))
                               Case Attribute.AttributeType.LargeInteger
                                   values.Add(New AttributeValueLargeInteger(v))
                               Case Attribute.AttributeType.OctetString
                                   values.Add(New AttributeValueOctetString(v))
                               Case Attribute.AttributeType.Binary
                                   values.Add(New AttributeValueBinary(v))
                               Case Else
                                   values.Add(New AttributeValueUnknown(v))
                           End Select
                       Next v
                       ' An attribute present but with no values is left out entirely instead of
                       ' being stored as an empty list.
                       If values.Count > 0 Then
                           attributeValues.Add(ad.Name, values)
                       End If
                   End If
               Next ad

               ' Classes are checked in the order the server returned them, and the first
               ' recognised one decides the type. For "top", "person", the "top" value is skipped
               ' and "person" yields a User. Comparisons are case-sensitive.
               For Each v As Byte() In attributes(Statics.ObjectClass.Name)
                   Dim vs As String = System.Text.Encoding.UTF8.GetString(v)
                   If vs = "group" OrElse vs = "groupOfNames" Then
                       Return Group.Create(source, attributeValues.TryGetAttributeByName(Statics.FullName.Name), ObjectIdentifier.Parse(distinguishedName), attributeValues)
                   ElseIf vs = "computer" Then
                       Return Computer.Create(source, attributeValues.TryGetAttributeByName(Statics.FullName.Name), ObjectIdentifier.Parse(distinguishedName), attributeValues)
                   ElseIf vs = "person" Then
                       Return User.Create(source, attributeValues.TryGetAttributeByName(Statics.FullName.Name), ObjectIdentifier.Parse(distinguishedName), attributeValues)
                   ElseIf vs = "organizationalUnit" Then
                       ' Units take their name from the ou attribute; the other three types take
                       ' it from fullName.
                       Return OrganisationalUnit.Create(source, attributeValues.TryGetAttributeByName(Statics.OrganizationalUnit.Name), ObjectIdentifier.Parse(distinguishedName), attributeValues)
                   End If
               Next v
           End If

           Return Nothing
       End Function

       Private Function GetRequiredEntityAttributes() As AttributeDefinitionCollection
           ' A new collection is built on each call, so callers that add to it do not affect other
           ' searches.
           Return New AttributeDefinitionCollection(New AttributeDefinition() {Statics.ObjectClass, Statics.CommonName, Statics.EntryDN, Statics.FullName, Statics.Description})
       End Function

       ''' <summary>
       ''' Shared attribute definitions for the LDAP attributes this source works with, each paired
       ''' with its syntax identifier.
       ''' </summary>
       Private Class Statics
           Public Shared ReadOnly Property ObjectClass() As AttributeDefinition
               Get
                   ' A Static local is initialised once on first access, so every caller receives
                   ' the same AttributeDefinition instance for objectClass. The other properties
                   ' follow the same pattern.
                   Static oc As AttributeDefinition = AttributeDefinition.FromLdapAttribute("objectClass", "1.3.6.1.4.1.1466.115.121.1.38")
                   Return oc
               End Get
           End Property

           Public Shared ReadOnly Property EntryDN() As AttributeDefinition
               Get
                   Static _EntryDN As AttributeDefinition = AttributeDefinition.FromLdapAttribute("entryDN", "1.3.6.1.4.1.1466.115.121.1.12")
                   Return _EntryDN
               End Get
           End Property

           Public Shared ReadOnly Property CommonName() As AttributeDefinition
               Get
                   Static _CN As AttributeDefinition = AttributeDefinition.FromLdapAttribute("cn", "1.3.6.1.4.1.1466.115.121.1.15")
                   Return _CN
               End Get
           End Property

           Public Shared ReadOnly Property FullName() As AttributeDefinition
               Get
                   Static fn As AttributeDefinition = AttributeDefinition.FromLdapAttribute("fullName", "1.3.6.1.4.1.1466.115.121.1.15")
                   Return fn
               End Get
           End Property

           Public Shared ReadOnly Property GivenName() As AttributeDefinition
               Get
                   Static gn As AttributeDefinition = AttributeDefinition.FromLdapAttribute("givenName", "1.3.6.1.4.1.1466.115.121.1.15")
                   Return gn
               End Get
           End Property

           Public Shared ReadOnly Property SurName() As AttributeDefinition
               Get
                   Static sn As AttributeDefinition = AttributeDefinition.FromLdapAttribute("sn", "1.3.6.1.4.1.1466.115.121.1.15")
                   Return sn
               End Get
           End Property

           Public Shared ReadOnly Property OrganizationalUnit() As AttributeDefinition
               Get
                   Static ou As AttributeDefinition = AttributeDefinition.FromLdapAttribute("ou", "1.3.6.1.4.1.1466.115.121.1.15")
                   Return ou
               End Get
           End Property

           Public Shared ReadOnly Property Description() As AttributeDefinition
               Get
                   Static d As AttributeDefinition = AttributeDefinition.FromLdapAttribute("description", "1.3.6.1.4.1.1466.115.121.1.15")
                   Return d
               End Get
           End Property

           Public Shared ReadOnly Property LoginDisabled() As AttributeDefinition
               Get
                   Static ld As AttributeDefinition = AttributeDefinition.FromLdapAttribute("loginDisabled", "1.3.6.1.4.1.1466.115.121.1.7")
                   Return ld
               End Get
           End Property
       End Class
   End Class
