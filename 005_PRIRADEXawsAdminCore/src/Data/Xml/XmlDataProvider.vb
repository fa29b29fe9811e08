' Persists directory service sources and application groups as elements of one XML document held
' in _xmlDoc, under root/settings/directoryServices and root/applicationPool/applicationGroups.
' Each outward operation calls OpenXmlFile(False), reads or changes the tree, calls SaveXmlFile
' when it changed something, and calls CloseXmlFileIfNotAdmin in a Finally block so that step runs
' even when a lookup, cast or parse throws. Edits remove the element whose id matches and append a
' freshly built one, so an edited element moves to the end of its parent. The Create methods map
' objects to elements and the Get and Retrieve methods map them back, so both sides must agree on
' element names and value formats.
Imports System.IO
Imports System.Security
Imports System.Xml
Imports System.Xml.Linq
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.Security

Namespace Data.Xml
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region " Properties "

        ''' <summary>
        ''' The document the outward operations read and change; it is used only after OpenXmlFile
        ''' has run within the same call.
        ''' </summary>
        Private _xmlDoc As XDocument

#End Region

#Region " Directory Services "

#Region " Edit "

        ''' <summary>
        ''' Works as an upsert. If no element of the source's kind has a matching id, nothing is
        ''' removed and the new element is simply appended.
        ''' </summary>
        Friend Sub EditDirectoryService(source As IDirectoryServiceSource)
            Try
                Me.OpenXmlFile(False)

                Dim directoryServicesNode As IEnumerable(Of XElement) = _xmlDoc.Elements("root").Elements("settings").Elements("directoryServices")
                Dim existingSourceNode As XElement = Nothing
                Select Case source.Type
                    Case DirectoryServiceType.ActiveDirectory
                        ' The id attribute's Value is read directly here, so every element of this
                        ' kind must carry an id. Remove reads it through CStr instead, which
                        ' yields Nothing when the attribute is absent.
                        existingSourceNode = directoryServicesNode.Elements("activeDirectory").FirstOrDefault(Function(n) n.Attribute("id").Value = source.ID)
                    Case DirectoryServiceType.AzureActiveDirectory
                        existingSourceNode = directoryServicesNode.Elements("azureActiveDirectory").FirstOrDefault(Function(n) n.Attribute("id").Value = source.ID)
                    Case DirectoryServiceType.eDirectory
                        existingSourceNode = directoryServicesNode.Elements("eDirectory").FirstOrDefault(Function(n) n.Attribute("id").Value = source.ID)
                    Case Else
                        ' An unknown type throws before the tree is touched, so nothing is saved,
                        ' but the Finally block still runs.
                        Throw New NotImplementedException(source.Type.ToString)
                End Select

                ' Only the first match is removed; any further elements with the same id stay in
                ' place.
                If existingSourceNode IsNot Nothing Then existingSourceNode.Remove()
                ' First throws if the settings have no directoryServices element. The new element
                ' is appended after all the others.
                directoryServicesNode.First.Add(CreateDirectoryService(source))

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Explicit IDataProvider implementation that forwards to the Friend method, so callers
        ''' inside the assembly and callers through the interface share one code path.
        ''' </summary>
        Private Sub EditDirectoryService_DataStoreInterface(source As IDirectoryServiceSource) Implements IDataProvider.EditDirectoryService
            Me.EditDirectoryService(source)
        End Sub

#End Region

