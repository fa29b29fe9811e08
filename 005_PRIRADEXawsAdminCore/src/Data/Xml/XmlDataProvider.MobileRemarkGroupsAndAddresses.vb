' Stores mobile remark groups and addresses in the provider's XML document `_xmlDoc`. Every
' operation follows the same pattern. It calls `OpenXmlFile(False)`, reads or changes elements
' under `root`, and calls `SaveXmlFile` only for writes. `CloseXmlFileIfNotAdmin` runs in a
' `Finally`, so a failed lookup or parse never saves but still closes. `CreateMobileRemarkGroup`
' writes a group, `RetrieveMobileRemarkGroup` reads it back, and `EditMobileRemarkGroup` updates
' it in place, so element and attribute names must stay identical across all three. The private
' `IDataProvider_` members only forward to the Friend methods.
Imports System.Net.Mail
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports HtmlAgilityPack
Imports PRIRADEX.aws.Admin.Core.Customers
Imports PRIRADEX.aws.Admin.Core.Data.SQL
Imports PRIRADEX.aws.Admin.Core.Data.Xml.FixLayouts
Imports PRIRADEX.aws.Admin.Core.Data.Xml.RemarkGroup
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Export
Imports PRIRADEX.aws.Admin.Core.My.Resources

Namespace Data.Xml
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region "Mobile Remark Groups"
#Region "Methods"

        ''' <summary>
        ''' The new group is appended without checking its id. Adding the same group twice leaves
        ''' two elements, and later edits touch only the first of them.
        ''' </summary>
        Friend Sub AddMobileRemarkGroup(ByVal remarkGroup As MobileRemarkGroup)
            Try
                OpenXmlFile(False)

                ' `First()` throws when `root` has no `remarkGroups` element. The exception skips
                ' `SaveXmlFile`, so nothing is written.
                _xmlDoc.Elements("root").Elements("remarkGroups").Select(Function(l) l).First.Add( _
                    CreateMobileRemarkGroup(remarkGroup))

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub IDataProvider_AddMobileRemarkGroup(ByVal remarkGroup As MobileRemarkGroup) Implements IDataProvider.AddMobileRemarkGroup
            AddMobileRemarkGroup(remarkGroup)
        End Sub

        Friend Sub EditMobileRemarkGroup(ByVal remarkGroup As MobileRemarkGroup)
            Try
                OpenXmlFile(False)

                ' The `id` attribute is compared with `Guid.ToString()`, which gives lowercase
                ' hyphenated text, so ids must be stored in that form. A group element without an
                ' `id` attribute makes `.Value` throw. No match makes `First()` throw before
                ' anything changes.
                Dim xRemarkGroup = _xmlDoc.Elements("root").Elements("remarkGroups").Elements("mobileRemarkGroup").Where(Function(rg) rg.Attribute("id").Value = remarkGroup.ID.ToString()).Select(Function(l) l).First()

                With xRemarkGroup
                    ' `permissionToken` is never rewritten here, so the encrypted token set at
                    ' creation survives every edit.
                    .@id = remarkGroup.ID.ToString()
                    .@name = remarkGroup.Name
                    .@pendingPush = remarkGroup.PendingPush.ToString()
                    ' Assigning `Value` on an element sequence sets only the first matching child.
                    ' A child that is missing from the stored group is not created.
                    .Elements("lastPublicationCustomerId").Value = remarkGroup.LastPublicationCustomerId
                    .Elements("description").Value = remarkGroup.Description.EscapeLineBreaks()
                    ' A missing date is stored as an empty string, which
                    ' `RetrieveMobileRemarkGroup` turns back into `Nothing`. A set date is written
                    ' in the sortable `"s"` pattern `yyyy-MM-ddTHH:mm:ss`.
                    .Elements("creationDate").Value = If(remarkGroup.CreationDate Is Nothing, String.Empty, remarkGroup.CreationDate.Value.ToString("s"))
                    .Elements("modificationDate").Value = If(remarkGroup.ModificationDate Is Nothing, String.Empty, remarkGroup.ModificationDate.Value.ToString("s"))
                    ' `Nothing` means no limit and is stored as the literal `"Infinity"`. A limit
                    ' of 250 is stored as `"250"`, and reading parses it back with `Int32.Parse`.
                    .Elements("remarkSettings").Elements("maximumReasonLength").Value = If(remarkGroup.RemarkReasonMaximumLength Is Nothing, "Infinity", remarkGroup.RemarkReasonMaximumLength.ToString())
                    ' `Boolean.ToString()` writes `"True"`/`"False"`, while creation embeds the
                    ' Boolean and LINQ to XML writes `"true"`/`"false"`. `Boolean.Parse` in the
                    ' reader accepts both.
                    .Elements("remarkSettings").Elements("includeNewRemarksInWebOutput").Value = remarkGroup.IncludeNewRemarksInWebOutput.ToString()
                    ' Each confirmation flag is stored as its own attribute. For example,
                    ' `Affected` or `Read` gives `affected="True"`, `displayed="False"` and
                    ' `read="True"`.
                    .Elements("confirmation").@affected = remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Affected).ToString()
                    .Elements("confirmation").@displayed = remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Displayed).ToString()
                    .Elements("confirmation").@read = remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Read).ToString()
                    .Elements("confirmation").Elements("webServiceUrl").Value = If(remarkGroup.ReadingConfirmationServiceUrl IsNot Nothing, remarkGroup.ReadingConfirmationServiceUrl.ToString(), String.Empty)
                    .Elements("publicClientAccessLocation").Value = remarkGroup.PublicClientAccessLocation.ToString()

                    ' The endpoint list is rebuilt rather than merged. The old element is removed,
                    ' and the new one is appended as the group's last child. `First()` throws if
                    ' the group has no `exportEndpoints` element.
                    .Elements("exportEndpoints").First().Remove()
                    Dim xNewEndpointsList As New XElement("exportEndpoints")
                    ' The empty text node makes the element non-empty, so an endpoint list with no
                    ' entries is written with an end tag instead of as a self-closing element.
                    xNewEndpointsList.Add("")
                    For Each exportEndpoint In remarkGroup.Endpoints.Values
                        xNewEndpointsList.Add(CreateEndpoint(exportEndpoint))
                    Next
                    .Add(xNewEndpointsList)

                    ' Any existing template reference is dropped first, so setting
                    ' `DefaultTemplate` to `Nothing` clears it. Only the template's id is stored,
                    ' never its content.
                    .Elements("remarkSettings").Elements("defaultTemplate").Remove()
                    If remarkGroup.DefaultTemplate IsNot Nothing Then
                        .Elements("remarkSettings").First().Add(<defaultTemplate reference=<%= remarkGroup.DefaultTemplate.ID.ToString() %>/>)
                    End If

                    ' Only edits set `lastUpdate`. A group that was added but never edited has no
                    ' such attribute, and the reader passes `Nothing` for it.
                    .@lastUpdate = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
                End With

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub IDataProvider_EditMobileRemarkGroup(ByVal remarkGroup As MobileRemarkGroup) Implements IDataProvider.EditMobileRemarkGroup
            EditMobileRemarkGroup(remarkGroup)
        End Sub

        ''' <summary>
        ''' Both `CreationDate` and `ModificationDate` must have values here, because `.Value` on an
        ''' empty nullable throws. The permission token is encrypted only in this function. The
        ''' empty `remarks`, `archivedRemarks` and `removedRemarks` containers give later remark
        ''' code a place to add children.
        ''' </summary>
        Private Function CreateMobileRemarkGroup(ByVal remarkGroup As MobileRemarkGroup) As XElement
            Dim xRemarkGroup = <mobileRemarkGroup id=<%= remarkGroup.ID.ToString() %>
                                   name=<%= remarkGroup.Name %>
                                   pendingPush=<%= remarkGroup.PendingPush.ToString() %>
                                   permissionToken=<%= Security.SensitiveDataSecurity.Encrypt(remarkGroup.PermissionToken.ToString(), False, Base64Type.Standard) %>>
                                   <lastPublicationCustomerId><%= remarkGroup.LastPublicationCustomerId %></lastPublicationCustomerId>
                                   <description><%= remarkGroup.Description.EscapeLineBreaks() %></description>
                                   <creationDate><%= remarkGroup.CreationDate.Value.ToString("s") %></creationDate>
                                   <modificationDate><%= remarkGroup.ModificationDate.Value.ToString("s") %></modificationDate>
                                   <publicClientAccessLocation><%= remarkGroup.PublicClientAccessLocation.ToString() %></publicClientAccessLocation>
                                   <remarkSettings>
                                       <maximumReasonLength><%= If(remarkGroup.RemarkReasonMaximumLength Is Nothing, "Infinity", remarkGroup.RemarkReasonMaximumLength.ToString()) %></maximumReasonLength>
                                       <includeNewRemarksInWebOutput><%= remarkGroup.IncludeNewRemarksInWebOutput %></includeNewRemarksInWebOutput>
                                   </remarkSettings>
                                   <confirmation affected=<%= remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Affected) %>
                                       displayed=<%= remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Displayed) %>
                                       read=<%= remarkGroup.RequiredConfirmation.HasFlag(ConfirmationType.Read) %>>
                                       <webServiceUrl><%= If(remarkGroup.ReadingConfirmationServiceUrl IsNot Nothing, remarkGroup.ReadingConfirmationServiceUrl.ToString(), String.Empty) %></webServiceUrl>
                                   </confirmation>
                                   <remarks/>
                                   <archivedRemarks/>
                                   <removedRemarks/>
                               </mobileRemarkGroup>

            ' The template reference goes inside `remarkSettings`, the same place that
            ' `EditMobileRemarkGroup` and `RetrieveMobileRemarkGroup` look for it.
            If remarkGroup.DefaultTemplate IsNot Nothing Then
                xRemarkGroup.Elements("remarkSettings").First().Add(
                    <defaultTemplate reference=<%= remarkGroup.DefaultTemplate.ID.ToString() %>/>)
            End If

            ' The endpoint list is appended last, matching where `EditMobileRemarkGroup` re-adds
            ' it. With no endpoints, it serializes as a self-closing element.
            Dim xEndpointList As New XElement("exportEndpoints")

            For Each exportEndpoint In remarkGroup.Endpoints.Values
                xEndpointList.Add(CreateEndpoint(exportEndpoint))
            Next

            xRemarkGroup.Add(xEndpointList)

            Return xRemarkGroup
        End Function

        ''' <summary>
        ''' This function is the inverse of `CreateMobileRemarkGroup`. It throws when `id`,
        ''' `pendingPush` or `permissionToken` is missing or malformed. `publicClientAccessLocation`
        ''' must parse as an absolute URI, because `New Uri` on a relative string throws. A blank
        ''' `webServiceUrl` becomes `Nothing`.
        ''' </summary>
        Private Function RetrieveMobileRemarkGroup(ByVal remarkGroup As XElement) As MobileRemarkGroup
            ' An empty date element yields `Nothing`. Otherwise `DateTime.Parse` reads the `"s"`
            ' text written by the create and edit methods.
            Dim creationDate As DateTime? = If(String.IsNullOrEmpty(remarkGroup.Elements("creationDate").Value), _
                                               New DateTime?, _
                                               DateTime.Parse(remarkGroup.Elements("creationDate").Value))
            Dim modificationDate As DateTime? = If(String.IsNullOrEmpty(remarkGroup.Elements("modificationDate").Value), _
                                               New DateTime?, _
                                               DateTime.Parse(remarkGroup.Elements("modificationDate").Value))

            ' A missing `defaultTemplate` element means the group has no default template. When
            ' the element exists, its `reference` attribute must hold a GUID.
            Dim xDefaultTemplate = remarkGroup.Elements("remarkSettings").Elements("defaultTemplate").FirstOrDefault()

            Return New MobileRemarkGroup( _
                New Guid(remarkGroup.@id), _
                remarkGroup.@name, _
                Boolean.Parse(remarkGroup.@pendingPush), _
                creationDate, _
                modificationDate, _
                remarkGroup.Elements("description").Value.UnescapeLineBreaks(), _
                GetEndpoints(remarkGroup.Elements("exportEndpoints").First()), _
                New Uri(remarkGroup.Elements("publicClientAccessLocation").Value.Trim()), _
                XmlRemarkDataProcessor.GetConfirmationType(remarkGroup.Elements("confirmation").FirstOrDefault), _
                If(String.IsNullOrWhiteSpace(remarkGroup.Elements("confirmation").Elements("webServiceUrl").Value),
                         Nothing,
                         New Uri(remarkGroup.Elements("confirmation").Elements("webServiceUrl").Value.Trim())), _
                New Guid(Security.SensitiveDataSecurity.Decrypt(remarkGroup.@permissionToken)), _
                remarkGroup.Elements("lastPublicationCustomerId").Value.Trim(), _
                Boolean.Parse(remarkGroup.Elements("remarkSettings").Elements("includeNewRemarksInWebOutput").Value), _
                If(Not remarkGroup.Elements("remarkSettings").Elements("maximumReasonLength").Value.Equals("Infinity"),
                    Int32.Parse(remarkGroup.Elements("remarkSettings").Elements("maximumReasonLength").Value),
                    New Int32?()),
                If(xDefaultTemplate Is Nothing, Nothing, GetRemarkTemplateReference(New Guid(xDefaultTemplate.@reference))), _
                remarkGroup.@lastUpdate)
        End Function

