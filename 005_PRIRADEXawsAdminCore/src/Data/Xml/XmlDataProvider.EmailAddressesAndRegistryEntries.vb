' Reads and writes attribute groups, email addresses, email address groups, registry entries and
' registry groups in the XML document held in _xmlDoc, each kind under its own pool section below
' the root element. Every Get, Add, Edit and Remove method follows the same order:
' OpenXmlFile(False), query or change the elements, SaveXmlFile for changes, and
' CloseXmlFileIfNotAdmin in a Finally block so the close runs even when a step throws. The Create
' functions turn a domain object into the element layout that the matching Get or Retrieve code
' parses back. Group elements hold only their members' ids as reference attributes, and
' descriptions are line-break escaped on write and unescaped on read.
Imports System.IO
Imports System.Xml
Imports PRIRADEX.aws.Admin.Core.WindowsServer
Imports PRIRADEX.aws.Admin.Security.Authentication
Imports PRIRADEX.aws.Admin.Security.Encryption
Imports PRIRADEX.Utils.Collections

Namespace Data.Xml

    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region " Private Declarations "

#End Region

#Region " Attribute Group Functions "

        ''' <summary>Removes an attribute group from the config file.</summary>
        ''' <param name="attributeGroup">The <see cref="AttributeGroup" /> object to remove.</param>
        Friend Sub RemoveAttributeGroup(ByVal attributeGroup As AttributeGroup) Implements IDataProvider.RemoveAttributeGroup
            Try
                OpenXmlFile(False)
                ' Elements are matched by parsing their id attribute. A matching element that
                ' lacks an id makes Attribute("id").Value throw, and a malformed id makes
                ' Guid.Parse throw, so nothing is saved.
                Dim configAttributeGroup = (From g In _xmlDoc.Elements("root").Elements("attributePool").Elements("attributeGroups").Elements("attributeGroup")
                                            Where Guid.Parse(g.Attribute("id").Value) = attributeGroup.Id).FirstOrDefault()
                ' FirstOrDefault makes removing an unknown group a no-op rather than an error.
                If configAttributeGroup IsNot Nothing Then
                    configAttributeGroup.Remove()
                End If
                ' The file is saved whether or not an element was removed.
                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>Creates an 'attributeGroup' XElement object.</summary>
        ''' <param name="attributeGroup">The attribute group to create the element for.</param>
        ''' <returns>The XElement 'attributeGroup' object.</returns>
        Friend Function CreateAttributeGroup(ByVal attributeGroup As AttributeGroup) As XElement
            ' The id attribute holds the Guid's default string form, which RetrieveAttributeGroup
            ' reads back with New Guid.
            Dim xAttributeGroup As XElement = <attributeGroup id=<%= attributeGroup.Id.ToString() %>/>
            With xAttributeGroup
                .Add(<name><%= attributeGroup.Name %></name>)
                .Add(<description><%= attributeGroup.Description.EscapeLineBreaks() %></description>)
                ' The empty attributes container is added before the loop so that
                ' Elements("attributes").First can find it for each member.
                .Add(<attributes></attributes>)

                ' Only each attribute's id goes into the group, as a reference attribute. No other
                ' attribute data is written here.
                For Each attribute As Attribute In attributeGroup.Attributes.Values
                    xAttributeGroup.Elements("attributes").First.Add(
                        <attribute reference=<%= attribute.Id.ToString() %>/>)
                Next
            End With
            Return xAttributeGroup
        End Function

        ''' <summary>Retrieves an AttributeGroup object from the config file.</summary>
        ''' <param name="attributeGroup">The XElement of the attributeGroup to retrieve.</param>
        ''' <returns>The parsed AttributeGroup object.</returns>
        Private Function RetrieveAttributeGroup(ByVal attributeGroup As XElement) As AttributeGroup
            ' New Guid throws if the id attribute is missing or malformed. Each attribute child is
            ' passed to RetrieveAttribute in document order, so members come back in the order
            ' they were written.
            Return New AttributeGroup(New Guid(attributeGroup.@id),
                                      attributeGroup.Elements("name").Value,
                                      attributeGroup.Elements("description").Value.UnescapeLineBreaks(),
                                      (From a In attributeGroup.Elements("attributes").Elements("attribute")
                                       Select RetrieveAttribute(a)).ToList())
        End Function

#End Region

#Region " Email Address Functions "

        ''' <summary>Retrieves the email addresses from the config file.</summary>
        ''' <returns>A List(Of EmailAddress) object containing the retrieved email addresses.</returns>
        Friend Function GetEmailAddresses() As List(Of EmailAddress) Implements IDataProvider.GetEmailAddresses
            Try
                OpenXmlFile(False)

                ' IsEmpty skips self-closing elements with no content, such as a bare
                ' <emailAddress id="..."/>. ToList runs the deferred query while the file is still
                ' open, before the Finally closes it. Language and timezone hold the ids written
                ' by GetLanguageId and GetTimezoneId, and they are turned back into objects here.
                Return (From o In _xmlDoc.Elements("root").Elements("emailPool").Elements("emailAddresses").Elements("emailAddress")
                        Where Not o.IsEmpty
                        Select New EmailAddress(Guid.Parse(o.Attribute("id").Value),
                                                o.Elements("name").Value,
                                                GetCulture(o.Elements("language").Value),
                                                GetTimezone(o.Elements("timezone").Value),
                                                o.Elements("description").Value.UnescapeLineBreaks(),
                                                o.Elements("value").Elements("address").Value)).ToList()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Friend Sub AddEmailAddress(ByVal emailAddress As EmailAddress) Implements IDataProvider.AddEmailAddress
            Try
                OpenXmlFile(False)

                ' The new element goes into the first emailAddresses container, and First throws
                ' if root, emailPool or emailAddresses is absent. No id check is made, so adding
                ' the same address twice leaves two elements with one id.
                _xmlDoc.Elements("root").Elements("emailPool").Elements("emailAddresses").First.Add(CreateEmailAddress(emailAddress))
                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub EditEmailAddress(ByVal emailAddress As EmailAddress) Implements IDataProvider.EditEmailAddress
            Try
                OpenXmlFile(False)

                ' First rather than FirstOrDefault: editing an id that is not in the file throws
                ' InvalidOperationException, nothing is saved, and the Finally still closes the
                ' file.
                Dim configEmailAddress = (From e In _xmlDoc.Elements("root").Elements("emailPool").Elements("emailAddresses").Elements("emailAddress")
                                          Where Guid.Parse(e.Attribute("id").Value) = emailAddress.Id).First
                ' ReplaceWith puts the rebuilt element in the old one's place, so document order
                ' is kept.
                configEmailAddress.ReplaceWith(CreateEmailAddress(emailAddress))

                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub RemoveEmailAddress(ByVal emailaddress As EmailAddress) Implements IDataProvider.RemoveEmailAddress
            Try
                OpenXmlFile(False)

                ' A missing address is ignored, but the file is still saved.
                Dim configEmailAddress = (From e In _xmlDoc.Elements("root").Elements("emailPool").Elements("emailAddresses").Elements("emailAddress")
                                          Where Guid.Parse(e.Attribute("id").Value) = emailaddress.Id).FirstOrDefault
                If configEmailAddress IsNot Nothing Then configEmailAddress.Remove()

                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' The layout written here is what GetEmailAddresses reads: name, language id, timezone id,
        ''' escaped description, and the address nested inside a value element.
        ''' </summary>
        Friend Function CreateEmailAddress(ByVal emailAddress As EmailAddress) As XElement
            Dim XEmailAddress = <emailAddress id=<%= emailAddress.Id.ToString %>/>
            With XEmailAddress
                .Add(<name><%= emailAddress.Name %></name>)
                .Add(<language><%= GetLanguageId(emailAddress.Language) %></language>)
                .Add(<timezone><%= GetTimezoneId(emailAddress.Timezone) %></timezone>)
                .Add(<description><%= emailAddress.Description.EscapeLineBreaks() %></description>)
                .Add(<value>
                         <address><%= emailAddress.Value %></address>
                     </value>)
            End With

            Return XEmailAddress
        End Function

        ''' <summary>
        ''' The lookup is by id in EmailAddresses.List, not in _xmlDoc, so it neither opens nor
        ''' closes the file.
        ''' </summary>
        Private Function GetEmailAddress(ByVal id As Guid) As EmailAddress
            Return EmailAddresses.List(id)
        End Function

#End Region

#Region " Email Address Group Functions "

        Friend Function GetEmailAddressGroups() As List(Of EmailAddressGroup) Implements IDataProvider.GetEmailAddressGroups
            Try
                OpenXmlFile(False)

                ' Each group element is converted by RetrieveEmailAddressGroup. Unlike
                ' GetEmailAddresses, empty elements are not filtered out here.
                Return (From g In _xmlDoc.Elements("root").Elements("emailPool").Elements("emailAddressGroups").Elements("emailAddressGroup")
                        Select RetrieveEmailAddressGroup(g)).ToList
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Friend Sub AddEmailAddressGroup(ByVal emailAddressGroup As EmailAddressGroup) Implements IDataProvider.AddEmailAddressGroup
            Try
                OpenXmlFile(False)

                ' The group is appended to the first emailAddressGroups container, and First
                ' throws if that container is absent.
                _xmlDoc.Elements("root").Elements("emailPool").Elements("emailAddressGroups").First.Add(CreateEmailAddressGroup(emailAddressGroup))
                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub EditEmailAddressGroup(ByVal emailAddressGroup As EmailAddressGroup) Implements IDataProvider.EditEmailAddressGroup
            Try
                OpenXmlFile(False)

                ' An unknown group id makes First throw before anything is replaced or saved.
                Dim configEmailAddressGroup = (From g In _xmlDoc.Elements("root").Elements("emailPool").Elements("emailAddressGroups").Elements("emailAddressGroup")
                                               Where Guid.Parse(g.Attribute("id").Value) = emailAddressGroup.Id).First
                configEmailAddressGroup.ReplaceWith(CreateEmailAddressGroup(emailAddressGroup))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub RemoveEmailAddressGroup(ByVal emailAddressGroup As EmailAddressGroup) Implements IDataProvider.RemoveEmailAddressGroup
            Try
                OpenXmlFile(False)

                ' Removing an absent group does nothing, but the file is still saved.
                Dim configEmailGroup = (From g In _xmlDoc.Elements("root").Elements("emailPool").Elements("emailAddressGroups").Elements("emailAddressGroup")
                                        Where Guid.Parse(g.Attribute("id").Value) = emailAddressGroup.Id).FirstOrDefault
                If configEmailGroup IsNot Nothing Then configEmailGroup.Remove()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Members are stored only as ids, in reference attributes under an emailAddresses child.
        ''' The address data itself stays in the emailAddresses pool.
        ''' </summary>
        Friend Function CreateEmailAddressGroup(ByVal emailAddressGroup As EmailAddressGroup) As XElement
            Dim XemailAddressGroup As XElement = <emailAddressGroup id=<%= emailAddressGroup.Id.ToString() %>/>

            With XemailAddressGroup
                .Add(<name><%= emailAddressGroup.Name %></name>)
                .Add(<description><%= emailAddressGroup.Description.EscapeLineBreaks() %></description>)
                .Add(<emailAddresses></emailAddresses>)

                For Each emailAddress As EmailAddress In emailAddressGroup.Addresses.Values
                    ' The container was added just above, so First always finds it.
                    XemailAddressGroup.Elements("emailAddresses").First.Add(
                        <emailAddress reference=<%= emailAddress.Id.ToString() %>/>)
                Next
            End With

            Return XemailAddressGroup
        End Function

        Private Function RetrieveEmailAddressGroup(ByVal emailAddressGroup As XElement) As EmailAddressGroup
            ' Each emailAddress reference child is handed to RetrieveEmailAddress in document
            ' order. New Guid throws on a missing or malformed id.
            Return New EmailAddressGroup(New Guid(emailAddressGroup.@id),
                                         emailAddressGroup.Elements("name").Value,
                                         emailAddressGroup.Elements("description").Value.UnescapeLineBreaks(),
                                         (From a In emailAddressGroup.Elements("emailAddresses").Elements("emailAddress")
                                          Select RetrieveEmailAddress(a)).ToList())
        End Function

#End Region

#Region " Registry Entry Functions "

        ''' <summary>
        ''' Empty registryEntry elements are skipped. The comparison type is read from the first
        ''' comparison element's type attribute with Enum.Parse, which throws on a missing attribute
        ''' or an unknown name. A value object is built from that comparison element only when it
        ''' has a value child. ToList forces the query while the file is open.
        ''' </summary>
        Friend Function GetRegistryEntries() As List(Of RegistryEntry) Implements IDataProvider.GetRegistryEntries
            Try
                OpenXmlFile(False)

                ' A comparison without a value child (a key comparison) has no comparison value.
                Return (From r In _xmlDoc.Elements("root").Elements("registryPool").Elements("registryEntries").Elements("registryEntry")
                        Where Not r.IsEmpty
                        Select New RegistryEntry(Guid.Parse(r.Attribute("id").Value),
                                                 r.Elements("name").Value,
                                                 r.Elements("description").Value.UnescapeLineBreaks(),
                                                 r.Elements("hive").Value,
                                                 r.Elements("path").Value,
                                                 CType([Enum].Parse(GetType(RegistryComparisonType), r.Elements("comparison").@type), RegistryComparisonType),
                                                 If(r.Elements("comparison").Elements("value").Any, XmlRemarkDataProcessor.GetRegistryComparisonValue(r.Elements("comparison").First), Nothing))).ToList
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Friend Sub AddRegistryEntry(ByVal registryEntry As RegistryEntry) Implements IDataProvider.AddRegistryEntry
            Try
                OpenXmlFile(False)

                ' The entry is appended to the first registryEntries container, and First throws
                ' if it is missing. Duplicate ids are not checked.
                _xmlDoc.Elements("root").Elements("registryPool").Elements("registryEntries").First.Add(CreateRegistryEntry(registryEntry))
                SaveXmlFile()


            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub EditRegistryEntry(ByVal registryEntry As RegistryEntry) Implements IDataProvider.EditRegistryEntry
            Try
                OpenXmlFile(False)

                ' Editing an entry whose id is not in the file throws from First, and nothing is
                ' saved.
                Dim configRegistryEntry = (From r In _xmlDoc.Elements("root").Elements("registryPool").Elements("registryEntries").Elements("registryEntry")
                                           Where Guid.Parse(r.Attribute("id").Value) = registryEntry.Id).First
                ' The replacement keeps the entry's position among its siblings.
                configRegistryEntry.ReplaceWith(CreateRegistryEntry(registryEntry))

                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub RemoveRegistryEntry(ByVal registryEntry As RegistryEntry) Implements IDataProvider.RemoveRegistryEntry
            Try
                OpenXmlFile(False)

                ' An absent entry is skipped, and the file is saved either way.
                Dim configRegistryEntry = (From r In _xmlDoc.Elements("root").Elements("registryPool").Elements("registryEntries").Elements("registryEntry")
                                           Where Guid.Parse(r.Attribute("id").Value) = registryEntry.Id).FirstOrDefault
                If configRegistryEntry IsNot Nothing Then configRegistryEntry.Remove()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' The comparison type attribute is written as the enum's name, which is the form
        ''' Enum.Parse in GetRegistryEntries reads back.
        ''' </summary>
        Friend Function CreateRegistryEntry(ByVal registryEntry As RegistryEntry) As XElement
            Dim xRegistryEntry = <registryEntry id=<%= registryEntry.Id.ToString %>/>
            With xRegistryEntry
                .Add(<name><%= registryEntry.Name %></name>)
                .Add(<hive><%= registryEntry.Hive %></hive>)
                .Add(<path><%= registryEntry.Path %></path>)
                .Add(<description><%= registryEntry.Description.EscapeLineBreaks() %></description>)
                .Add(<comparison type=<%= registryEntry.ComparisonType %>/>)
            End With

            ' Only a Value comparison gets a value child. For any other type the comparison
            ' element stays empty, so GetRegistryEntries finds no value child and passes Nothing.
            If registryEntry.ComparisonType = RegistryComparisonType.Value Then
                ' Content stays Nothing for the None compare type, which gives an empty value
                ' element that still carries its attributes.
                Dim content As String = Nothing
                If Not registryEntry.ComparisonValue.ComparisonType = RegistryValueComparisonType.Any Then
                    ' The value is cast to the concrete class for its type, so a type that does
                    ' not match its object throws InvalidCastException. String kinds store the raw
                    ' Value and the others store ToString.
                    Select Case registryEntry.ComparisonValue.Type
                        Case RegistryValueType.String, RegistryValueType.ExpandableString
                            content = DirectCast(registryEntry.ComparisonValue, RegistryComparisonValueString).Value
                        Case RegistryValueType.Binary
                            content = DirectCast(registryEntry.ComparisonValue, RegistryComparisonValueBinary).ToString
                        Case RegistryValueType.DWord
                            content = DirectCast(registryEntry.ComparisonValue, RegistryComparisonValueInteger).ToString
                        Case RegistryValueType.MultiString
                            ' Multi-string text is line-break escaped so its lines survive as one
                            ' text node.
                            content = DirectCast(registryEntry.ComparisonValue, RegistryComparisonValueMultiLineString).ToString.EscapeLineBreaks()
                        Case RegistryValueType.QWord
                            content = DirectCast(registryEntry.ComparisonValue, RegistryComparisonValueLong).ToString
                        Case Else
                            content = DirectCast(registryEntry.ComparisonValue, RegistryComparisonValueBinary).ToString
                    End Select
                End If
                ' The value element carries type, comparison type and name as attributes, with
                ' content as its text. When content is Nothing, no text node is added.
                Dim xComparisonValue As XElement = <value type=<%= registryEntry.comparisonvalue.Type %> comparisonType=<%= registryEntry.ComparisonValue.ComparisonType %> name=<%= registryEntry.comparisonValue.Name %>><%= content %></value>
                ' The comparison element was added above, so First always finds it.
                xRegistryEntry.Elements("comparison").First.Add(xComparisonValue)
            End If

            Return xRegistryEntry
        End Function

#End Region

#Region " Registry Group Functions "

        Friend Function GetRegistryGroups() As List(Of RegistryGroup) Implements IDataProvider.GetRegistryGroups
            Try
                OpenXmlFile(False)

                ' Each registryGroup element is converted by RetrieveRegistryGroup, with no
                ' empty-element filter.
                Return (From g In _xmlDoc.Elements("root").Elements("registryPool").Elements("registryGroups").Elements("registryGroup")
                        Select RetrieveRegistryGroup(g)).ToList
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Friend Sub AddRegistryGroup(ByVal registryGroup As RegistryGroup) Implements IDataProvider.AddRegistryGroup
            Try
                OpenXmlFile(False)

                ' The element built by CreateRegistryGroup is appended to the first registryGroups
                ' container, and First throws if that container is absent.
                _xmlDoc.Elements("root").Elements("registryPool").Elements("registryGroups").First.Add(CreateRegistryGroup(registryGroup))
                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

#End Region

    End Class

End Namespace