#Region " Remove "

        ''' <summary>
        ''' Removing an id that is not present changes nothing, but the document is still saved.
        ''' </summary>
        Friend Sub RemoveDirectoryService(source As IDirectoryServiceSource)
            Try
                Me.OpenXmlFile(False)

                Dim serviceNode As XElement
                Select Case source.Type
                    Case DirectoryServiceType.ActiveDirectory
                        serviceNode = _xmlDoc.Elements("root").Elements("settings").Elements("directoryServices").
                                            Elements("activeDirectory").FirstOrDefault(Function(ds) CStr(ds.Attribute("id")) = source.ID)
                    Case DirectoryServiceType.AzureActiveDirectory
                        serviceNode = _xmlDoc.Elements("root").Elements("settings").Elements("directoryServices").
                                            Elements("azureActiveDirectory").FirstOrDefault(Function(ds) CStr(ds.Attribute("id")) = source.ID)
                    Case DirectoryServiceType.eDirectory
                        serviceNode = _xmlDoc.Elements("root").Elements("settings").Elements("directoryServices").
                                            Elements("eDirectory").FirstOrDefault(Function(ds) CStr(ds.Attribute("id")) = source.ID)
                    Case Else
                        Throw New NotImplementedException(source.Type.ToString)
                End Select

                ' Only the first element with a matching id is removed.
                If serviceNode IsNot Nothing Then serviceNode.Remove()

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub RemoveDirectoryService_DataStoreInterface(source As IDirectoryServiceSource) Implements IDataProvider.RemoveDirectoryService
            Me.RemoveDirectoryService(source)
        End Sub

#End Region

#Region " Retrieve "

        ''' <summary>
        ''' The VB Value extension on Elements returns the first child's text, or Nothing when the
        ''' child is missing. IsNullOrEmpty therefore covers both a missing and an empty element.
        ''' For example, &lt;port&gt;636&lt;/port&gt; gives 636, and &lt;port/&gt; gives Nothing.
        ''' </summary>
        Private Function GetActiveDirectorySource(activeDirectoryNode As XElement) As IDirectoryServiceSource

            Dim port As Integer? = Nothing
            If Not String.IsNullOrEmpty(activeDirectoryNode.Elements("port").Value) Then
                port = Integer.Parse(activeDirectoryNode.Elements("port").Value)
            End If

            ' useSSL and ignoreCertificateErrors default to False when absent or empty. isDefault
            ' and submitDirectoryServiceInformationToClients are parsed without that guard, so
            ' they must be present and hold True or False. Boolean.Parse ignores case, which
            ' matches what Boolean.ToString writes.
            Return New ActiveDirectorySource(activeDirectoryNode.@id,
                                             activeDirectoryNode.Elements("server").Value,
                                             port,
                                             (Not String.IsNullOrEmpty(activeDirectoryNode.Elements("useSSL").Value) AndAlso Boolean.Parse(activeDirectoryNode.Elements("useSSL").Value)),
                                             (Not String.IsNullOrEmpty(activeDirectoryNode.Elements("ignoreCertificateErrors").Value) AndAlso Boolean.Parse(activeDirectoryNode.Elements("ignoreCertificateErrors").Value)),
                                             Me.RetrieveDirectoryServiceCredentials(activeDirectoryNode.Elements("credentials").FirstOrDefault),
                                             (activeDirectoryNode.Elements("notice").Value),
                                             (Boolean.Parse(activeDirectoryNode.Elements("isDefault").Value)),
                                             (Boolean.Parse(activeDirectoryNode.Elements("submitDirectoryServiceInformationToClients").Value)))

        End Function

        ''' <summary>
        ''' The active attribute holds the Id that CreateCertificatesNode wrote from
        ''' ActiveCertificate. It is looked up among the certificates decrypted from the same
        ''' element.
        ''' </summary>
        Private Function GetAzureActiveDirectorySource(azureActiveDirectoryNode As XElement) As IDirectoryServiceSource

            Dim activeCertificateId As String = azureActiveDirectoryNode.Elements("certificates").@active
            Dim certificates As CertificateCollection = Me.RetrieveAzureAuthenticationCertificates(azureActiveDirectoryNode)
            Dim activeCertificate As Certificate = certificates.Item(activeCertificateId)

            ' Azure sources store no server, port, SSL or credentials settings and no submit flag.
            ' Only isDefault is parsed as a Boolean, and it must be present.
            Return New AzureActiveDirectorySource(azureActiveDirectoryNode.@id,
                                             azureActiveDirectoryNode.Elements("name").Value,
                                             azureActiveDirectoryNode.Elements("tenantId").Value,
                                             azureActiveDirectoryNode.Elements("applicationId").Value,
                                                  certificates,
                                                  activeCertificate,
                                                  (azureActiveDirectoryNode.Elements("notice").Value),
                                             (Boolean.Parse(azureActiveDirectoryNode.Elements("isDefault").Value)))

        End Function

        ''' <summary>
        ''' Reads the same layout and applies the same defaulting rules as GetActiveDirectorySource.
        ''' Only the element name and the resulting class differ.
        ''' </summary>
        Private Function GetEDirectorySource(eDirectoryNode As XElement) As IDirectoryServiceSource

            Dim port As Integer? = Nothing
            If Not String.IsNullOrEmpty(eDirectoryNode.Elements("port").Value) Then
                port = Integer.Parse(eDirectoryNode.Elements("port").Value)
            End If

            Return New EDirectorySource(eDirectoryNode.@id,
                                             eDirectoryNode.Elements("server").Value,
                                             port,
                                             (Not String.IsNullOrEmpty(eDirectoryNode.Elements("useSSL").Value) AndAlso Boolean.Parse(eDirectoryNode.Elements("useSSL").Value)),
                                             (Not String.IsNullOrEmpty(eDirectoryNode.Elements("ignoreCertificateErrors").Value) AndAlso Boolean.Parse(eDirectoryNode.Elements("ignoreCertificateErrors").Value)),
                                             Me.RetrieveDirectoryServiceCredentials(eDirectoryNode.Elements("credentials").FirstOrDefault),
                                             (eDirectoryNode.Elements("notice").Value),
                                             (Boolean.Parse(eDirectoryNode.Elements("isDefault").Value)),
                                             (Boolean.Parse(eDirectoryNode.Elements("submitDirectoryServiceInformationToClients").Value)))
        End Function

        ''' <summary>
        ''' Returns Nothing when no credentials element exists, which mirrors the Create methods
        ''' omitting that element for a source without credentials. The password text written from
        ''' PasswordEncrypted is passed on exactly as stored.
        ''' </summary>
        Private Function RetrieveDirectoryServiceCredentials(credentialsNode As XElement) As DirectoryServiceCredentials
            If credentialsNode Is Nothing Then Return Nothing
            Return New DirectoryServiceCredentials(credentialsNode.Elements("username").Value, credentialsNode.Elements("password").Value)
        End Function

        ''' <summary>
        ''' Each certificate element holds one value produced by ToEncryptedBase64String in
        ''' CreateCertificatesNode. It is turned back into a Certificate and keyed by that
        ''' certificate's Id, which is the key the active attribute refers to.
        ''' </summary>
        Private Function RetrieveAzureAuthenticationCertificates(azureActiveDirectoryNode As XElement) As CertificateCollection
            Dim certificates As New CertificateCollection
            For Each node As XElement In azureActiveDirectoryNode.Elements("certificates").Elements("certificate")
                Dim crt As New Certificate(CertificateSecurity.FromEncryptedBase64String(node.Value))
                certificates.Add(crt.Id, crt)
            Next
            Return certificates
        End Function

#End Region

        ''' <summary>
        ''' DirectCast throws InvalidCastException if an object reports a Type that does not match
        ''' its actual class.
        ''' </summary>
        Private Function CreateDirectoryService(source As IDirectoryServiceSource) As XElement
            Select Case source.Type
                Case DirectoryServiceType.ActiveDirectory
                    Return Me.CreateActiveDirectorySourceElement(DirectCast(source, ActiveDirectorySource))
                Case DirectoryServiceType.AzureActiveDirectory
                    Return Me.CreateAzureActiveDirectorySourceElement(DirectCast(source, AzureActiveDirectorySource))
                Case DirectoryServiceType.eDirectory
                    Return Me.CreateEDirectorySourceElement(DirectCast(source, EDirectorySource))
                Case Else
                    Throw New NotImplementedException(source.Type.ToString)
            End Select
        End Function

        Private Function CreateActiveDirectorySourceElement(source As ActiveDirectorySource) As XElement
            ' Builds the element layout that GetActiveDirectorySource reads back. Booleans are
            ' written with ToString, so they appear as True or False.
            Dim node As XElement = <activeDirectory id=<%= source.ID %>/>
            node.Add(New XElement("server", source.Server))
            ' A port without a value is written as an empty element, which the reader turns back
            ' into Nothing.
            node.Add(New XElement("port", If(source.Port.HasValue, source.Port.Value.ToString, String.Empty)))
            node.Add(New XElement("useSSL", source.UseSSL.ToString))
            ' The stored flag is True only when SSL is on. For example, UseSSL False with
            ' IgnoreCertificateErrors True is stored as False, so the setting reads back as False.
            node.Add(New XElement("ignoreCertificateErrors", (source.UseSSL AndAlso source.IgnoreCertificateErrors).ToString))
            node.Add(New XElement("notice", source.Notice))
            node.Add(New XElement("isDefault", source.IsDefault.ToString))
            node.Add(New XElement("submitDirectoryServiceInformationToClients", source.SubmitDirectoryServiceInformationToClients.ToString))

            With node
                ' The credentials element is written only when credentials exist. The reader
                ' relies on its absence to return Nothing.
                If source.Credentials IsNot Nothing Then
                    .Add(New XElement("credentials",
                        New XElement("username", source.Credentials.Username),
                        New XElement("password", source.Credentials.PasswordEncrypted)
                        ))
                End If
            End With

            Return node
        End Function

        ''' <summary>
        ''' Writes exactly the fields GetAzureActiveDirectorySource reads. Child order does not
        ''' matter to the reader, because it looks children up by name.
        ''' </summary>
        Private Function CreateAzureActiveDirectorySourceElement(source As AzureActiveDirectorySource) As XElement
            Dim node As XElement = <azureActiveDirectory id=<%= source.ID %>/>
            node.Add(New XElement("name", source.Name))
            node.Add(New XElement("tenantId", source.TenantId))
            node.Add(New XElement("applicationId", source.ApplicationId))

            node.Add(New XElement("isDefault", source.IsDefault.ToString))
            node.Add(New XElement("notice", source.Notice))
            Dim certificatesNode As XElement = Me.CreateCertificatesNode(source)
            node.Add(certificatesNode)

            Return node
        End Function

        Private Function CreateCertificatesNode(source As AzureActiveDirectorySource) As XElement
            Const nullString As String = ""

            Dim node As XElement
            ' ActiveCertificate must not be Nothing, since its Id becomes the active attribute the
            ' reader uses to choose the active certificate.
            node = <certificates active=<%= source.ActiveCertificate.Id %>/>
            ' Adding an empty string makes the element serialize as a start and end tag pair
            ' rather than a self-closing tag, even when no certificates follow.
            node.Add(nullString)

            With node
                For Each certificate As Certificate In source.Certificates.Values
                    ' Each certificate's Value is stored as encrypted Base64 text, one certificate
                    ' element per entry in the collection.
                    Dim securedString As String = certificate.Value.ToEncryptedBase64String(True)
                    .Add(New XElement("certificate", securedString))
                Next
            End With

            Return node
        End Function

        ''' <summary>
        ''' Builds the same layout as CreateActiveDirectorySourceElement under the element name
        ''' eDirectory, which is the name EditDirectoryService and RemoveDirectoryService look up
        ''' for this type.
        ''' </summary>
        Private Function CreateEDirectorySourceElement(source As EDirectorySource) As XElement
            Dim node As XElement = <eDirectory id=<%= source.ID %>/>
            node.Add(New XElement("server", source.Server))
            node.Add(New XElement("port", If(source.Port.HasValue, source.Port.Value.ToString, String.Empty)))
            node.Add(New XElement("useSSL", source.UseSSL.ToString))
            node.Add(New XElement("ignoreCertificateErrors", (source.UseSSL AndAlso source.IgnoreCertificateErrors).ToString))
            node.Add(New XElement("notice", source.Notice))
            node.Add(New XElement("isDefault", source.IsDefault.ToString))
            node.Add(New XElement("submitDirectoryServiceInformationToClients", source.SubmitDirectoryServiceInformationToClients.ToString))

            With node
                If source.Credentials IsNot Nothing Then
                    .Add(New XElement("credentials",
                        New XElement("username", source.Credentials.Username),
                        New XElement("password", source.Credentials.PasswordEncrypted)
                        ))
                End If
            End With

            Return node
        End Function

