Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.Collections

Namespace Data.Xml
    ''' <summary>
    ''' Settings, application information, directory services, Microsoft Teams pool, registry
    ''' groups, exported fragments, template folders and standalone remarks.
    ''' </summary>
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region " Helpers "

        ''' <summary>
        ''' The id attribute of an element written with one.
        ''' </summary>
        Private Shared Function GetUniqueIdentifierNodeValue(node As XElement) As Guid
            ' New Guid throws ArgumentNullException when the element has no id attribute and
            ' FormatException when the text is not a GUID, so callers get an exception rather than
            ' Guid.Empty.
            Return New Guid(node.@id)
        End Function

        ''' <summary>
        ''' Get-or-create for a direct child of the first settings element. Every Edit method for
        ''' settings calls ReplaceWith on the result, and ReplaceWith needs a node that has a
        ''' parent, so a missing child is first added empty and then swapped for the new content.
        ''' First() throws InvalidOperationException when the document has no root/settings element
        ''' at all.
        ''' </summary>
        Private Function GetSettingsNode(name As String) As XElement
            Dim settingsNode As XElement = _xmlDoc.<root>.<settings>.First()
            Dim node As XElement = settingsNode.Element(name)
            If node Is Nothing Then
                node = New XElement(name)
                settingsNode.Add(node)
            End If
            Return node
        End Function

        ''' <summary>
        ''' Missing or malformed text, including the Nothing that a null-conditional attribute read
        ''' yields, becomes version 0.0 instead of an exception. For example "2.4.1" gives 2.4.1,
        ''' and Nothing or "abc" gives 0.0.
        ''' </summary>
        Private Shared Function ParseVersion(value As String) As Version
            Dim result As Version = Nothing
            If Not Version.TryParse(value, result) Then result = New Version(0, 0)
            Return result
        End Function

        ''' <summary>
        ''' Boolean.TryParse ignores case and accepts "True" and "False", which is what
        ''' Boolean.ToString writes in the Edit methods. Nothing, an empty string or any other text
        ''' gives defaultValue.
        ''' </summary>
        Private Shared Function ParseBoolean(value As String, defaultValue As Boolean) As Boolean
            Dim result As Boolean
            If Boolean.TryParse(value, result) Then Return result
            Return defaultValue
        End Function

#End Region