#End Region
#End Region


#Region "Addresses"
#Region "Methods"

        ''' <summary>
        ''' Only reads the document and never calls `SaveXmlFile`. Each call builds a new list from
        ''' the current document.
        ''' </summary>
        Friend Function GetAddresses() As List(Of Address)
            Try
                OpenXmlFile(False)

                ' Only an attribute valued exactly "true" hides an address. Any other value,
                ' including "True", stays listed.
                Return _xmlDoc.Elements("root").Elements("addressPool").Elements("addresses").Elements("address").Where( _
                    Function(a) Not a.Attributes().Any(Function(s) s.Name = "deprecated" AndAlso s.Value = "true") _
                        ).Select(Function(a) RetrieveAddress(a)).ToList
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Private Function IDataProvider_GetAddresses() As List(Of Address) Implements IDataProvider.GetAddresses
            Return GetAddresses()
        End Function

        ''' <summary>
        ''' The address is appended to the first `addresses` element without a duplicate-id check.
        ''' `First()` throws when that container is missing.
        ''' </summary>
        Friend Sub AddAddress(ByVal address As Address)
            Try
                OpenXmlFile(False)

                _xmlDoc.Elements("root").Elements("addressPool").Elements("addresses").First().Add( _
                    CreateAddress(address))

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub IDataProvider_AddAddress(ByVal address As Address) Implements IDataProvider.AddAddress
            AddAddress(address)
        End Sub

        ''' <summary>
        ''' The matching element is replaced with a fresh one built by `CreateAddress`, at the same
        ''' position, so nothing from the old element is kept.
        ''' </summary>
        Friend Sub EditAddress(ByVal address As Address)
            Try
                OpenXmlFile(False)

                ' The element is found by the address id. Deprecated entries are searched too,
                ' unlike in GetAddresses. First() throws when nothing matches.
                _xmlDoc.Elements("root").Elements("addressPool").Elements("addresses").Elements("address").Where( _
                    Function(a) a.@id = address.ID.ToString()).First().ReplaceWith(CreateAddress(address))

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub IDataProvider_EditAddress(ByVal address As Address) Implements IDataProvider.EditAddress
            EditAddress(address)
        End Sub

        ''' <summary>
        ''' Only the first element with the id is removed. Any later duplicates with the same id
        ''' stay in the file.
        ''' </summary>
        Friend Sub RemoveAddress(ByVal address As Address)
            Try
                OpenXmlFile(False)

                ' An address with no element of its id is a no-op, but the file is still saved.
                _xmlDoc.Elements("root").Elements("addressPool").Elements("addresses").Elements("address").Where( _
                    Function(a) a.@id = address.ID.ToString()).FirstOrDefault()?.Remove()

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Private Sub IDataProvider_RemoveAddress(ByVal address As Address) Implements IDataProvider.RemoveAddress
            RemoveAddress(address)
        End Sub

#End Region
#End Region

    End Class

End Namespace