#End Region

#Region " Application Pool "

#Region " Application Groups "

#Region " Retrieve "

        ''' <summary>
        ''' Returns an empty list when there are no applicationGroup elements. Each element is
        ''' converted by RetrieveApplicationGroup.
        ''' </summary>
        Friend Function GetApplicationGroups() As List(Of ApplicationGroup)
            Try
                Me.OpenXmlFile(False)

                ' ToList runs the lazy query inside the Try block, so every element is read before
                ' CloseXmlFileIfNotAdmin runs in the Finally block.
                Return (From g As XElement In _xmlDoc.Elements("root").Elements("applicationPool").Elements("applicationGroups").Elements("applicationGroup") Select RetrieveApplicationGroup(g)).ToList
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Private Function GetApplicationGroups_DataStoreInterface() As List(Of ApplicationGroup) Implements IDataProvider.GetApplicationGroups
            Return Me.GetApplicationGroups
        End Function

#End Region

#Region " Add "

        ''' <summary>
        ''' Ids are not checked before adding, so adding a group whose ID already exists leaves two
        ''' elements with that id. First throws if the applicationGroups element is missing.
        ''' </summary>
        Friend Sub AddApplicationGroup(applicationGroup As ApplicationGroup)
            Try
                Me.OpenXmlFile(False)

                _xmlDoc.Elements("root").Elements("applicationPool").Elements("applicationGroups").First.Add(CreateApplicationGroup(applicationGroup))

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub AddApplicationGroup_DataStoreInterface(applicationGroup As ApplicationGroup) Implements IDataProvider.AddApplicationGroup
            Me.AddApplicationGroup(applicationGroup)
        End Sub