#Region " Application Information "

        ''' <summary>
        ''' Reads the stored versions of the application and four clients, plus three flags about
        ''' remark groups, without writing. A missing applicationInformation element is tolerated
        ''' because node?.@ yields Nothing and ParseVersion turns that into 0.0.
        ''' </summary>
        Public Function GetStartupApplicationInformation() As StartupApplicationInformation Implements IDataProvider.GetStartupApplicationInformation
            Try
                ' Each public member here follows the same pattern: open the file, read or change
                ' _xmlDoc, call SaveXmlFile for writes, and call CloseXmlFileIfNotAdmin in Finally
                ' so the file is released even when parsing throws.
                OpenXmlFile(False)

                Dim node As XElement = _xmlDoc.<root>.<settings>.<applicationInformation>.FirstOrDefault()
                ' This is a sequence of remarkGroups elements, not a single element, so the
                ' queries below search all of them, and an absent element gives empty sequences
                ' and False. The last flag walks every child of remarkGroups, then its
                ' exportEndpoints children, then their outputFormat/web elements. It is True as
                ' soon as one web entry has a withWebClient value that is missing or not "true",
                ' because ParseBoolean defaults to False there.
                Dim remarkGroupsNode = _xmlDoc.<root>.<remarkGroups>

                Return New StartupApplicationInformation(ParseVersion(node?.@applicationVersion),
                                                         ParseVersion(node?.@desktopClient),
                                                         ParseVersion(node?.@mobileClient),
                                                         ParseVersion(node?.@desktopRemarksWebClient),
                                                         ParseVersion(node?.@mobileRemarksWebClient),
                                                         remarkGroupsNode.<remarkGroup>.Any(),
                                                         remarkGroupsNode.<mobileRemarkGroup>.Any(),
                                                         remarkGroupsNode.Elements().<exportEndpoints>.Elements().<outputFormat>.<web>.Any(Function(w) Not ParseBoolean(w.<withWebClient>.Value, False)))
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        ''' <summary>
        ''' The current versions are loaded before the Try, so if loading throws, the file is never
        ''' opened and nothing needs closing.
        ''' </summary>
        Public Sub UpdateApplicationInformation() Implements IDataProvider.UpdateApplicationInformation
            Dim info As ApplicationInformation = ApplicationInformation.LoadCurrentApplicationInformation()
            Try
                OpenXmlFile(False)

                ' The attribute names match what GetStartupApplicationInformation reads, and
                ' Version.ToString produces text that Version.TryParse reads back unchanged.
                ' GetSettingsNode makes sure an element exists to be replaced.
                GetSettingsNode("applicationInformation").ReplaceWith(
                    <applicationInformation applicationVersion=<%= info.ApplicationVersion.ToString() %>
                        desktopClient=<%= info.MessageDatabaseVersionDesktopClient.ToString() %>
                        mobileClient=<%= info.MessageDatabaseVersionMobileClient.ToString() %>
                        desktopRemarksWebClient=<%= info.MessageDatabaseVersionDesktopRemarksWebClient.ToString() %>
                        mobileRemarksWebClient=<%= info.MessageDatabaseVersionMobileRemarksWebClient.ToString() %>/>)

                ' Only SaveXmlFile persists the change; without it the edit stays in the in-memory
                ' _xmlDoc.
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

#End Region

#Region " Settings "

        Public Function GetExternalRecipientSettings() As ExternalRecipientSettings Implements IDataProvider.GetExternalRecipientSettings
            Try
                OpenXmlFile(False)

                Dim node As XElement = _xmlDoc.<root>.<settings>.<externalRecipients>.FirstOrDefault()
                ' Default used when the externalRecipients element or its attribute is missing or
                ' empty.
                Dim showDialog As ShowNotifyExternalRecipientsDialogAfterPublicationType = ShowNotifyExternalRecipientsDialogAfterPublicationType.OnlyIfRecipientsExist
                If Not String.IsNullOrEmpty(node?.@showNotifyDialogAfterPublication) Then
                    ' Enum.Parse is case-sensitive here, accepts the member names that
                    ' EditExternalRecipientSettings writes, and throws ArgumentException for an
                    ' unknown name.
                    showDialog = CType([Enum].Parse(GetType(ShowNotifyExternalRecipientsDialogAfterPublicationType), node.@showNotifyDialogAfterPublication), ShowNotifyExternalRecipientsDialogAfterPublicationType)
                End If

                ' If() with two arguments falls back only when the attribute is absent (Nothing).
                ' In that case the constant DEFAULT_TIMEZONE_ID is handed to GetCulture. An empty
                ' attribute string is passed on unchanged.
                Return New ExternalRecipientSettings(showDialog, GetCulture(If(node?.@recipientDefaultLanguage, DEFAULT_TIMEZONE_ID)))
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Sub EditExternalRecipientSettings(externalRecipientSettings As ExternalRecipientSettings) Implements IDataProvider.EditExternalRecipientSettings
            Try
                OpenXmlFile(False)

                ' Enum.ToString writes the member name, which is the form the Enum.Parse in
                ' GetExternalRecipientSettings expects.
                GetSettingsNode("externalRecipients").ReplaceWith(
                    <externalRecipients showNotifyDialogAfterPublication=<%= externalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType.ToString() %>
                        recipientDefaultLanguage=<%= GetLanguageId(externalRecipientSettings.RecipientDefaultLanguage) %>/>)

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Function GetEmailSettings() As EmailSettings Implements IDataProvider.GetEmailSettings
            Try
                OpenXmlFile(False)

                Dim node As XElement = _xmlDoc.<root>.<settings>.<email>.FirstOrDefault()
                If node Is Nothing Then node = <email/>

                Dim port As Integer? = Nothing
                ' EditEmailSettings writes an empty port element when there is no port, and that
                ' maps back to Nothing here. Non-numeric text makes Integer.Parse throw
                ' FormatException.
                If Not String.IsNullOrEmpty(node.<port>.Value) Then port = Integer.Parse(node.<port>.Value)

                ' Credentials exist only when the credentials element is present; this is how "no
                ' credentials" is told apart from an empty username. The password element's text
                ' is passed as it is stored.
                Dim credentialsNode As XElement = node.<credentials>.FirstOrDefault()
                Dim credentials As EmailCredentials = If(credentialsNode Is Nothing, Nothing, New EmailCredentials(credentialsNode.<username>.Value, credentialsNode.<password>.Value))

                ' useSSL defaults to False when it is missing or unreadable.
                Return New EmailSettings(node.<server>.Value, port, ParseBoolean(node.<useSSL>.Value, False), credentials, node.<senderAddress>.Value, node.<senderDisplayName>.Value)
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Sub EditEmailSettings(emailSettings As EmailSettings) Implements IDataProvider.EditEmailSettings
            Try
                OpenXmlFile(False)

                ' The whole email element is rebuilt, so any child not written here is dropped. A
                ' missing port is stored as an empty element, which GetEmailSettings reads back as
                ' Nothing.
                Dim node As XElement =
                    <email>
                        <server><%= emailSettings.Server %></server>
                        <port><%= If(emailSettings.Port.HasValue, emailSettings.Port.Value.ToString(), String.Empty) %></port>
                        <useSSL><%= emailSettings.UseSSL.ToString() %></useSSL>
                        <senderAddress><%= emailSettings.SenderAddress %></senderAddress>
                        <senderDisplayName><%= emailSettings.SenderDisplayName %></senderDisplayName>
                    </email>
                ' The credentials element is left out entirely when there are no credentials,
                ' matching the FirstOrDefault check on the read side. The password is written from
                ' PasswordEncrypted.
                If emailSettings.Credentials IsNot Nothing Then
                    node.Add(<credentials>
                                 <username><%= emailSettings.Credentials.Username %></username>
                                 <password><%= emailSettings.Credentials.PasswordEncrypted %></password>
                             </credentials>)
                End If
                ' GetSettingsNode guarantees an element to replace even on first save.
                GetSettingsNode("email").ReplaceWith(node)

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Function GetMicrosoftTeamsSettings() As MicrosoftTeamsSettings Implements IDataProvider.GetMicrosoftTeamsSettings
            ' Only the id is read while the file is open. The channel lookup below runs after the
            ' Finally has closed the file.
            Dim previewChannelId As String
            Try
                OpenXmlFile(False)
                previewChannelId = _xmlDoc.<root>.<settings>.<microsoftTeams>.@previewChannel
            Finally
                CloseXmlFileIfNotAdmin()
            End Try

            Dim previewChannel As MicrosoftTeamsChannel = Nothing
            ' A stored id that is not in MicrosoftTeamsChannels.List, for example a deleted
            ' channel, gives no preview channel instead of an error. A malformed id makes New Guid
            ' throw FormatException. The id is parsed twice, once for ContainsKey and once for the
            ' indexer.
            If Not String.IsNullOrEmpty(previewChannelId) AndAlso MicrosoftTeamsChannels.List.ContainsKey(New Guid(previewChannelId)) Then
                previewChannel = MicrosoftTeamsChannels.List(New Guid(previewChannelId))
            End If
            Return New MicrosoftTeamsSettings(previewChannel)
        End Function

        Public Sub EditMicrosoftTeamsSettings(microsoftTeamsSettings As MicrosoftTeamsSettings) Implements IDataProvider.EditMicrosoftTeamsSettings
            Try
                OpenXmlFile(False)

                Dim node As XElement = <microsoftTeams/>
                ' With no preview channel the attribute is omitted, so GetMicrosoftTeamsSettings
                ' reads Nothing and returns settings without a channel.
                If microsoftTeamsSettings.PreviewChannel IsNot Nothing Then node.SetAttributeValue("previewChannel", microsoftTeamsSettings.PreviewChannel.ID.ToString())
                GetSettingsNode("microsoftTeams").ReplaceWith(node)

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Function GetDefaultDirectoryServiceSettings() As DefaultDirectoryServiceSettings Implements IDataProvider.GetDefaultDirectoryServiceSettings
            Try
                OpenXmlFile(False)

                Dim node As XElement = _xmlDoc.<root>.<settings>.<defaultDirectoryService>.FirstOrDefault()
                ' Each of the three flags defaults to False when the element or its attribute is
                ' missing, because node?.@ yields Nothing.
                Return New DefaultDirectoryServiceSettings(ParseBoolean(node?.@considerTrustedDomains, False),
                                                           ParseBoolean(node?.@useSsl, False),
                                                           ParseBoolean(node?.@considerClientCertificates, False))
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Sub EditDefaultDirectoryServiceSettings(defaultDirectoryServiceSettings As DefaultDirectoryServiceSettings) Implements IDataProvider.EditDefaultDirectoryServiceSettings
            Try
                OpenXmlFile(False)

                ' Boolean.ToString writes "True"/"False", which ParseBoolean reads back.
                GetSettingsNode("defaultDirectoryService").ReplaceWith(
                    <defaultDirectoryService considerTrustedDomains=<%= defaultDirectoryServiceSettings.ConsiderTrustedDomains.ToString() %>
                        useSsl=<%= defaultDirectoryServiceSettings.UseSsl.ToString() %>
                        considerClientCertificates=<%= defaultDirectoryServiceSettings.ConsiderClientCertificates.ToString() %>/>)

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Without stored proxy settings the system configuration is used.
        ''' </summary>
        Public Function GetProxySettings() As ProxySettings Implements IDataProvider.GetProxySettings
            Try
                OpenXmlFile(False)
                ' Config is the fallback source here, while CreateProxySettingsNode writes None
                ' when it has no proxy. So "never saved" and "saved as empty" read back
                ' differently.
                Return RetrieveProxySettings(_xmlDoc.<root>.<settings>.First(), ProxySource.Config)
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Sub EditProxySettings(proxySettings As ProxySettings) Implements IDataProvider.EditProxySettings
            Try
                OpenXmlFile(False)
                ' The proxy element is fully regenerated from the settings object.
                GetSettingsNode("proxy").ReplaceWith(CreateProxySettingsNode(proxySettings))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Reads the "proxy" child of parentNode; an absent or empty one gives defaultSource.
        ''' </summary>
        Private Function RetrieveProxySettings(parentNode As XElement, defaultSource As ProxySource) As ProxySettings
            ' Only the first proxy child of parentNode counts; any later ones are ignored.
            Dim proxyNode As XElement = parentNode.<proxy>.FirstOrDefault()
            ' Both a missing element and a missing or empty source attribute give a proxy of
            ' defaultSource with no address, port or credentials.
            If proxyNode Is Nothing OrElse String.IsNullOrEmpty(proxyNode.@source) Then Return New ProxySettings(New Proxy(defaultSource))

            Dim source As ProxySource = CType([Enum].Parse(GetType(ProxySource), proxyNode.@source), ProxySource)
            ' Only the Specific source carries address, port and credentials. For any other source
            ' the stored children are ignored, even if present.
            If source <> ProxySource.Specific Then Return New ProxySettings(New Proxy(source))

            Dim credentialsNode As XElement = proxyNode.<credentials>.FirstOrDefault()
            ' A missing credentials element or source attribute means ProxyCredentialsSource.None.
            ' Because of the null-conditional check, credentialsNode is only dereferenced once the
            ' source is known to be present.
            Dim credentialsSource As ProxyCredentialsSource = ProxyCredentialsSource.None
            If Not String.IsNullOrEmpty(credentialsNode?.@source) Then credentialsSource = CType([Enum].Parse(GetType(ProxyCredentialsSource), credentialsNode.@source), ProxyCredentialsSource)
            ' Only Specific credentials read username and password; other sources keep just their
            ' source. For example, source="Specific" with username "u" gives
            ' ProxyCredentialsSpecific, and source="None" gives plain ProxyCredentials(None).
            Dim credentials As ProxyCredentials = If(credentialsSource = ProxyCredentialsSource.Specific,
                                                     New ProxyCredentialsSpecific(credentialsSource, credentialsNode.<username>.Value, credentialsNode.<password>.Value),
                                                     New ProxyCredentials(credentialsSource))

            Dim port As Integer? = Nothing
            ' An empty port element, as written for a missing port, stays Nothing. Otherwise
            ' Integer.Parse must succeed, for example "8080" gives 8080.
            If Not String.IsNullOrEmpty(proxyNode.<port>.Value) Then port = Integer.Parse(proxyNode.<port>.Value)

            ' Trace: <proxy source="Specific"><address>h</address><port>8080</port></proxy> with
            ' no credentials element gives ProxySpecific(Specific, "h", credentials None, 8080).
            Return New ProxySettings(New ProxySpecific(source, proxyNode.<address>.Value, credentials, port))
        End Function

        Private Function CreateProxySettingsNode(proxySettings As ProxySettings) As XElement
            ' Nothing settings, or settings without a proxy, are stored as source None and read
            ' back as None rather than as the Config default.
            Dim proxy As Proxy = If(proxySettings?.Proxy, New Proxy(ProxySource.None))
            Dim node As XElement = <proxy source=<%= proxy.Source.ToString() %>/>

            ' TryCast picks the subclass: only a ProxySpecific writes address, port and
            ' credentials children, matching the read side's check on ProxySource.Specific.
            Dim specific As ProxySpecific = TryCast(proxy, ProxySpecific)
            If specific IsNot Nothing Then
                node.Add(<address><%= specific.Address %></address>)
                ' A missing port is written as an empty element, which RetrieveProxySettings turns
                ' back into Nothing.
                node.Add(<port><%= If(specific.Port.HasValue, specific.Port.Value.ToString(), String.Empty) %></port>)
                ' Without credentials no credentials element is written, and the read side then
                ' uses source None.
                If specific.Credentials IsNot Nothing Then
                    Dim credentialsNode As XElement = <credentials source=<%= specific.Credentials.Source.ToString() %>/>
                    Dim specificCredentials As ProxyCredentialsSpecific = TryCast(specific.Credentials, ProxyCredentialsSpecific)
                    ' Only ProxyCredentialsSpecific stores username and the encrypted password;
                    ' other credential kinds keep just the source attribute.
                    If specificCredentials IsNot Nothing Then
                        credentialsNode.Add(<username><%= specificCredentials.Username %></username>)
                        credentialsNode.Add(<password><%= specificCredentials.PasswordEncrypted %></password>)
                    End If
                    node.Add(credentialsNode)
                End If
            End If

            Return node
        End Function

#End Region

#Region " Directory Services "

        Public Function GetDirectoryServices() As List(Of IDirectoryServiceSource) Implements IDataProvider.GetDirectoryServices
            Try
                OpenXmlFile(False)

                Dim result As New List(Of IDirectoryServiceSource)
                ' Children are read in document order, so the list keeps the order in which
                ' AddDirectoryService appended them.
                For Each node As XElement In _xmlDoc.<root>.<settings>.<directoryServices>.Elements()
                    ' Element names other than the three listed are skipped silently instead of
                    ' raising an error.
                    Select Case node.Name.LocalName
                        Case "activeDirectory" : result.Add(GetActiveDirectorySource(node))
                        Case "azureActiveDirectory" : result.Add(GetAzureActiveDirectorySource(node))
                        Case "eDirectory" : result.Add(GetEDirectorySource(node))
                    End Select
                Next
                Return result
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Sub AddDirectoryService(source As IDirectoryServiceSource) Implements IDataProvider.AddDirectoryService
            Try
                OpenXmlFile(False)
                ' Unlike the settings Edit methods, this does no get-or-create: First() throws
                ' when the directoryServices element is missing. The new source always goes at the
                ' end.
                _xmlDoc.<root>.<settings>.<directoryServices>.First().Add(CreateDirectoryService(source))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

#End Region

#Region " Microsoft Teams "

        Public Function GetMicrosoftTeamsChannels() As List(Of MicrosoftTeamsChannel) Implements IDataProvider.GetMicrosoftTeamsChannels
            Try
                OpenXmlFile(False)

                ' The query is lazy; ToList runs it while the file is still open, before the
                ' Finally closes it. webhookUri is optional (empty means Nothing), and description
                ' line breaks are unescaped to reverse EscapeLineBreaks on write. A missing or
                ' unknown channelType makes Enum.Parse throw.
                Return (From c In _xmlDoc.<root>.<microsoftTeamsPool>.<channels>.<channel>
                        Select New MicrosoftTeamsChannel(New Guid(c.@id),
                                                         c.<name>.Value,
                                                         If(String.IsNullOrEmpty(c.<webhookUri>.Value), Nothing, New Uri(c.<webhookUri>.Value)),
                                                         GetCulture(c.<language>.Value),
                                                         GetTimezone(c.<timezone>.Value),
                                                         c.<description>.Value.UnescapeLineBreaks(),
                                                         CType([Enum].Parse(GetType(MicrosoftTeamsChannelType), c.<channelType>.Value), MicrosoftTeamsChannelType))).ToList()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Sub AddMicrosoftTeamsChannel(teamsChannel As MicrosoftTeamsChannel) Implements IDataProvider.AddMicrosoftTeamsChannel
            Try
                OpenXmlFile(False)
                ' First() throws when the channels container is missing; the new channel is
                ' appended at the end.
                _xmlDoc.<root>.<microsoftTeamsPool>.<channels>.First().Add(CreateMicrosoftTeamsChannel(teamsChannel))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Sub EditMicrosoftTeamsChannel(teamsChannel As MicrosoftTeamsChannel) Implements IDataProvider.EditMicrosoftTeamsChannel
            Try
                OpenXmlFile(False)
                ' Replaces the channel in place, keeping its position. First() throws
                ' InvalidOperationException when no channel has that id, and the file is then not
                ' saved.
                _xmlDoc.<root>.<microsoftTeamsPool>.<channels>.<channel>.First(Function(c) New Guid(c.@id) = teamsChannel.ID).ReplaceWith(CreateMicrosoftTeamsChannel(teamsChannel))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Sub RemoveMicrosoftTeamsChannel(teamsChannel As MicrosoftTeamsChannel) Implements IDataProvider.RemoveMicrosoftTeamsChannel
            Try
                OpenXmlFile(False)
                ' Removing an unknown id does nothing through FirstOrDefault and ?., yet the file
                ' is still saved.
                _xmlDoc.<root>.<microsoftTeamsPool>.<channels>.<channel>.FirstOrDefault(Function(c) New Guid(c.@id) = teamsChannel.ID)?.Remove()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Produces the element shape that GetMicrosoftTeamsChannels reads; a missing webhook
        ''' becomes an empty element, which reads back as Nothing.
        ''' </summary>
        Private Function CreateMicrosoftTeamsChannel(teamsChannel As MicrosoftTeamsChannel) As XElement
            Return <channel id=<%= teamsChannel.ID.ToString() %>>
                       <name><%= teamsChannel.Name %></name>
                       <description><%= teamsChannel.Description.EscapeLineBreaks() %></description>
                       <webhookUri><%= If(teamsChannel.WebhookUri Is Nothing, String.Empty, teamsChannel.WebhookUri.ToString()) %></webhookUri>
                       <language><%= GetLanguageId(teamsChannel.Language) %></language>
                       <timezone><%= GetTimezoneId(teamsChannel.Timezone) %></timezone>
                       <channelType><%= teamsChannel.ChannelType.ToString() %></channelType>
                   </channel>
        End Function

        Public Function GetMicrosoftTeamsGroups() As List(Of MicrosoftTeamsGroup) Implements IDataProvider.GetMicrosoftTeamsGroups
            Try
                OpenXmlFile(False)

                ' Group channels are stored as reference ids and resolved through
                ' MicrosoftTeamsChannels.List. Unlike GetMicrosoftTeamsSettings there is no
                ' ContainsKey check, so every reference must be present in that list. Both ToList
                ' calls run while the file is open.
                Return (From g In _xmlDoc.<root>.<microsoftTeamsPool>.<groups>.<group>
                        Select New MicrosoftTeamsGroup(New Guid(g.@id),
                                                       g.<name>.Value,
                                                       g.<description>.Value.UnescapeLineBreaks(),
                                                       (From c In g.<channels>.<channel> Select MicrosoftTeamsChannels.List(New Guid(c.@reference))).ToList())).ToList()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Sub AddMicrosoftTeamsGroup(teamsGroup As MicrosoftTeamsGroup) Implements IDataProvider.AddMicrosoftTeamsGroup
            Try
                OpenXmlFile(False)
                ' First() throws when the groups container is missing; new groups are appended.
                _xmlDoc.<root>.<microsoftTeamsPool>.<groups>.First().Add(CreateMicrosoftTeamsGroup(teamsGroup))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Sub EditMicrosoftTeamsGroup(teamsGroup As MicrosoftTeamsGroup) Implements IDataProvider.EditMicrosoftTeamsGroup
            Try
                OpenXmlFile(False)
                ' Replaces the group in place; First() throws when no group has that id.
                _xmlDoc.<root>.<microsoftTeamsPool>.<groups>.<group>.First(Function(g) New Guid(g.@id) = teamsGroup.ID).ReplaceWith(CreateMicrosoftTeamsGroup(teamsGroup))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Sub RemoveMicrosoftTeamsGroup(teamsGroup As MicrosoftTeamsGroup) Implements IDataProvider.RemoveMicrosoftTeamsGroup
            Try
                OpenXmlFile(False)
                ' Removing an unknown id is a no-op, but the file is saved either way.
                _xmlDoc.<root>.<microsoftTeamsPool>.<groups>.<group>.FirstOrDefault(Function(g) New Guid(g.@id) = teamsGroup.ID)?.Remove()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Function CreateMicrosoftTeamsGroup(teamsGroup As MicrosoftTeamsGroup) As XElement
            ' Starts with an empty channels child so the loop below can fill it, and so a group
            ' without channels still has the element the read side queries.
            Dim node As XElement = <group id=<%= teamsGroup.ID.ToString() %>>
                                       <name><%= teamsGroup.Name %></name>
                                       <description><%= teamsGroup.Description.EscapeLineBreaks() %></description>
                                       <channels/>
                                   </group>
            ' Only the channel ids are stored, not the channel data; the order follows the
            ' enumeration of TeamsChannels.Values.
            For Each teamsChannel As MicrosoftTeamsChannel In teamsGroup.TeamsChannels.Values
                node.<channels>.First().Add(<channel reference=<%= teamsChannel.ID.ToString() %>/>)
            Next
            Return node
        End Function

#End Region

#Region " Pools: references "

        Private Function RetrieveAttribute(attributeReference As XElement) As Attribute
            ' The element carries only a reference attribute; GetAttribute resolves that GUID to
            ' the object.
            Return GetAttribute(New Guid(attributeReference.@reference))
        End Function

        Private Function RetrieveEmailAddress(emailAddressReference As XElement) As EmailAddress
            ' Same reference pattern as RetrieveAttribute, resolved through GetEmailAddress.
            Return GetEmailAddress(New Guid(emailAddressReference.@reference))
        End Function

        Private Function RetrieveAddress(addressElement As XElement) As Address
            Dim value As AddressValue
            ' An ipAddressRange child under value selects a range built from the lower and upper
            ' text. Otherwise the value is read as a single ipAddress, whose text is passed on
            ' even if missing.
            If addressElement.<value>.<ipAddressRange>.Any() Then
                value = New IpAddressRange(addressElement.<value>.<ipAddressRange>.<lowerAddress>.Value, addressElement.<value>.<ipAddressRange>.<upperAddress>.Value)
            Else
                value = New IpAddress(addressElement.<value>.<ipAddress>.Value)
            End If
            Return New Address(New Guid(addressElement.@id), addressElement.<name>.Value, addressElement.<description>.Value.UnescapeLineBreaks(), value)
        End Function

#End Region

#Region " Registry Groups "

        Public Sub EditRegistryGroup(registryGroup As RegistryGroup) Implements IDataProvider.EditRegistryGroup
            Try
                OpenXmlFile(False)
                ' Replaces the group in place; First() throws when no registryGroup has that id,
                ' and nothing is saved.
                _xmlDoc.<root>.<registryPool>.<registryGroups>.<registryGroup>.First(Function(g) New Guid(g.@id) = registryGroup.ID).ReplaceWith(CreateRegistryGroup(registryGroup))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Sub RemoveRegistryGroup(registryGroup As RegistryGroup) Implements IDataProvider.RemoveRegistryGroup
            Try
                OpenXmlFile(False)
                ' An unknown id is ignored, and the file is still saved.
                _xmlDoc.<root>.<registryPool>.<registryGroups>.<registryGroup>.FirstOrDefault(Function(g) New Guid(g.@id) = registryGroup.ID)?.Remove()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Function CreateRegistryGroup(registryGroup As RegistryGroup) As XElement
            ' The empty registryEntries child is always present so the loop can fill it and the
            ' read side finds it even for an empty group.
            Dim node As XElement = <registryGroup id=<%= registryGroup.ID.ToString() %>>
                                       <name><%= registryGroup.Name %></name>
                                       <description><%= registryGroup.Description.EscapeLineBreaks() %></description>
                                       <registryEntries/>
                                   </registryGroup>
            ' Only entry ids are stored, in the enumeration order of RegistryEntries.Values.
            For Each registryEntry As RegistryEntry In registryGroup.RegistryEntries.Values
                node.<registryEntries>.First().Add(<registryEntry reference=<%= registryEntry.ID.ToString() %>/>)
            Next
            Return node
        End Function

        Private Function RetrieveRegistryGroup(registryGroupNode As XElement) As RegistryGroup
            ' Entry references are resolved one by one through
            ' XmlRemarkDataProcessor.GetRegistryEntryReference; ToList makes that happen now.
            Return New RegistryGroup(New Guid(registryGroupNode.@id),
                                     registryGroupNode.<name>.Value,
                                     registryGroupNode.<description>.Value.UnescapeLineBreaks(),
                                     (From e In registryGroupNode.<registryEntries>.<registryEntry> Select XmlRemarkDataProcessor.GetRegistryEntryReference(New Guid(e.@reference))).ToList())
        End Function

#End Region

#Region " Exported External Fragments "

        Public Function GetRemarkExportedExternalFragments(remarkIdPerRemarkGroup As Dictionary(Of Guid, HashSet(Of Guid))) As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup) Implements IDataProvider.GetRemarkExportedExternalFragments
            Try
                OpenXmlFile(False)

                ' The result always has one entry per requested group, and each group one entry
                ' per requested remark id. Groups or remarks missing from the XML get an empty
                ' collection rather than being left out.
                Dim result As New Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup)
                For Each remarkGroupPair In remarkIdPerRemarkGroup
                    ' Ids are matched as text against Guid.ToString(), which is lowercase and
                    ' hyphenated, so only ids stored in that exact form are found.
                    Dim remarkGroupNode As XElement = _xmlDoc.<root>.<exportedExternalFragments>.<remarkGroup>.FirstOrDefault(Function(node) node.@id = remarkGroupPair.Key.ToString())
                    ' LastChange is Nothing when the group has no stored fragments, because
                    ' remarkGroupNode?.@lastUpdate short-circuits.
                    Dim fragmentsRemarkGroup As New ExportedExternalFragmentsRemarkGroup With {
                        .RemarkGroupId = remarkGroupPair.Key,
                        .LastChange = remarkGroupNode?.@lastUpdate,
                        .Remarks = New Dictionary(Of Guid, ExportedRemarkFragmentCollection)}

                    For Each remarkId As Guid In remarkGroupPair.Value
                        Dim fragments As New ExportedRemarkFragmentCollection()
                        ' The null-conditional makes an absent group node give Nothing here too,
                        ' so its remarks fall through to an empty collection.
                        Dim remarkFragmentsNode As XElement = remarkGroupNode?.<remarkFragments>.FirstOrDefault(Function(node) node.@id = remarkId.ToString())
                        If remarkFragmentsNode IsNot Nothing Then
                            ' Each fragment is added with ObjectSource.Loaded, marking it as
                            ' coming from storage.
                            For Each fragmentNode As XElement In remarkFragmentsNode.<exportedExternalFragment>
                                fragments.Add(RetrieveExportedRemarkFragment(fragmentNode), ObjectSource.Loaded)
                            Next
                        End If
                        ' Dictionary.Add would throw on a duplicate key, but the ids come from a
                        ' HashSet, so each is unique within its group.
                        fragmentsRemarkGroup.Remarks.Add(remarkId, fragments)
                    Next

                    ' The keys come from the input dictionary, so each group id is added once.
                    result.Add(remarkGroupPair.Key, fragmentsRemarkGroup)
                Next
                Return result
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Private Shared Function RetrieveExportedRemarkFragment(fragmentNode As XElement) As ExportedRemarkFragment
            ' contentId is optional: empty text gives Guid.Empty. lastSendDate is parsed with the
            ' invariant culture, so the stored format does not depend on the machine's culture. A
            ' missing or unknown contentType or recipient type makes Enum.Parse throw.
            Return New ExportedRemarkFragment(New Guid(fragmentNode.@id),
                                              CType([Enum].Parse(GetType(Export.Remark.RemarkExportContent), fragmentNode.<contentType>.Value), Export.Remark.RemarkExportContent),
                                              If(String.IsNullOrEmpty(fragmentNode.<contentId>.Value), Guid.Empty, New Guid(fragmentNode.<contentId>.Value)),
                                              From r In fragmentNode.<recipients>.<recipient>
                                              Select New ExternalRecipientInformation(New Guid(r.@reference),
                                                                                      Date.Parse(r.<lastSendDate>.Value, CultureInfo.InvariantCulture),
                                                                                      CType([Enum].Parse(GetType(ExternalRecipientType), r.@type), ExternalRecipientType)))
        End Function

#End Region

#Region " Remark Templates "

        Private Function CreateRemarkTemplate(template As RemarkTemplate) As XElement
            ' A new template node always gets a fresh lastUpdate stamp, which later edits compare
            ' against.
            Dim node As XElement = <template id=<%= template.ID.ToString() %> key=<%= template.Key %> lastUpdate=<%= XmlRemarkDataProcessor.GenerateLastUpdateTimestamp() %>/>
            node.Add(XmlRemarkDataProcessor.CreateTemplateNameNode(template))
            node.Add(XmlRemarkDataProcessor.CreateTemplateNoticeNode(template))
            ' Remark and mobile remark children are written only when present, matching the
            ' FirstOrDefault checks in RetrieveRemarkTemplate.
            If template.Remark IsNot Nothing Then node.Add(CreateRemark(template.Remark))
            If template.MobileRemark IsNot Nothing Then node.Add(CreateMobileRemark(template.MobileRemark))
            Return node
        End Function

        ''' <summary>
        ''' Stamps the template node; the object takes the new stamp only if it held the old one.
        ''' </summary>
        Private Sub CheckAndUpdateRemarkTemplateLastUpdate(template As RemarkTemplate, templateNode As XElement)
            ' The old stamp is kept so the object can be compared against it after the node is
            ' restamped.
            Dim previousLastUpdate As String = templateNode.@lastUpdate
            templateNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
            ' Example: node "A", object "A" means both end up with the new stamp. Node "A", object
            ' "B" means the node is restamped but the object keeps "B", so a later comparison
            ' against the node still finds the difference.
            If previousLastUpdate = template.LastUpdate Then template.LastUpdate = templateNode.@lastUpdate
        End Sub

        Private Function RetrieveRemarkTemplate(templateNode As XElement, parentFolderId As Guid) As RemarkTemplate
            ' Both remark kinds are optional; an absent child gives Nothing instead of calling the
            ' retrieve methods.
            Dim remarkNode As XElement = templateNode.<remark>.FirstOrDefault()
            Dim mobileRemarkNode As XElement = templateNode.<mobileRemark>.FirstOrDefault()
            Return New RemarkTemplate(parentFolderId,
                                      New Guid(templateNode.@id),
                                      templateNode.@key,
                                      GetTemplateName(templateNode),
                                      templateNode.<notice>.Value,
                                      If(remarkNode Is Nothing, Nothing, RetrieveRemark(remarkNode, Nothing)),
                                      If(mobileRemarkNode Is Nothing, Nothing, RetrieveMobileRemark(mobileRemarkNode, Nothing)),
                                      templateNode.@lastUpdate)
        End Function

        ''' <summary>
        ''' A folder holds its templates in a "templates" child and its subfolders as
        ''' "templateFolder" children; the "remarkTemplates" node is the root folder.
        ''' </summary>
        Private Function RetrieveRemarkTemplates(folderNode As XElement) As RemarkTemplateFolder
            ' With no remarkTemplates element, an empty root folder with no name and no notice is
            ' returned, so callers always get a tree.
            If folderNode Is Nothing Then Return New RemarkTemplateFolder(RemarkTemplates.RemarkTemplatesRootId, Nothing, Nothing, New List(Of RemarkTemplate), New List(Of RemarkTemplateFolder))

            ' The root remarkTemplates node has no id attribute and takes the fixed root id; every
            ' templateFolder node must carry a parseable id.
            Dim folderId As Guid = If(folderNode.Name.LocalName = "remarkTemplates", RemarkTemplates.RemarkTemplatesRootId, New Guid(folderNode.@id))
            Return New RemarkTemplateFolder(folderId,
                                            GetTemplateFolderName(folderNode),
                                            folderNode.<notice>.Value,
                                            (From t In folderNode.<templates>.<template> Select RetrieveRemarkTemplate(t, folderId)).ToList(),
                                            (From f In folderNode.<templateFolder> Select RetrieveRemarkTemplates(f)).ToList())
        End Function

        Private Function GetRemarkTemplateReference(id As Guid) As RemarkTemplate
            ' The template comes from the in-memory RemarkTemplates.List, not from the XML.
            Return RemarkTemplates.List.GetRemarkTemplate(id).Value
        End Function

        Private Function GetTemplateFolderNode(folderId As Guid) As XElement
            Dim remarkTemplatesNode As XElement = _xmlDoc.<root>.<remarkTemplates>.First()
            ' The root id maps to the remarkTemplates node itself, which has no id attribute to
            ' compare.
            If folderId = RemarkTemplates.RemarkTemplatesRootId Then Return remarkTemplatesNode
            ' Descendants searches folders at any depth; First() throws when no folder has the id.
            Return remarkTemplatesNode.Descendants("templateFolder").First(Function(f) New Guid(f.@id) = folderId)
        End Function

        Public Sub RemoveRemarkTemplate(template As RemarkTemplate) Implements IDataProvider.RemoveRemarkTemplate
            Try
                OpenXmlFile(False)
                Dim remarkTemplatesNode As XElement = _xmlDoc.<root>.<remarkTemplates>.First()
                ' Descendants finds the template in any folder. An unknown id removes nothing, but
                ' the timestamp is refreshed and the file saved anyway.
                remarkTemplatesNode.Descendants("template").FirstOrDefault(Function(t) New Guid(t.@id) = template.ID)?.Remove()
                CheckAndUpdateRemarkTemplatesLastUpdate(remarkTemplatesNode)
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Sub AddRemarkTemplateFolder(templateFolder As RemarkTemplateFolder, parentTemplateFolder As RemarkTemplateFolder) Implements IDataProvider.AddRemarkTemplateFolder
            Try
                OpenXmlFile(False)
                ' A Nothing parent means the root folder.
                Dim parentNode As XElement = GetTemplateFolderNode(If(parentTemplateFolder Is Nothing, RemarkTemplates.RemarkTemplatesRootId, parentTemplateFolder.ID))
                ' The new folder gets an empty templates child, which RetrieveRemarkTemplates
                ' queries; its name is stored as an attribute, not as a child element.
                parentNode.Add(<templateFolder id=<%= templateFolder.ID.ToString() %> name=<%= templateFolder.Name %>>
                                   <notice><%= templateFolder.Notice %></notice>
                                   <templates/>
                               </templateFolder>)
                CheckAndUpdateRemarkTemplatesLastUpdate(_xmlDoc.<root>.<remarkTemplates>.First())
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Sub EditRemarkTemplateFolder(templateFolder As RemarkTemplateFolder) Implements IDataProvider.EditRemarkTemplateFolder
            Try
                OpenXmlFile(False)
                Dim folderNode As XElement = GetTemplateFolderNode(templateFolder.ID)
                ' Only name and notice change; the folder's templates and subfolders stay where
                ' they are.
                folderNode.@name = templateFolder.Name
                ' SetElementValue creates the notice element when it is missing and removes it
                ' when the value is Nothing.
                folderNode.SetElementValue("notice", templateFolder.Notice)
                CheckAndUpdateRemarkTemplatesLastUpdate(_xmlDoc.<root>.<remarkTemplates>.First())
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Public Sub RemoveRemarkTemplateFolder(templateFolder As RemarkTemplateFolder) Implements IDataProvider.RemoveRemarkTemplateFolder
            Try
                OpenXmlFile(False)
                ' Removing the folder element also drops every template and subfolder nested
                ' inside it.
                _xmlDoc.<root>.<remarkTemplates>.First().Descendants("templateFolder").FirstOrDefault(Function(f) New Guid(f.@id) = templateFolder.ID)?.Remove()
                CheckAndUpdateRemarkTemplatesLastUpdate(_xmlDoc.<root>.<remarkTemplates>.First())
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' True when no template other than exceptRemarkTemplate uses the key.
        ''' </summary>
        Public Function CheckRemarkTemplateKey(remarkTemplateKey As String, exceptRemarkTemplate As RemarkTemplate) As Boolean Implements IDataProvider.CheckRemarkTemplateKey
            Try
                OpenXmlFile(False)
                ' Keys are compared ordinally and case-insensitively across all folders. Example:
                ' a stored key "Alert" makes "ALERT" unavailable, unless exceptRemarkTemplate is
                ' that same template, which lets a template keep its own key. With Nothing, any
                ' match returns False.
                Return Not _xmlDoc.<root>.<remarkTemplates>.Descendants("template").Any(
                    Function(t) String.Equals(t.@key, remarkTemplateKey, StringComparison.OrdinalIgnoreCase) AndAlso
                                (exceptRemarkTemplate Is Nothing OrElse New Guid(t.@id) <> exceptRemarkTemplate.ID))
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

#End Region

#Region " Standalone Remarks "

        Private Function RetrieveStandaloneRemark(remark As XElement) As StandaloneRemark
            ' timeout and fullscreenCountdown are optional; empty or missing text gives Nothing,
            ' and other text must parse as an integer.
            Dim timeout As Integer? = Nothing
            If Not String.IsNullOrEmpty(remark.<timeout>.Value) Then timeout = Integer.Parse(remark.<timeout>.Value)
            Dim fullscreenCountdown As Integer? = Nothing
            If Not String.IsNullOrEmpty(remark.<fullscreenCountdown>.Value) Then fullscreenCountdown = Integer.Parse(remark.<fullscreenCountdown>.Value)

            ' creationDate is optional, but modificationDate is required. Both are parsed with the
            ' current culture because no culture is given. reason and message must exist, or
            ' First() throws. showOnlyOncePerApplication uses the strict Boolean.Parse, while
            ' encryptData defaults to False.
            Return New StandaloneRemark(New Guid(remark.@id),
                                        If(String.IsNullOrEmpty(remark.<creationDate>.Value), New Date?, Date.Parse(remark.<creationDate>.Value)),
                                        Date.Parse(remark.<modificationDate>.Value),
                                        remark.<createdBy>.Value,
                                        remark.<modifiedBy>.Value,
                                        CType([Enum].Parse(GetType(RemarkStatus), remark.<status>.Value), RemarkStatus),
                                        XmlRemarkDataProcessor.GetLocalizedText(remark.<reason>.First()),
                                        XmlRemarkDataProcessor.GetLocalizedText(remark.<message>.First()),
                                        timeout,
                                        CType([Enum].Parse(GetType(KillType), remark.<applications>.@killType), KillType),
                                        remark.<applications>.<group>.Select(AddressOf RetrieveApplicationGroupReference).ToList(),
                                        remark.<applications>.<application>.Select(AddressOf RetrieveApplicationReference).ToList(),
                                        Boolean.Parse(remark.<applications>.@showOnlyOncePerApplication),
                                        ParseBoolean(remark.@encryptData, False),
                                        fullscreenCountdown,
                                        remark.<notice>.Value.UnescapeLineBreaks(),
                                        remark.@lastUpdate)
        End Function

        Public Function GetStandaloneRemark(remarkId As Guid) As StandaloneRemark Implements IDataProvider.GetStandaloneRemark
            Try
                OpenXmlFile(False)
                ' Returns Nothing for an unknown id instead of throwing.
                Dim remarkNode As XElement = _xmlDoc.<root>.<specialRemarkGroups>.<standaloneRemarks>.<standaloneRemark>.FirstOrDefault(Function(r) New Guid(r.@id) = remarkId)
                Return If(remarkNode Is Nothing, Nothing, RetrieveStandaloneRemark(remarkNode))
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Function GetStandaloneRemarks() As List(Of StandaloneRemark) Implements IDataProvider.GetStandaloneRemarks
            Try
                OpenXmlFile(False)
                ' ToList parses every remark while the file is open; one malformed remark makes
                ' the whole call throw.
                Return _xmlDoc.<root>.<specialRemarkGroups>.<standaloneRemarks>.<standaloneRemark>.Select(AddressOf RetrieveStandaloneRemark).ToList()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Public Sub AddStandaloneRemark(remark As StandaloneRemark) Implements IDataProvider.AddStandaloneRemark
            Try
                OpenXmlFile(False)
                Dim standaloneRemarksNode As XElement = _xmlDoc.<root>.<specialRemarkGroups>.<standaloneRemarks>.First()
                ' CreateStandaloneRemark stamps the new node's lastUpdate, which the object then
                ' takes over.
                Dim remarkNode As XElement = CreateStandaloneRemark(remark)
                standaloneRemarksNode.Add(remarkNode)
                ' Copying the stamp to the object lets a later EditStandaloneRemark on this object
                ' pass its change check.
                remark.LastUpdate = remarkNode.@lastUpdate
                ' The container's own stamp is refreshed on every add or edit.
                standaloneRemarksNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Refused when the stored remark was changed by another instance since it was read.
        ''' </summary>
        Public Sub EditStandaloneRemark(remark As StandaloneRemark) Implements IDataProvider.EditStandaloneRemark
            Try
                OpenXmlFile(False)
                Dim standaloneRemarksNode As XElement = _xmlDoc.<root>.<specialRemarkGroups>.<standaloneRemarks>.First()
                ' A remark not found by id is simply added below, so an edit of an unknown remark
                ' acts like an add.
                Dim remarkNode As XElement = standaloneRemarksNode.<standaloneRemark>.FirstOrDefault(Function(r) New Guid(r.@id) = remark.ID)
                If remarkNode IsNot Nothing Then
                    ' The object's stamp must equal the stored one. A mismatch means the node was
                    ' rewritten after this object was read, and the edit is refused before
                    ' anything changes.
                    If remarkNode.@lastUpdate <> remark.LastUpdate Then
                        Throw New Exceptions.DataSourceException(Exceptions.DataSourceException.ExMsg.DataItemChangedOutsideInstance, "E4A1", PRIRADEX.Utils.ExceptionHandling.ErrorSeverity.Normal, New Object() {remark.ID})
                    End If
                    ' Remove-then-append moves an edited remark to the end of the list instead of
                    ' keeping its position.
                    remarkNode.Remove()
                End If

                ' The rebuilt node gets a new stamp, and the object takes it over so it can be
                ' edited again.
                remarkNode = CreateStandaloneRemark(remark)
                standaloneRemarksNode.Add(remarkNode)
                remark.LastUpdate = remarkNode.@lastUpdate
                standaloneRemarksNode.@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

#End Region

    End Class
End Namespace
