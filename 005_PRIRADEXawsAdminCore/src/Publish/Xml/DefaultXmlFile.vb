Imports System.IO
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.ExceptionHandling

Namespace Publish.Xml
    ''' <summary>
    ''' Holds the publish settings both as properties and, once loaded or saved, as the parsed
    ''' document in the base-class _xmlDoc field. Save chooses its path by whether that document
    ''' already exists.
    ''' </summary>
    Friend Class DefaultXmlFile
        Inherits XmlFileBase


        ''' <summary>
        ''' Key used in both directory-service dictionaries and as the id of the written source node
        ''' for each source that is not a settings source submitted to clients. All such sources
        ''' share this one entry, and the first one registered is the one kept.
        ''' </summary>
        Private Const DEFAULT_DOMAIN_SOURCE_ID As String = "default"


        ''' <summary>
        ''' Group passed to the constructor, which may be Nothing. Save reads its global
        ''' restrictions and, for EncryptionOption.Encrypt, its certificate pairs from here, not
        ''' from the group passed to Load.
        ''' </summary>
        Private ReadOnly _remarkGroup As RemarkGroup

        ''' <summary>
        ''' Sources met while writing restrictions, keyed by the source ID string or
        ''' DEFAULT_DOMAIN_SOURCE_ID. Save creates it fresh at the start of each document build,
        ''' AddDirectoryServiceRestrictions and CreateDirectoryServiceAttributeNode fill it, and
        ''' Save then reads it to write the directoryServices element. The restriction writers must
        ''' not run before it is created.
        ''' </summary>
        Private _directoryServices As Dictionary(Of String, IDirectoryServiceSource)
        ''' <summary>
        ''' Attributes referenced per source key, using the same keys as _directoryServices. Only
        ''' attribute restrictions add to it, so a source referenced only by entity restrictions has
        ''' no entry and is written without an attributes child.
        ''' </summary>
        Private _directoryServicesAttributes As Dictionary(Of String, HashSet(Of Core.Attribute))

        Private _Remarks As List(Of Remark)
        ''' <summary>
        ''' Load parses these with Integer.Parse, so the lastRestart and lastUpdate elements must
        ''' hold whole numbers for a document to load.
        ''' </summary>
        Private _lastRestartTimestamp As Integer
        Private _lastUpdateTimestamp As Integer
        Private _syncInterval As Integer
        Private _shutdown As Boolean


        ''' <summary>
        ''' Presentation settings. The constructor seeds them, Load overwrites them, and Save writes
        ''' them into settings when it builds a new document.
        ''' </summary>
        Private _fullscreenCountdown As Integer
        Private _insertionDuration As Duration
        Private _autoSilentMode As Boolean
        Private _printViewEnabled As Boolean
        Private _countServiceUrl As Uri


        Public Property Remarks As List(Of Remark)
            Get
                Return _Remarks
            End Get
            Set(ByVal value As List(Of Remark))
                _Remarks = value
            End Set
        End Property
        Public Property LastRestartTimestamp As Integer
            Get
                Return _lastRestartTimestamp
            End Get
            Set(ByVal value As Integer)
                _lastRestartTimestamp = value
            End Set
        End Property
        ''' <summary>
        ''' Only Load sets this, from the lastUpdate element. On an instance that was only
        ''' constructed it stays 0.
        ''' </summary>
        Public ReadOnly Property LastUpdateTimestamp As Integer
            Get
                Return _lastUpdateTimestamp
            End Get
        End Property
        Public Property SyncInterval As Integer
            Get
                Return _syncInterval
            End Get
            Set(ByVal value As Integer)
                _syncInterval = value
            End Set
        End Property
        Public Property [Shutdown] As Boolean
            Get
                Return _shutdown
            End Get
            Set(ByVal value As Boolean)
                _shutdown = value
            End Set
        End Property

        Public Property FullscreenCountdown As Integer
            Get
                Return _fullscreenCountdown
            End Get
            Set(value As Integer)
                _fullscreenCountdown = value
            End Set
        End Property
        Public Property InsertionDuration As Duration
            Get
                Return _insertionDuration
            End Get
            Set(value As Duration)
                _insertionDuration = value
            End Set
        End Property
        Public Property AutoSilentMode As Boolean
            Get
                Return _autoSilentMode
            End Get
            Set(value As Boolean)
                _autoSilentMode = value
            End Set
        End Property
        Public Property PrintViewEnabled As Boolean
            Get
                Return _printViewEnabled
            End Get
            Set(value As Boolean)
                _printViewEnabled = value
            End Set
        End Property
        Public Property CountServiceUrl As Uri
            Get
                Return _countServiceUrl
            End Get
            Set(value As Uri)
                _countServiceUrl = value
            End Set
        End Property


        ''' <summary>
        ''' Starts from the remark group's presentation settings when a group is given, otherwise
        ''' from fixed defaults. The count service URL uses the group's own reading confirmation URL
        ''' and falls back to the application-wide setting when the group's value is Nothing.
        ''' Execution mode always starts at Default here, and Load overwrites it from the document.
        ''' </summary>
        Public Sub New(ByVal licence As Security.Licence, ByVal remarkGroup As RemarkGroup)

            Me._licence = licence
            Me._executionMode = Global.PRIRADEX.aws.Admin.Core.ExecutionMode.Default


            Me._remarkGroup = remarkGroup

            If remarkGroup IsNot Nothing Then
                _fullscreenCountdown = remarkGroup.FullscreenCountdown
                _insertionDuration = remarkGroup.InsertionDuration
                _autoSilentMode = remarkGroup.AutoSilentMode
                _printViewEnabled = remarkGroup.PrintViewEnabled
                _countServiceUrl = If(remarkGroup.ReadingConfirmationServiceUrl, ApplicationSettings.ReadingConfirmationServiceUrl)
            Else
                ' Defaults without a group are no countdown (0), permanent insertion, no silent
                ' mode, no print view and no count service URL. Load uses a countdown of 3 instead
                ' when the attribute is missing, so the two paths can differ.
                _fullscreenCountdown = 0
                _insertionDuration = Duration.Permanently
                _autoSilentMode = False
                _printViewEnabled = False
                _countServiceUrl = Nothing
            End If
        End Sub
        ''' <summary>
        ''' Runs the two-argument constructor first so the group-derived settings are in place. It
        ''' then sets the sync and restart values and the remark list that Save serializes when it
        ''' builds a new document.
        ''' </summary>
        Public Sub New(ByVal licence As Security.Licence, ByVal lastRestartTimestamp As Integer, ByVal syncInterval As Integer, ByVal [shutdown] As Boolean, ByVal remarkGroup As RemarkGroup, ByVal remarks As List(Of Remark))
            Me.New(licence, remarkGroup)

            _lastRestartTimestamp = lastRestartTimestamp
            _syncInterval = syncInterval
            _shutdown = [shutdown]
            ' The list is stored as given. Save calls Exists and For Each on it, so it must not be
            ' Nothing when a new document is built.
            Me.Remarks = remarks
        End Sub


        ''' <summary>
        ''' Save writes this as the root version attribute. Load reads that attribute back into the
        ''' base-class _version field and does not call this.
        ''' </summary>
        Public Shared Function CurrentVersion() As Version
            Return New Version(1, 11, 0, 20)
        End Function
        ''' <summary>
        ''' Reports CurrentVersion so the base type and Save agree on the version that is written.
        ''' </summary>
        Public Overrides Function GetVersion() As Version
            Return CurrentVersion()
        End Function


        ''' <summary>
        ''' Replaces the held document with the given text and copies its settings into the fields.
        ''' The steps run in a fixed order: the signature is checked on the raw string, the string
        ''' is parsed, the document is decrypted, and only then are values read, so the reads see
        ''' decrypted content. Remarks are not read back into the Remarks list, so a later Save
        ''' keeps the loaded remark XML as it is.
        ''' </summary>
        Public Overloads Sub Load(ByVal xmlData As String, ByVal remarkGroup As RemarkGroupBase, Optional customKey As SecureString = Nothing)

            If xmlData Is Nothing Then Throw New ArgumentNullException("xmlData")
            If remarkGroup Is Nothing Then Throw New ArgumentNullException("remarkGroup")


            'Signature bestätigen
            Try
                ' Any failure from verification, of whatever exception type, is rethrown as a
                ' PublishException marked InvalidSignature with the inner exception kept, so
                ' callers see one exception type for a rejected signature.
                XmlSecurity.VerifyXml(xmlData, remarkGroup)
            Catch ex As Exception
                Throw New PublishException(PublishException.ExMsg.InvalidSignature, "C119", ErrorSeverity.Higher, ex)
            End Try

            ' PreserveWhitespace keeps whitespace text nodes as received instead of dropping them.
            ' Parse errors are not wrapped and surface as the parser's own exception.
            _xmlDoc = XDocument.Parse(xmlData, LoadOptions.PreserveWhitespace)

            'Verschlüsselung enschlüsseln, falls notwendig
            Try
                ' The parsed document object is passed on and read again afterwards, so any
                ' decryption takes effect on _xmlDoc itself, using the group and customKey passed
                ' to Load. Failures become a PublishException marked DecryptionFailed.
                XmlSecurity.DecryptXmlIfNecessary(_xmlDoc, remarkGroup, customKey)
            Catch ex As Exception
                Throw New PublishException(PublishException.ExMsg.DecryptionFailed, "A7F8", ErrorSeverity.Higher, ex)
            End Try

            ' These six settings are required. A missing attribute or element yields Nothing, and
            ' Version, Enum.Parse, Integer.Parse and Boolean.Parse reject Nothing with an
            ' exception; malformed text fails the same way. Unlike the signature and decryption
            ' steps, these errors are not wrapped.
            _version = New Version(_xmlDoc.<root>.@version)
            ' Enum.Parse takes the member name as Save writes it with ExecutionMode.ToString. It
            ' returns Object, which is converted implicitly to the field's type.
            _executionMode = [Enum].Parse(GetType(ExecutionMode), _xmlDoc.<root>.<settings>.<executionMode>.Value)

            _lastUpdateTimestamp = Integer.Parse(_xmlDoc.<root>.<settings>.<lastUpdate>.Value)
            _lastRestartTimestamp = Integer.Parse(_xmlDoc.<root>.<settings>.<lastRestart>.Value)

            _shutdown = Boolean.Parse(_xmlDoc.<root>.<settings>.<shutdown>.Value)
            ' shutdown must hold a Boolean literal, which is what Save writes through ToString.
            _syncInterval = Integer.Parse(_xmlDoc.<root>.<settings>.<syncInterval>.Value)

            Dim intVal As Integer

            ' TryParse returns False both for a missing attribute and for non-numeric text, so
            ' either case falls back to a countdown of 3.
            If [Integer].TryParse(_xmlDoc.<root>.<settings>.<presentationTypes>.<fullscreen>.@countdown, intVal) Then
                _fullscreenCountdown = intVal
            Else
                _fullscreenCountdown = 3
            End If

            ' Save writes Infinity for a permanent insertion. That text fails TryParse and comes
            ' back as Duration.Permanently, so the round trip keeps the value. A number such as 30
            ' becomes New Duration(30).
            If [Integer].TryParse(_xmlDoc.<root>.<settings>.<presentationTypes>.<insertion>.@duration, intVal) Then
                _insertionDuration = New Duration(intVal)
            Else
                _insertionDuration = Duration.Permanently
            End If

            ' These elements are optional and their absence means False. An element that is
            ' present but holds text other than a Boolean literal makes Boolean.Parse throw.
            Dim autoSilentModeElement As XElement = _xmlDoc.<root>.<settings>.<autoSilentMode>.FirstOrDefault
            If autoSilentModeElement IsNot Nothing Then
                _autoSilentMode = Boolean.Parse(autoSilentModeElement.Value)
            Else
                _autoSilentMode = False 'Defaultwert
            End If

            Dim printViewEnabledElement As XElement = _xmlDoc.<root>.<settings>.<printViewEnabled>.FirstOrDefault
            If printViewEnabledElement IsNot Nothing Then
                _printViewEnabled = Boolean.Parse(printViewEnabledElement.Value)
            Else
                _printViewEnabled = False 'Defaultwert
            End If


            ' Save writes countServiceUrl empty when no remark needs confirmation. The checks
            ' below treat an empty element the same as a missing one.
            Dim countServiceUrlElement As XElement = _xmlDoc.<root>.<settings>.<countServiceUrl>.FirstOrDefault
            Dim readingConfirmationServiceElement As XElement = _xmlDoc.<root>.<settings>.<readingConfirmationService>.FirstOrDefault

            'Version 1.25.13.45 (04.12.2020)
            'Add the new setting "countServiceUrl" to specify the URL of an alternate reading confirmation service.
            'If the setting is not available, check for the value of the "readingConfirmationService" element.
            'If it is available, reduce it to its base url (exclude the "count" or equivalent route part).
            'Otherwise set the alternate reading confirmation service URL to nothing.
            If countServiceUrlElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(countServiceUrlElement.Value) Then
                _countServiceUrl = New Uri(countServiceUrlElement.Value)
            ElseIf readingConfirmationServiceElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(readingConfirmationServiceElement.Value) Then
                ' Worked example: for a value with api starting at index 13, nextIndex is 16 and
                ' the first 16 characters are kept, so the URL ends right after api and the route
                ' that follows is dropped. The match is the first case-insensitive occurrence
                ' anywhere in the string.
                Dim apiIndex As Integer = readingConfirmationServiceElement.Value.IndexOf("api", StringComparison.InvariantCultureIgnoreCase)
                Dim nextIndex As Integer = apiIndex + 3
                ' When api is absent, IndexOf returns -1, and a match at index 0 is also excluded.
                ' In both cases this branch assigns nothing, so _countServiceUrl keeps the value
                ' the constructor gave it. Text that New Uri cannot parse throws.
                If apiIndex > 0 AndAlso nextIndex <= readingConfirmationServiceElement.Value.Length Then
                    _countServiceUrl = New Uri(readingConfirmationServiceElement.Value.Substring(0, nextIndex))
                End If
            Else
                _countServiceUrl = Nothing
            End If
        End Sub
        ''' <summary>
        ''' Reads the rest of the stream into a string and delegates to the string overload. The
        ''' reader is left open for the caller.
        ''' </summary>
        Public Overrides Sub Load(ByVal sr As StreamReader, ByVal remarkGroup As RemarkGroupBase, Optional customKey As SecureString = Nothing)
            Me.Load(sr.ReadToEnd, remarkGroup, customKey)
        End Sub
        ''' <summary>
        ''' Produces the signed output in two phases. First comes the document: a held one only gets
        ''' fresh lastUpdate and lastRestart values, while without one a new document is built from
        ''' the properties, which also refills the two directory-service dictionaries. Then the
        ''' encryption option decides how the document is encrypted and which key material is
        ''' attached before signing. _xmlDoc keeps the built document afterwards, so later calls
        ''' take the held-document path.
        ''' </summary>
        Public Overrides Sub Save(ByVal sw As System.IO.StreamWriter, ByVal encryptionOption As EncryptionOption, ByVal publishRemarkTags As Boolean, Optional customKey As SecureString = Nothing)

            ' This check runs before anything is built or changed, so a missing shared key leaves
            ' the instance untouched.
            If encryptionOption = EncryptionOption.EncryptWithSharedKey AndAlso customKey Is Nothing Then
                Throw New ArgumentNullException("customKey", $"{GetType(EncryptionOption).Name}.{EncryptionOption.EncryptWithSharedKey} requires the specification of a {NameOf(customKey)}.")
            End If

            If _xmlDoc IsNot Nothing Then

                ' On a held document only these two values change. Other settings and all remarks
                ' stay as loaded, even if the properties were changed since. lastUpdate gets the
                ' current local time in TIMESTAMP_FORMAT, and lastRestart gets the
                ' LastRestartTimestamp property.
                _xmlDoc.<root>.<settings>.<lastUpdate>.Value = Date.Now.ToString(TIMESTAMP_FORMAT)
                _xmlDoc.<root>.<settings>.<lastRestart>.Value = Me.LastRestartTimestamp.ToString

            Else

                ' CBool gives True for any nonzero combination of confirmation flags. A single
                ' remark that requires any confirmation is therefore enough to publish the count
                ' service URL below.
                Dim containsRestrictedRemarks As Boolean = Me.Remarks.Exists(Function(r As Remark) CBool(r.RequiredConfirmation))

                ' New dictionaries for each build keep sources from an earlier build out of this
                ' document. They must exist before CreateRemark and the global restriction writers
                ' run, because both add to them.
                _directoryServices = New Dictionary(Of String, IDirectoryServiceSource)
                _directoryServicesAttributes = New Dictionary(Of String, HashSet(Of Core.Attribute))

                ' The template holds an empty remarks element and an empty directoryServices
                ' element. directoryServices is filled only after every restriction has been
                ' written, because its contents come from what those writers collected.
                _xmlDoc = New XDocument()

                ' Write the version, licence and settings data
                _xmlDoc.AddFirst(
                    <root version=<%= GetVersion() %>>
                        <licence>
                            <type><%= Licence.LicenceType %></type>
                            <registeredName><%= Licence.Licencee %></registeredName>
                            <customerId><%= SensitiveDataSecurity.Encrypt(Licence.CustomerId, False, Base64Type.Standard) %></customerId>
                        </licence>
                        <settings>
                            <executionMode><%= Me.ExecutionMode.ToString %></executionMode>
                            <lineBreakIndicator>❴⏎❵</lineBreakIndicator>
                            <lastUpdate><%= Date.Now.ToString(TIMESTAMP_FORMAT) %></lastUpdate>
                            <lastRestart><%= Me.LastRestartTimestamp.ToString %></lastRestart>
                            <shutdown><%= Me.Shutdown.ToString %></shutdown>
                            <syncInterval><%= Me.SyncInterval.ToString %></syncInterval>
                            <presentationTypes>
                                <fullscreen countdown=<%= Me.FullscreenCountdown.ToString %>/>
                                <insertion duration=<%= If(Not Me.InsertionDuration.IsPermanently, Me.InsertionDuration.Value.Value.ToString, "Infinity") %>/>
                            </presentationTypes>
                            <autoSilentMode><%= Me.AutoSilentMode.ToString %></autoSilentMode>
                            <printViewEnabled><%= Me.PrintViewEnabled.ToString %></printViewEnabled>
                            <countServiceUrl><%= If(containsRestrictedRemarks AndAlso CountServiceUrl IsNot Nothing, CountServiceUrl.ToString, String.Empty) %></countServiceUrl>
                            <defaultDirectoryService>
                                <considerTrustedDomains><%= Settings.Instance.DefaultDirectoryServiceSettings.ConsiderTrustedDomains.ToString %></considerTrustedDomains>
                                <useSSL><%= Settings.Instance.DefaultDirectoryServiceSettings.UseSsl.ToString %></useSSL>
                                <considerClientCertificates><%= Settings.Instance.DefaultDirectoryServiceSettings.ConsiderClientCertificates.ToString %></considerClientCertificates>
                            </defaultDirectoryService>
                            <directoryServices></directoryServices>
                        </settings>
                        <remarks></remarks>
                    </root>)

                'Remarks-Knoten erstellen und Remarks publizieren

                Dim remarksElement As IEnumerable(Of XElement) = _xmlDoc.<root>.<remarks>

                For Each remark In Me.Remarks
                    ' Remarks are appended in list order. CreateRemark also registers the
                    ' directory sources that its restrictions use.
                    remarksElement.First.Add(CreateRemark(remark, publishRemarkTags))
                Next

                'Globale Einschränkungen der RemarkGruppe/Semaphore schreiben
                If _remarkGroup IsNot Nothing Then
                    'Globale Einschränkungen schreiben
                    If _remarkGroup.GlobalNetworkRestrictions.Count > 0 OrElse _remarkGroup.GlobalDirectoryServiceObjectRestrictions.Count > 0 OrElse _remarkGroup.GlobalDirectoryServiceAttributeRestrictions.Count > 0 OrElse _remarkGroup.GlobalRegistryRestrictions.Count > 0 Then

                        ' The global block is written only when at least one of the four global
                        ' collections is non-empty. It becomes the last child of root, after
                        ' remarks, and holds a lastUpdate with the group's global restriction
                        ' modification date followed by the restrictions.
                        Dim globalRestrictionsNode As XElement

                        globalRestrictionsNode = <globalRestrictions></globalRestrictions>

                        _xmlDoc.<root>.First.Add(globalRestrictionsNode)

                        ' Uses TIMESTAMP_FORMAT, the same format as the settings lastUpdate.
                        globalRestrictionsNode.Add(<lastUpdate><%= _remarkGroup.GlobalRestrictionsModificationDate.ToString(TIMESTAMP_FORMAT) %></lastUpdate>)

                        Dim restrictionsNode As XElement

                        restrictionsNode = <restrictions></restrictions>

                        globalRestrictionsNode.Add(restrictionsNode)

                        Me.AddNetworkRestrictions(restrictionsNode, _remarkGroup.GlobalNetworkRestrictions)

                        ' Global directory restrictions feed the same two dictionaries as remark
                        ' restrictions, so their sources appear only once in directoryServices.
                        Me.AddDirectoryServiceRestrictions(restrictionsNode, _remarkGroup.GlobalDirectoryServiceObjectRestrictions, _remarkGroup.GlobalDirectoryServiceAttributeRestrictions)

                        Me.AddRegistryRestrictions(restrictionsNode, _remarkGroup.GlobalRegistryRestrictions)

                    End If
                End If

                ' This runs after every restriction writer, so it sees every source referenced
                ' anywhere in the document. Each dictionary entry yields one source node.
                Dim directoryServicesElement As XElement = _xmlDoc.<root>.<settings>.<directoryServices>.First

                For Each directoryServiceSource In Me._directoryServices.Values

                    Dim directoryServiceAttributes As HashSet(Of Core.Attribute)
                    Dim id As String

                    ' Recomputes the same key that was used when the source was registered, so the
                    ' lookup of its attribute set matches.
                    If directoryServiceSource.IsSettingsSource AndAlso directoryServiceSource.SubmitDirectoryServiceInformationToClients Then
                        id = directoryServiceSource.ID.ToString
                    Else
                        id = DEFAULT_DOMAIN_SOURCE_ID
                    End If

                    If _directoryServicesAttributes.ContainsKey(id) Then
                        directoryServiceAttributes = _directoryServicesAttributes.Item(id)
                    Else
                        directoryServiceAttributes = Nothing
                    End If

                    ' A source referenced only by entities gets Nothing here, so
                    ' CreateDirectoryServiceSourceNode writes it without an attributes child.
                    directoryServicesElement.Add(CreateDirectoryServiceSourceNode(directoryServiceSource, directoryServiceAttributes))

                Next

            End If

            ' iv stays Nothing when no encryption runs, and signing then receives Nothing.
            Dim iv As Byte() = Nothing
            Dim xmlString As String

            If encryptionOption = EncryptionOption.Obfuscate Then

                iv = XmlSecurity.EncryptXml(_xmlDoc, CStr(Nothing), False)

                xmlString = XmlSecurity.GenerateSignedXmlString(_xmlDoc, iv)

            ElseIf encryptionOption = EncryptionOption.Encrypt Then

                ' A new AES key is made for each save. Only its RSA-encrypted form leaves this
                ' method, attached to the root.
                Dim aesKey As Byte() = Encryption.GenerateAesKey

                iv = XmlSecurity.EncryptXml(_xmlDoc, aesKey, True)

                ' Needs a remark group passed to the constructor with at least one active
                ' certificate pair. First throws InvalidOperationException when no pair is active,
                ' and a Nothing group fails on access. When several pairs are active, the first
                ' one in the collection is used.
                Dim clientCertificate As KeyValuePair(Of Guid, CertificatePair) =
                        Me._remarkGroup.CertificatePairs.First(Function(certificate As KeyValuePair(Of Guid, CertificatePair)) certificate.Value.IsActive)

                ' Only the client certificate of the chosen pair encrypts the AES key. The whole
                ' pair is passed to signing below.
                Dim encryptedKey As Byte() = clientCertificate.Value.ClientCertificate.RSAEncrypt(aesKey)

                ' The key and certificate attributes are added after iv was produced, so
                ' they are not part of the encrypted bytes. The certificate id tells the reader
                ' which pair to use.
                _xmlDoc.Root.SetAttributeValue("key", Convert.ToBase64String(encryptedKey))
                _xmlDoc.Root.SetAttributeValue("certificate", clientCertificate.Value.ID)

                ' Unlike the other branches, which sign with the iv only, this one also passes the
                ' certificate pair to signing.
                xmlString = XmlSecurity.GenerateSignedXmlString(_xmlDoc, iv, clientCertificate.Value)

            ElseIf encryptionOption = EncryptionOption.EncryptWithSharedKey Then
                'Create random key for layer-one encryption
                Dim aesKey As Byte() = Encryption.GenerateAesKey()
                'Layer-one encryption
                iv = XmlSecurity.EncryptXml(_xmlDoc, aesKey, True)
                'Layer-two encryption
                Dim sharedKey As Byte() = Convert.FromBase64String(customKey.Value)
                ' The random AES key is itself encrypted with the shared key, decoded from Base64
                ' customKey, reusing the iv from the first layer. A customKey value that is not
                ' valid Base64 makes FromBase64String throw.
                Dim encryptedKey As Byte() = Encryption.Encrypt(aesKey, sharedKey, iv)
                ' Only the key attribute is added. Unlike the Encrypt branch, no certificate ID is
                ' written.
                _xmlDoc.Root.SetAttributeValue("key", Convert.ToBase64String(encryptedKey))
                'Sign but don't encrypt the whole XML
                xmlString = XmlSecurity.GenerateSignedXmlString(_xmlDoc, iv)
            Else

                'Generate signed, but not encrypted XML string
                xmlString = XmlSecurity.GenerateSignedXmlString(_xmlDoc, iv)

            End If

            'Write the xmlString to the stream
            If sw IsNot Nothing Then
                ' When sw is Nothing the document is still built, encrypted and held in _xmlDoc,
                ' but nothing is written. Flush pushes the text on to the underlying stream
                ' without closing it.
                sw.Write(xmlString)
                sw.Flush()
            End If
        End Sub
        ''' <summary>
        ''' Writes one directoryService element with entities and attributes children and registers
        ''' each referenced source in _directoryServices. It must therefore run during a build in
        ''' Save, after the dictionaries are created. The same method serves both remark and global
        ''' restrictions.
        ''' </summary>
        Private Sub AddDirectoryServiceRestrictions(restrictionsNode As XContainer, objectRestrictions As RestrictionCollection(Of DirectoryService.Entity), attributeRestrictions As RestrictionCollection(Of AttributePoolEntity))

            Dim directoryServiceNode As XElement = <directoryService>
                                                       <entities></entities>
                                                       <attributes></attributes>
                                                   </directoryService>

            'Schon an dieser Stelle dem Baum hinzufügen, da andernfalls .First als evtl. Referenz nicht zur Verfügung stehen könnte
            If objectRestrictions.Count > 0 OrElse attributeRestrictions IsNot Nothing Then
                ' An attribute collection that is present but empty still adds an empty
                ' directoryService node. When there are no entity restrictions and the attribute
                ' collection is Nothing, nothing is added.
                restrictionsNode.Add(directoryServiceNode)
            End If

            For Each restriction In objectRestrictions.Values

                Dim directoryServiceNodeEntity As XElement = Nothing
                Dim entity As DirectoryService.Entity = restriction.Value

                ' Select Case True picks the first TypeOf test that matches and so chooses the
                ' element name user, group, computer or organisationalUnit. Each element carries
                ' the scope and the entity's object identifier. Any other entity type throws
                ' NotImplementedException.
                Select Case True
                    Case TypeOf entity Is DirectoryService.User
                        directoryServiceNodeEntity = <user scope=<%= restriction.Scope.ToString %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>/>
                    Case TypeOf entity Is DirectoryService.Group
                        directoryServiceNodeEntity = <group scope=<%= restriction.Scope.ToString %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>/>
                    Case TypeOf entity Is DirectoryService.Computer
                        directoryServiceNodeEntity = <computer scope=<%= restriction.Scope.ToString %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>/>
                    Case TypeOf entity Is DirectoryService.OrganisationalUnit
                        directoryServiceNodeEntity = <organisationalUnit scope=<%= restriction.Scope.ToString %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>/>
                    Case Else
                        Throw New NotImplementedException(GetType(DirectoryService.Entity).ToString)
                End Select

                Dim sourceID As String

                ' Only settings sources that are submitted to clients keep their own ID and get a
                ' source attribute. Every other source is filed under the default key and gets no
                ' source attribute.
                If entity.Source.IsSettingsSource AndAlso entity.Source.SubmitDirectoryServiceInformationToClients Then
                    sourceID = entity.Source.ID.ToString
                    directoryServiceNodeEntity.SetAttributeValue("source", entity.Source.ID.ToString)
                Else
                    sourceID = DEFAULT_DOMAIN_SOURCE_ID
                End If

                ' The first registration wins. A second, different source filed under the default
                ' key is not recorded.
                If Not _directoryServices.ContainsKey(sourceID) Then
                    _directoryServices.Add(sourceID, entity.Source)
                End If

                ' The entity goes into the entities child of the node built above, which is why
                ' that node was created with both children from the start.
                directoryServiceNode.<entities>.First.Add(directoryServiceNodeEntity)

            Next

            ' Attribute restrictions may be Nothing. A group restriction is expanded into one
            ' attribute node per member, each with the group's scope. Pool entities of any other
            ' type match no case and write nothing.
            If attributeRestrictions IsNot Nothing Then
                For Each restriction In attributeRestrictions.Values

                    Dim directoryServiceNodeAttribute As XElement = Nothing
                    Dim entity As AttributePoolEntity = restriction.Value

                    Select Case True
                        Case TypeOf entity Is Core.Attribute
                            Dim attribute As Core.Attribute = entity
                            directoryServiceNodeAttribute = CreateDirectoryServiceAttributeNode(attribute, restriction.Scope, _directoryServices, _directoryServicesAttributes)
                            directoryServiceNode.<attributes>.First.Add(directoryServiceNodeAttribute)
                        Case TypeOf entity Is Core.AttributeGroup
                            Dim attributeGroup As Core.AttributeGroup = entity
                            For Each attribute In attributeGroup.Attributes.Values
                                directoryServiceNodeAttribute = CreateDirectoryServiceAttributeNode(attribute, restriction.Scope, _directoryServices, _directoryServicesAttributes)
                                directoryServiceNode.<attributes>.First.Add(directoryServiceNodeAttribute)
                            Next
                    End Select

                Next
            End If

        End Sub
        ''' <summary>
        ''' Builds one source node. A settings source submitted to clients gets a full description;
        ''' any other source gets the bare default activeDirectory element. When attributes are
        ''' given, they are added grouped by object type, with each name at most once.
        ''' </summary>
        Private Function CreateDirectoryServiceSourceNode(source As IDirectoryServiceSource, attributes As HashSet(Of Core.Attribute)) As XElement

            Dim directoryServiceSourceNode As XElement

            If source.IsSettingsSource AndAlso source.SubmitDirectoryServiceInformationToClients Then

                ' The interface value is converted implicitly to the concrete source type each
                ' builder expects. Type decides which conversion is attempted, and an unlisted
                ' type throws NotImplementedException.
                Select Case source.Type
                    Case DirectoryServiceType.ActiveDirectory
                        directoryServiceSourceNode = CreateActiveDirectorySourceNode(source)
                    Case DirectoryServiceType.AzureActiveDirectory
                        directoryServiceSourceNode = CreateAzureActiveDirectorySourceNode(source)
                    Case DirectoryServiceType.eDirectory
                        directoryServiceSourceNode = CreateEDirectorySourceNode(source)
                    Case Else
                        Throw New NotImplementedException(source.Type.ToString)
                End Select

            Else

                directoryServiceSourceNode = <activeDirectory id=<%= DEFAULT_DOMAIN_SOURCE_ID %>/>

            End If

            If attributes IsNot Nothing Then

                ' Added before the lookup so that .First on the next line finds it.
                directoryServiceSourceNode.Add(<attributes></attributes>)

                Dim attributesNode As XElement = directoryServiceSourceNode.<attributes>.First
                Dim attributeIdentifiers As New HashSet(Of String)

                For Each attribute In attributes

                    ' The key ignores comparison value and type, so two attributes that differ
                    ' only in what they compare against produce one element. Example:
                    ' User-department from two restrictions is written once under user.
                    Dim identifier As String = $"{attribute.ObjectType}-{attribute.AttributeName}"

                    If attributeIdentifiers.Contains(identifier) Then
                        Continue For
                    Else
                        attributeIdentifiers.Add(identifier)

                        Select Case attribute.ObjectType

                            Case DirectoryService.ObjectType.User

                                ' The user container is created on first use, so an object type
                                ' without attributes gets no element.
                                If attributesNode.<user>.FirstOrDefault Is Nothing Then
                                    attributesNode.Add(<user></user>)
                                End If


                                Dim attributeNode As XElement = <attribute><%= attribute.AttributeName %></attribute>
                                ' The type is written only when it is known; Unknown leaves the
                                ' attribute without a type.
                                If attribute.Type <> Core.Attribute.AttributeType.Unknown Then
                                    attributeNode.SetAttributeValue("type", attribute.Type.ToString)
                                End If

                                attributesNode.<user>.First.Add(attributeNode)

                            Case DirectoryService.ObjectType.Computer

                                If attributesNode.<computer>.FirstOrDefault Is Nothing Then
                                    attributesNode.Add(<computer></computer>)
                                End If


                                Dim attributeNode As XElement = <attribute><%= attribute.AttributeName %></attribute>
                                If attribute.Type <> Core.Attribute.AttributeType.Unknown Then
                                    attributeNode.SetAttributeValue("type", attribute.Type.ToString)
                                End If

                                attributesNode.<computer>.First.Add(attributeNode)

                            Case Else
                                ' Only User and Computer attributes can be published. Any other
                                ' object type throws NotSupportedException and aborts the save.
                                Throw New NotSupportedException(attribute.ObjectType.ToString)
                        End Select

                    End If

                Next

            End If


            Return directoryServiceSourceNode

        End Function
        ''' <summary>
        ''' Port is written empty when unset. ignoreCertificateErrors is True only when SSL is on
        ''' and errors are ignored, so a source without SSL always writes False.
        ''' </summary>
        Private Function CreateActiveDirectorySourceNode(source As ActiveDirectorySource) As XElement

            Dim activeDirectoryElement As XElement

            activeDirectoryElement = <activeDirectory id=<%= source.ID %>>
                                         <server><%= source.Server %></server>
                                         <port><%= If(source.Port.HasValue, source.Port.Value.ToString, String.Empty) %></port>
                                         <useSSL><%= source.UseSSL.ToString %></useSSL>
                                         <ignoreCertificateErrors><%= (source.UseSSL AndAlso source.IgnoreCertificateErrors).ToString %></ignoreCertificateErrors>
                                     </activeDirectory>

            ' Credentials are optional. When present, the password text comes from
            ' PasswordEncrypted.
            If source.Credentials IsNot Nothing Then
                activeDirectoryElement.Add(<credentials>
                                               <username><%= source.Credentials.Username %></username>
                                               <password><%= source.Credentials.PasswordEncrypted %></password>
                                           </credentials>)
            End If

            Return activeDirectoryElement

        End Function
        ''' <summary>
        ''' Tenant and application IDs go through the same SensitiveDataSecurity.Encrypt call as the
        ''' licence customer ID. The active certificate is written through ToEncryptedBase64String.
        ''' </summary>
        Private Function CreateAzureActiveDirectorySourceNode(source As AzureActiveDirectorySource) As XElement
            Dim activeDirectoryElement As XElement = <azureActiveDirectory id=<%= source.ID %>>
                                                         <tenantId><%= SensitiveDataSecurity.Encrypt(source.TenantId, False, Base64Type.Standard) %></tenantId>
                                                         <applicationId><%= SensitiveDataSecurity.Encrypt(source.ApplicationId, False, Base64Type.Standard) %></applicationId>
                                                         <certificate><%= source.ActiveCertificate.Value.ToEncryptedBase64String(True) %></certificate>
                                                     </azureActiveDirectory>
            Return activeDirectoryElement
        End Function
        Private Function CreateEDirectorySourceNode(source As EDirectorySource) As XElement

            Dim eDirectoryElement As XElement

            ' Uses the same layout and rules as the Active Directory node, under an eDirectory
            ' element.
            eDirectoryElement = <eDirectory id=<%= source.ID.ToString %>>
                                    <server><%= source.Server %></server>
                                    <port><%= If(source.Port.HasValue, source.Port.Value.ToString, String.Empty) %></port>
                                    <useSSL><%= source.UseSSL.ToString %></useSSL>
                                    <ignoreCertificateErrors><%= (source.UseSSL AndAlso source.IgnoreCertificateErrors).ToString %></ignoreCertificateErrors>
                                </eDirectory>

            If source.Credentials IsNot Nothing Then
                eDirectoryElement.Add(<credentials>
                                          <username><%= source.Credentials.Username %></username>
                                          <password><%= source.Credentials.PasswordEncrypted %></password>
                                      </credentials>)
            End If

            Return eDirectoryElement

        End Function

        ''' <summary>
        ''' Flattens single addresses and nested address groups into two sets keyed by address ID.
        ''' It then writes all exclusions, followed by the inclusions that are not also excluded, so
        ''' exclusion wins. Example: group G included with members A and B, plus address B excluded,
        ''' writes B as Exclude and A as Include. All entries go under one internetProtocol element
        ''' with version 4. Nothing is written for an empty collection.
        ''' </summary>
        Private Sub AddNetworkRestrictions(ByRef restrictionsNode As XElement, restrictions As RestrictionCollection(Of NetworkPoolEntity))

            If restrictions.Count > 0 Then

                Dim networkNode As XElement

                networkNode = <network>
                                  <internetProtocol version="4">
                                      <addresses/>
                                  </internetProtocol>
                              </network>

                restrictionsNode.Add(networkNode)

                Dim excludedAddresses As New Dictionary(Of Guid, Address)
                Dim includedAddresses As New Dictionary(Of Guid, Address)

                For Each restriction In restrictions.Values

                    ' Any value that is not an Address is converted to AddressGroup.
                    If TypeOf restriction.Value Is Address Then
                        Dim address As Address = restriction.Value
                        AddAddressToListByScope(address, restriction.Scope, excludedAddresses, includedAddresses)
                    Else
                        Dim addressGroup As AddressGroup = restriction.Value
                        AddGroupAddressesToListByScope(addressGroup, restriction.Scope, excludedAddresses, includedAddresses)
                    End If

                Next

                ' One variable drives both loops. It switches to Include only after every
                ' exclusion has been written.
                Dim scope As RestrictionScope = RestrictionScope.Exclude

                For Each address In excludedAddresses.Values
                    ' A value that is an IpAddress becomes an address element. Any other value is
                    ' converted to IpAddressRange.
                    If TypeOf address.Value Is IpAddress Then
                        networkNode.<internetProtocol>.<addresses>.First.Add(CreateIpAddress(address.Value, scope))
                    Else
                        networkNode.<internetProtocol>.<addresses>.First.Add(CreateIpAddressRange(address.Value, scope))
                    End If
                Next

                scope = RestrictionScope.Include

                For Each address In includedAddresses.Values
                    ' Skipping IDs that are already excluded keeps an address from appearing with
                    ' both scopes.
                    If Not excludedAddresses.ContainsKey(address.ID) Then
                        If TypeOf address.Value Is IpAddress Then
                            networkNode.<internetProtocol>.<addresses>.First.Add(CreateIpAddress(address.Value, scope))
                        Else
                            networkNode.<internetProtocol>.<addresses>.First.Add(CreateIpAddressRange(address.Value, scope))
                        End If
                    End If
                Next

            End If

        End Sub
        ''' <summary>
        ''' Applies the group's scope to each direct address and, through recursion, to each address
        ''' in nested groups. The scope of the restriction that names the outer group therefore
        ''' governs every address reached through it.
        ''' </summary>
        Private Sub AddGroupAddressesToListByScope(addressGroup As AddressGroup, scope As RestrictionScope, ByRef excludedAddresses As Dictionary(Of Guid, Address), ByRef includedAddresses As Dictionary(Of Guid, Address))

            With addressGroup

                For Each address In .Addresses.Values
                    AddAddressToListByScope(address, scope, excludedAddresses, includedAddresses)
                Next

                For Each group In .Groups.Values
                    AddGroupAddressesToListByScope(group, scope, excludedAddresses, includedAddresses)
                Next

            End With

        End Sub
        ''' <summary>
        ''' Within one scope, the first address seen for an ID is kept and later duplicates are
        ''' ignored. The same ID may sit in both dictionaries, and the caller resolves that. A scope
        ''' other than Include or Exclude throws NotImplementedException.
        ''' </summary>
        Private Sub AddAddressToListByScope(address As Address, scope As RestrictionScope, ByRef excludes As Dictionary(Of Guid, Address), ByRef includes As Dictionary(Of Guid, Address))

            Select Case scope
                Case RestrictionScope.Exclude
                    If Not excludes.ContainsKey(address.ID) Then
                        excludes.Add(address.ID, address)
                    End If
                Case RestrictionScope.Include
                    If Not includes.ContainsKey(address.ID) Then
                        includes.Add(address.ID, address)
                    End If
                Case Else
                    Throw New NotImplementedException(scope.ToString)
            End Select

        End Sub

        ''' <summary>
        ''' Builds the complete remark element. Fixed settings and timing come first, optional parts
        ''' are appended after them, and the reason and message texts are filled into their
        ''' placeholder elements. Writing restrictions also registers directory sources in the
        ''' shared dictionaries, so this is called only from Save's build branch.
        ''' </summary>
        Private Function CreateRemark(remark As Remark, publishRemarkTags As Boolean) As XElement

            Dim remarkNode As XElement

            ' The confirmation flags are split into three Boolean attributes; for example,
            ' Affected combined with Read gives affected and read true and displayed false.
            ' GetDateTimeString formats start and end times according to the remark's time
            ' specification.
            remarkNode = <remark id=<%= remark.Id.ToString %> type=<%= remark.Type.ToString %>>
                             <lastUpdate><%= remark.ModificationDate.ToString(TIMESTAMP_FORMAT) %></lastUpdate>
                             <presentationType><%= remark.PresentationType.ToString %></presentationType>
                             <autoClose><%= remark.AutoClose.ToString %></autoClose>
                             <confirmation
                                 affected=<%= remark.RequiredConfirmation.HasFlag(ConfirmationType.Affected) %>
                                 displayed=<%= remark.RequiredConfirmation.HasFlag(ConfirmationType.Displayed) %>
                                 read=<%= remark.RequiredConfirmation.HasFlag(ConfirmationType.Read) %>/>
                             <contentType><%= remark.ContentType.ToString %></contentType>
                             <startTime type=<%= remark.TimeSpecification.ToString %> visible=<%= remark.ShowStartTime.ToString %>><%= GetDateTimeString(remark.TimeSpecification, remark.StartTime) %></startTime>
                             <endTime type=<%= remark.TimeSpecification.ToString %> visible=<%= remark.ShowEndTime.ToString %>><%= GetDateTimeString(remark.TimeSpecification, remark.EndTime) %></endTime>
                             <ignoreGlobalRestrictions><%= remark.IgnoreGlobalRestrictions.ToString %></ignoreGlobalRestrictions>
                             <reason/>
                             <message/>
                         </remark>

            ' Per-remark overrides are nullable and are written only when set. A permanent
            ' insertion is written as Infinity, as in the group settings.
            If remark.InsertionDuration.HasValue Then
                remarkNode.Add(<insertionDuration><%= If(Not remark.InsertionDuration.Value.IsPermanently, remark.InsertionDuration.Value.Value.ToString, "Infinity") %></insertionDuration>)
            End If

            If remark.FullscreenCountdown.HasValue Then
                remarkNode.Add(<fullscreenCountdown><%= remark.FullscreenCountdown.ToString %></fullscreenCountdown>)
            End If

            ' The base-class helpers fill the empty reason and message elements from the template.
            CreateLocalizedString(remarkNode.<reason>.First, remark.Reason)
            CreateLocalizedRichTextString(remarkNode.<message>.First, remark.Message)

            If remark.ResolveMessage IsNot Nothing Then
                remarkNode.Add(Me.CreateResolveMessage(remark, remark.ResolveMessage))
            End If

            If remark.Warnings.Count > 0 Then

                Dim warningsNode As XElement

                warningsNode = <warnings warnOnceOnly=<%= remark.WarnOnceOnly.ToString %>></warnings>

                ' LastNode.AddAfterSelf places the element after the current last child, which is
                ' the same position Add would give.
                remarkNode.LastNode.AddAfterSelf(warningsNode)

                For Each warning In remark.Warnings.Values
                    warningsNode.Add(Me.CreateWarning(remark, warning))
                Next
            End If

            If remark.StatusUpdates.Count > 0 Then

                Dim statusUpdatesNode As XElement

                statusUpdatesNode = <statusUpdates/>

                remarkNode.LastNode.AddAfterSelf(statusUpdatesNode)

                For Each statusUpdate In remark.StatusUpdates.Values
                    statusUpdatesNode.Add(Me.CreateStatusUpdate(remark, statusUpdate))
                Next
            End If


            ' Application lists are written only for application-specific remarks that have at
            ' least one application or application group. Direct applications go in first, then
            ' group members whose ID is not yet present, so an application reached both ways is
            ' written once.
            If remark.Type = RemarkType.ApplicationSpecific Then

                If remark.Applications.Count > 0 OrElse remark.ApplicationGroups.Count > 0 Then

                    Dim applicationsNode As XElement

                    applicationsNode = <applications killType=<%= remark.KillType.ToString %> showOnlyOncePerApplication=<%= remark.ShowOnlyOncePerApplication.ToString %>></applications>

                    remarkNode.LastNode.AddAfterSelf(applicationsNode)

                    Dim applications As New Dictionary(Of Guid, Application)

                    applications.AddRange(remark.Applications)

                    For Each appGroup In remark.ApplicationGroups.Values
                        For Each application In appGroup.Applications.Values
                            If Not applications.ContainsKey(application.ID) Then
                                applications.Add(application.ID, application)
                            End If
                        Next
                    Next

                    For Each application In applications.Values
                        applicationsNode.Add(Me.CreateApplication(application))
                    Next

                End If
            End If

            ' The three writers run in the order network, directory service, registry. Network and
            ' registry add their child only when they have entries.
            If remark.HasRestrictions Then

                Dim restrictionsNode As XElement

                restrictionsNode = <restrictions></restrictions>

                remarkNode.Add(restrictionsNode)

                AddNetworkRestrictions(restrictionsNode, remark.NetworkRestrictions)

                'Es können nur Restriktionen im Auflösungszustand publiziert werden.
                AddDirectoryServiceRestrictions(restrictionsNode, remark.DirectoryServiceObjectRestrictions, remark.DirectoryServiceAttributeRestrictions)

                AddRegistryRestrictions(restrictionsNode, remark.RegistryRestrictions)

            End If

            ' Tags are published only when requested. Values that are not Tag instances are
            ' skipped by OfType.
            If publishRemarkTags AndAlso remark.Tags.Any Then

                Dim tagsNode As XElement

                tagsNode = <tags/>

                For Each tag As Tag In remark.Tags.Values.OfType(Of Tag)
                    tagsNode.Add(<tag><%= tag.Content %></tag>)
                Next

                remarkNode.Add(tagsNode)

            End If


            Return remarkNode

        End Function
        ''' <summary>
        ''' A warning comes before the remark starts: an offset subtracts minutes from the start
        ''' time, so a 10:00 start with offset 15 gives 09:45. A fixed date is used as given. Either
        ''' result is formatted with the remark's time specification, and any other time type
        ''' throws.
        ''' </summary>
        Private Function CreateWarning(remark As Remark, warning As Warning) As XElement

            Dim xWarning As XElement

            xWarning = <warning id=<%= warning.ID.ToString %>>
                           <startTime type=<%= remark.TimeSpecification.ToString %>><%= (Function(w As Warning, ts As TimeSpecification)
                                                                                            Dim DTString As String = Nothing

                                                                                            Select Case w.Time.Type
                                                                                                Case WarningTime.TimeType.Offset
                                                                                                    DTString = Me.GetDateTimeString(remark.TimeSpecification, remark.StartTime.AddMinutes(-DirectCast(w.Time, WarningTimeOffset).Value))
                                                                                                Case WarningTime.TimeType.Date
                                                                                                    DTString = Me.GetDateTimeString(remark.TimeSpecification, DirectCast(w.Time, WarningTimeDate).Value)
                                                                                                Case Else
                                                                                                    Throw New Exception("Invalid TimeType!")
                                                                                            End Select

                                                                                            Return DTString
                                                                                        End Function)(warning, remark.TimeSpecification) %></startTime>
                           <presentationType><%= warning.PresentationType.ToString %></presentationType>
                           <message/>
                       </warning>

            'Message
            CreateLocalizedRichTextString(xWarning.<message>.First, warning.Message)

            Return xWarning
        End Function
        ''' <summary>
        ''' A status update comes after the start: offsets add minutes, so a 10:00 start with offset
        ''' 15 gives 10:15. Otherwise it works like CreateWarning.
        ''' </summary>
        Private Function CreateStatusUpdate(remark As Remark, statusUpdate As StatusUpdate) As XElement

            Dim xStatusUpdate As XElement

            xStatusUpdate = <statusUpdate id=<%= statusUpdate.ID.ToString %>>
                                <startTime type=<%= remark.TimeSpecification.ToString %>><%= (Function(u As StatusUpdate, ts As TimeSpecification)
                                                                                                 Dim DTString As String = Nothing

                                                                                                 Select Case u.Time.Type
                                                                                                     Case StatusUpdateTime.TimeType.Offset
                                                                                                         DTString = Me.GetDateTimeString(remark.TimeSpecification, remark.StartTime.AddMinutes(DirectCast(u.Time, StatusUpdateTimeOffset).Value))
                                                                                                     Case StatusUpdateTime.TimeType.Date
                                                                                                         DTString = Me.GetDateTimeString(remark.TimeSpecification, DirectCast(u.Time, StatusUpdateTimeDate).Value)
                                                                                                     Case Else
                                                                                                         Throw New Exception("Invalid TimeType!")
                                                                                                 End Select

                                                                                                 Return DTString
                                                                                             End Function)(statusUpdate, remark.TimeSpecification) %></startTime>
                                <presentationType><%= statusUpdate.PresentationType.ToString %></presentationType>
                                <message/>
                            </statusUpdate>

            'Message
            CreateLocalizedRichTextString(xStatusUpdate.<message>.First, statusUpdate.Message)

            Return xStatusUpdate
        End Function
        ''' <summary>
        ''' The start time is the resolve message's own date only when its type is SpecificDate;
        ''' every other type uses the remark's end time. The message element stays empty when there
        ''' is no content.
        ''' </summary>
        Private Function CreateResolveMessage(remark As Remark, resolveMessage As ResolveMessage) As XElement

            Dim xResolveMessage As XElement

            xResolveMessage = <resolveMessage displayDuration=<%= resolveMessage.DisplayDuration.ToString %> presentationType=<%= resolveMessage.PresentationType.ToString %>>
                                  <startTime type=<%= remark.TimeSpecification.ToString %>><%= GetDateTimeString(remark.TimeSpecification, If(resolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate, resolveMessage.StartTime.Value, remark.EndTime)) %></startTime>
                                  <message/>
                                  <contentType><%= resolveMessage.ContentType.ToString %></contentType>
                              </resolveMessage>

            'Message
            If remark.ResolveMessage.Content IsNot Nothing Then
                CreateLocalizedRichTextString(xResolveMessage.<message>.First, resolveMessage.Content)
            End If

            Return xResolveMessage
        End Function
        Private Function CreateIpAddress(address As IpAddress, scope As RestrictionScope) As XElement

            Return <address scope=<%= scope.ToString %>><%= address.Value.ToString %></address>

        End Function
        ''' <summary>
        ''' Both bounds are written as stored on the range, under the given scope.
        ''' </summary>
        Private Function CreateIpAddressRange(addressRange As IpAddressRange, scope As RestrictionScope) As XElement

            Return <addressRange scope=<%= scope.ToString %>>
                       <lowerAddress><%= addressRange.LowerAddress.ToString %></lowerAddress>
                       <upperAddress><%= addressRange.UpperAddress.ToString %></upperAddress>
                   </addressRange>

        End Function
        ''' <summary>
        ''' Writes one attribute element and records its source and the attribute in the
        ''' dictionaries passed in, which are the shared fields. A new source key starts a new
        ''' attribute set. A key that is already present, for example one registered earlier by an
        ''' entity restriction, gets an attribute set created on demand. HashSet membership uses the
        ''' attribute type's equality.
        ''' </summary>
        Private Function CreateDirectoryServiceAttributeNode(attribute As Core.Attribute, scope As RestrictionScope, directoryServices As Dictionary(Of String, IDirectoryServiceSource), directoryServicesAttributes As Dictionary(Of String, HashSet(Of Core.Attribute))) As XElement

            'Root-Element der Attribut node erstellen
            Dim attributeNode As XElement

            attributeNode = <attribute scope=<%= scope.ToString %>>
                                <objectType><%= attribute.ObjectType.ToString %></objectType>
                                <name><%= attribute.AttributeName %></name>
                            </attribute>

            'Attribut-werte hinzufügen
            attributeNode.Add(CreateAttributeValue(attribute))

            ' The source attribute and the dictionary key follow the same rule as for entities, so
            ' the attribute node and the source node agree on the ID.
            If attribute.Source.IsSettingsSource AndAlso attribute.Source.SubmitDirectoryServiceInformationToClients Then
                attributeNode.SetAttributeValue("source", attribute.Source.ID.ToString)
            End If

            Dim sourceID As String = Nothing

            If attribute.Source.IsSettingsSource AndAlso attribute.Source.SubmitDirectoryServiceInformationToClients Then
                sourceID = attribute.Source.ID.ToString
            Else
                sourceID = DEFAULT_DOMAIN_SOURCE_ID
            End If

            If Not directoryServices.ContainsKey(sourceID) Then
                directoryServices.Add(sourceID, attribute.Source)
                Dim attributes As New HashSet(Of Core.Attribute)
                attributes.Add(attribute)
                directoryServicesAttributes.Add(sourceID, attributes)
            Else
                Dim directoryServiceAttributes As HashSet(Of Core.Attribute)
                If Not directoryServicesAttributes.ContainsKey(sourceID) Then
                    directoryServiceAttributes = New HashSet(Of Core.Attribute)
                    directoryServicesAttributes.Add(sourceID, directoryServiceAttributes)
                Else
                    directoryServiceAttributes = directoryServicesAttributes.Item(sourceID)
                End If
                If Not directoryServiceAttributes.Contains(attribute) Then
                    directoryServiceAttributes.Add(attribute)
                End If
            End If

            Return attributeNode

        End Function
        ''' <summary>
        ''' The comparisonType attribute is always written. For Any, or when there is no value, the
        ''' element stays empty. String values get no type attribute and write no text when empty.
        ''' Every other supported value type gets a type attribute and its text: dateTime uses the
        ''' sortable s format and binary is written as an octet string. Unknown value types throw
        ''' NotImplementedException.
        ''' </summary>
        Private Function CreateAttributeValue(attribute As Core.Attribute) As XElement

            Dim node As XElement = <value comparisonType=<%= attribute.ComparisonType.ToString %>></value>

            If attribute.ComparisonType = AttributeComparisonType.Any OrElse attribute.Value Is Nothing Then
                Return node
            End If

            Select Case True
                Case TypeOf attribute.Value Is AttributeComparisonValueString

                    Dim value As AttributeComparisonValueString = attribute.Value

                    If Not String.IsNullOrEmpty(value.Value) Then
                        node.SetValue(value.Value)
                    End If

                Case TypeOf attribute.Value Is AttributeComparisonValueBoolean

                    node.SetAttributeValue("type", "boolean")

                    Dim value As AttributeComparisonValueBoolean = attribute.Value

                    node.Add(value.Value.ToString)

                Case TypeOf attribute.Value Is AttributeComparisonValueDateTime

                    node.SetAttributeValue("type", "dateTime")

                    Dim value As AttributeComparisonValueDateTime = attribute.Value

                    node.Add(value.Value.ToString("s"))

                Case TypeOf attribute.Value Is AttributeComparisonValueInteger

                    node.SetAttributeValue("type", "integer")

                    Dim value As AttributeComparisonValueInteger = attribute.Value

                    node.Add(value.Value.ToString)

                Case TypeOf attribute.Value Is AttributeComparisonValueLong

                    node.SetAttributeValue("type", "long")

                    Dim value As AttributeComparisonValueLong = attribute.Value

                    node.Add(value.Value.ToString)

                Case TypeOf attribute.Value Is AttributeComparisonValueDecimal

                    node.SetAttributeValue("type", "decimal")

                    Dim value As AttributeComparisonValueDecimal = attribute.Value

                    node.Add(value.Value.ToString)

                Case TypeOf attribute.Value Is AttributeComparisonValueDouble

                    node.SetAttributeValue("type", "double")

                    Dim value As AttributeComparisonValueDouble = attribute.Value

                    node.Add(value.Value.ToString)

                Case TypeOf attribute.Value Is AttributeComparisonValueBinary

                    node.SetAttributeValue("type", "binary")

                    Dim value As AttributeComparisonValueBinary = attribute.Value

                    node.Add(value.ToOctetString)

                Case Else
                    Throw New NotImplementedException(attribute.Value.GetType.ToString)
            End Select

            Return node

        End Function
        ''' <summary>
        ''' Both branches use the sortable s pattern, which carries no zone offset; the
        ''' specification travels separately in the type attribute. For UTC the time is converted
        ''' first, so a local 10:00 in a UTC+2 zone is written as 08:00.
        ''' </summary>
        Private Function GetDateTimeString(timeSpecification As TimeSpecification, time As Date) As String

            If timeSpecification = TimeSpecification.UTC Then
                'Zeit als UTC speichern
                Return time.ToUniversalTime.ToString("s")
            Else
                'Zeit als lokale Zeit speichern
                Return time.ToString("s")
            End If

        End Function

        ''' <summary>
        ''' Uses the same collect-then-write scheme as network restrictions. Registry entries and
        ''' groups are collected per scope by ID, exclusions are written first, and an inclusion is
        ''' written only when its ID is not excluded.
        ''' </summary>
        Private Sub AddRegistryRestrictions(restrictionsNode As XContainer, restrictions As RestrictionCollection(Of RegistryPoolEntity))

            If restrictions.Count > 0 Then

                Dim registryNode As XElement

                registryNode = <registry/>
                restrictionsNode.Add(registryNode)

                Dim excludedRegistryEntries As New Dictionary(Of Guid, RegistryEntry)
                Dim includedRegistryEntries As New Dictionary(Of Guid, RegistryEntry)

                For Each restriction In restrictions.Values

                    If TypeOf restriction.Value Is RegistryEntry Then
                        Dim registryEntry As RegistryEntry = restriction.Value
                        AddRegistryEntryToListByScope(registryEntry, restriction.Scope, excludedRegistryEntries, includedRegistryEntries)
                    Else
                        Dim registryGroup As RegistryGroup = restriction.Value
                        AddRegistryGroupEntriesToListByScope(registryGroup, restriction.Scope, excludedRegistryEntries, includedRegistryEntries)
                    End If

                Next

                Dim scope As RestrictionScope = RestrictionScope.Exclude

                For Each registryEntry In excludedRegistryEntries.Values
                    registryNode.Add(Me.CreateRegistryEntry(registryEntry, scope))
                Next

                scope = RestrictionScope.Include

                For Each registryEntry In includedRegistryEntries.Values
                    If Not excludedRegistryEntries.ContainsKey(registryEntry.ID) Then
                        registryNode.Add(Me.CreateRegistryEntry(registryEntry, scope))
                    End If
                Next

            End If

        End Sub
        ''' <summary>
        ''' Registry groups are handled one level deep: only the group's own entries are collected.
        ''' </summary>
        Private Sub AddRegistryGroupEntriesToListByScope(registryGroup As RegistryGroup, scope As RestrictionScope, ByRef excludedRegistryEntries As Dictionary(Of Guid, RegistryEntry), ByRef includedRegistryEntries As Dictionary(Of Guid, RegistryEntry))

            With registryGroup

                For Each registryEntry In .RegistryEntries.Values

                    Me.AddRegistryEntryToListByScope(registryEntry, scope, excludedRegistryEntries, includedRegistryEntries)
                Next

            End With

        End Sub
        ''' <summary>
        ''' The first entry per ID and scope wins. An unknown scope throws NotImplementedException.
        ''' </summary>
        Private Sub AddRegistryEntryToListByScope(registryEntry As RegistryEntry, scope As RestrictionScope, ByRef excludes As Dictionary(Of Guid, RegistryEntry), ByRef includes As Dictionary(Of Guid, RegistryEntry))

            Select Case scope
                Case RestrictionScope.Exclude
                    If Not excludes.ContainsKey(registryEntry.ID) Then
                        excludes.Add(registryEntry.ID, registryEntry)
                    End If
                Case RestrictionScope.Include
                    If Not includes.ContainsKey(registryEntry.ID) Then
                        includes.Add(registryEntry.ID, registryEntry)
                    End If
                Case Else
                    Throw New NotImplementedException(scope.ToString)
            End Select

        End Sub
        ''' <summary>
        ''' Every entry writes hive and path. A value element is added only for value comparisons,
        ''' with name, type and comparison type as attributes and the formatted value as its text.
        ''' </summary>
        Private Function CreateRegistryEntry(registryEntry As RegistryEntry, scope As RestrictionScope) As XElement

            Dim node As XElement

            node = <registryEntry scope=<%= scope.ToString %>>
                       <hive><%= registryEntry.Hive %></hive>
                       <path><%= registryEntry.Path %></path>
                   </registryEntry>

            With node

                If registryEntry.ComparisonType = RegistryComparisonType.Value Then

                    Dim valueString As String = Nothing

                    ' When the comparison value's ComparisonType equals the enum's default value,
                    ' valueString stays Nothing and the value element is written without text.
                    If registryEntry.ComparisonValue.ComparisonType <> Nothing Then

                        Select Case registryEntry.ComparisonValue.Type
                            Case RegistryValueType.String, RegistryValueType.ExpandableString
                                valueString = CType(registryEntry.ComparisonValue, RegistryComparisonValueString).ToString
                            Case RegistryValueType.Binary
                                valueString = CType(registryEntry.ComparisonValue, RegistryComparisonValueBinary).ToString
                            Case RegistryValueType.DWord
                                valueString = CType(registryEntry.ComparisonValue, RegistryComparisonValueInteger).ToString
                            Case RegistryValueType.MultiString
                                ' Multi-line values have their line breaks escaped before they are
                                ' written.
                                valueString = CType(registryEntry.ComparisonValue, RegistryComparisonValueMultiLineString).ToString.EscapeLineBreaks
                            Case RegistryValueType.QWord
                                valueString = CType(registryEntry.ComparisonValue, RegistryComparisonValueLong).ToString
                            Case Else
                                valueString = CType(registryEntry.ComparisonValue, RegistryComparisonValueBinary).ToString
                        End Select

                    End If

                    .Add(<value name=<%= registryEntry.ComparisonValue.Name %> type=<%= registryEntry.ComparisonValue.Type %> comparisonType=<%= registryEntry.ComparisonValue.ComparisonType %>><%= valueString %></value>)
                End If

            End With

            Return node

        End Function

    End Class
End Namespace