#End Region

#Region " Edit "

        Friend Sub EditApplicationGroup(applicationGroup As ApplicationGroup)
            Try
                Me.OpenXmlFile(False)

                Dim applicationGroupsNode As IEnumerable(Of XElement) = _xmlDoc.Elements("root").Elements("applicationPool").Elements("applicationGroups")
                ' Groups are matched by comparing the id attribute with ID.ToString, the same form
                ' CreateApplicationGroup writes.
                Dim existingApplicationGroup As XElement = applicationGroupsNode.Elements("applicationGroup").FirstOrDefault(Function(a) a.@id = applicationGroup.ID.ToString)
                If existingApplicationGroup IsNot Nothing Then existingApplicationGroup.Remove()
                ' Appending after the removal gives the same result whether or not the group
                ' existed before.
                applicationGroupsNode.First.Add(CreateApplicationGroup(applicationGroup))

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub EditApplicationGroup_DataStoreInterface(applicationGroup As ApplicationGroup) Implements IDataProvider.EditApplicationGroup
            Me.EditApplicationGroup(applicationGroup)
        End Sub

#End Region

#Region " Remove "

        Friend Sub RemoveApplicationGroup(applicationGroup As ApplicationGroup)
            Try
                Me.OpenXmlFile(False)

                ' The query is lazy. It is evaluated only when FirstOrDefault asks for the first
                ' match.
                Dim applicationGroupNodes As IEnumerable(Of XElement) =
                    (From g As XElement In _xmlDoc.Elements("root").Elements("applicationPool").Elements("applicationGroups").Elements("applicationGroup")
                     Where g.@id = applicationGroup.ID.ToString)
                ' The null-conditional call skips removal when no group matches, and the document
                ' is then saved unchanged.
                applicationGroupNodes.FirstOrDefault?.Remove()

                Me.SaveXmlFile()
            Finally
                Me.CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub RemoveApplicationGroup_DataStoreInterface(applicationGroup As ApplicationGroup) Implements IDataProvider.RemoveApplicationGroup
            Me.RemoveApplicationGroup(applicationGroup)
        End Sub

#End Region

#Region " Create Element "

        ''' <summary>
        ''' Applications are stored only as reference attributes holding their IDs, not as full
        ''' application data, so each reference can only be resolved against applications stored
        ''' elsewhere.
        ''' </summary>
        Friend Function CreateApplicationGroup(applicationGroup As ApplicationGroup) As XElement
            Dim node As XElement = <applicationGroup id=<%= applicationGroup.ID.ToString %>/>

            node.Add(New XElement("name", applicationGroup.Name))
            node.Add(New XElement("description", applicationGroup.Description.EscapeLineBreaks))

            ' The empty string makes the applications element serialize as a start and end tag
            ' pair when the group has no applications.
            node.Add(New XElement("applications", ""))
            ' Refers to the applications element added just above, since it is the only child with
            ' that name on this new node.
            With node.Elements("applications").First
                For Each application As Application In applicationGroup.Applications.Values
                    Dim applicationNode As XElement = <application reference=<%= application.ID.ToString %>/>
                    .Add(applicationNode)
                Next
            End With

            Return node
        End Function

#End Region

#End Region

#End Region

    End Class
End Namespace
