' Stores address, address-group, attribute and attribute-group definitions in the XML tree held in
' _xmlDoc, under root/addressPool and root/attributePool. It converts between those domain objects
' and their XML elements in both directions. Every operation follows the same order:
' OpenXmlFile(False), read or change the tree, SaveXmlFile after a change, then
' CloseXmlFileIfNotAdmin in a Finally block so the close step runs even when parsing or a lookup
' throws. The Create* builders turn objects into elements and serve both the add and edit paths;
' the readers reverse that mapping. Groups store only id references, which are resolved when a
' group is read. The writer and reader must agree on optional parts: a missing type element means
' String, a missing source attribute means Nothing, and an empty value element means there is no
' comparison value.
Imports System.DirectoryServices
Imports System.DirectoryServices.Protocols
Imports System.Xml.XPath
Imports System.Security.Cryptography

Imports RestSharp

Imports PRIRADEX.aws.Admin.Core.Data.Xml.AdvancedXmlStreamReader
Imports System.Net.Mail
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Security
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports System.Runtime.Serialization.Json

Namespace Data.Xml
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region "Private Members"

#End Region

#Region "IPublicDataProvider Implementation"

#Region "Addresses"

        ''' <summary>
        ''' Builds the element for one address. The address value must be either an IpAddress or an
        ''' IpAddressRange; any other value type fails with an ArgumentException. Line breaks in the
        ''' description are escaped so the text fits in one element, and the readers reverse this
        ''' with UnescapeLineBreaks.
        ''' </summary>
        Friend Function CreateAddress(address As Address) As XElement
            Dim result = <address id=<%= address.ID.ToString() %>>
                             <name><%= address.Name %></name>
                             <description><%= address.Description.EscapeLineBreaks() %></description>
                             <value></value>
                         </address>
            ' The empty value element built above is filled with one child. A single IP address
            ' becomes ipAddress; a range becomes ipAddressRange with lowerAddress and upperAddress
            ' children.
            If TypeOf address.Value Is IpAddress Then
                result.<value>.First().Add(<ipAddress><%= DirectCast(address.Value, IpAddress).Value.ToString() %></ipAddress>)
            ElseIf TypeOf address.Value Is IpAddressRange Then
                result.<value>.First().Add(<ipAddressRange>
                                               <lowerAddress><%= DirectCast(address.Value, IpAddressRange).LowerAddress.ToString() %></lowerAddress>
                                               <upperAddress><%= DirectCast(address.Value, IpAddressRange).UpperAddress.ToString() %></upperAddress>
                                           </ipAddressRange>)
            Else
                Throw New ArgumentException("Invalid AddressValue")
            End If
            Return result
        End Function

        ''' <summary>
        ''' Resolves an address reference stored in a group by looking up its id in Addresses.List,
        ''' so group loading depends on the addresses already being available there.
        ''' </summary>
        Private Function GetAddress(id As Guid) As Address
            Return Addresses.List(id)
        End Function

#End Region

#Region "Address Groups"

        Friend Function GetAddressGroups() As List(Of AddressGroup) Implements IDataProvider.GetAddressGroups
            Try
                OpenXmlFile(False)
                ' Caches groups by id while loading, because a group can appear both at top level
                ' and as a subgroup of other groups. Each id is therefore built only once, and
                ' every parent shares the same object.
                Dim loadedGroups As New Dictionary(Of Guid, AddressGroup)
                ' A group that was already loaded as some earlier group's subgroup is returned
                ' from the cache, not built again.
                For Each groupElement In _xmlDoc.<root>.<addressPool>.<addressGroups>.<addressGroup>
                    RetrieveAddressGroup(New Guid(groupElement.@id), loadedGroups)
                Next
                Return loadedGroups.Values.ToList()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Friend Sub AddAddressGroup(addressGroup As AddressGroup) Implements IDataProvider.AddAddressGroup
            Try
                OpenXmlFile(False)
                _xmlDoc.<root>.<addressPool>.<addressGroups>.First().Add(CreateAddressGroup(addressGroup))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub EditAddressGroup(addressGroup As AddressGroup) Implements IDataProvider.EditAddressGroup
            Try
                OpenXmlFile(False)
                ' First throws if no stored group has this id, so an edit of an unknown group
                ' fails and SaveXmlFile is never reached. ReplaceWith keeps the element at its
                ' original position in the document.
                _xmlDoc.<root>.<addressPool>.<addressGroups>.<addressGroup>.Where(Function(groupElement) groupElement.@id = addressGroup.ID.ToString()).First().ReplaceWith(CreateAddressGroup(addressGroup))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub RemoveAddressGroup(addressGroup As AddressGroup) Implements IDataProvider.RemoveAddressGroup
            Try
                OpenXmlFile(False)
                Dim groupElements = _xmlDoc.<root>.<addressPool>.<addressGroups>.<addressGroup>.Where(Function(groupElement) groupElement.@id = addressGroup.ID.ToString())
                ' FirstOrDefault with ?. makes removing an unknown id a no-op instead of an error.
                ' SaveXmlFile still runs afterwards.
                groupElements.FirstOrDefault()?.Remove()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Serializes a group as its name and description plus id-only references to its member
        ''' addresses and subgroups. The full content of those members is stored in their own
        ''' elements, so this output is valid only together with them.
        ''' </summary>
        Friend Function CreateAddressGroup(addressGroup As AddressGroup) As XElement
            Dim result = <addressGroup id=<%= addressGroup.ID.ToString() %>>
                             <name><%= addressGroup.Name %></name>
                             <description><%= addressGroup.Description.EscapeLineBreaks() %></description>
                             <addresses/>
                             <groups/>
                         </addressGroup>
            Dim address As Address
            For Each address In addressGroup.Addresses.Values
                result.<addresses>.First().Add(<address reference=<%= address.ID.ToString() %>/>)
            Next
            For Each group As AddressGroup In addressGroup.Groups.Values
                result.<groups>.First().Add(<group reference=<%= group.ID.ToString() %>/>)
            Next
            Return result
        End Function

        ''' <summary>
        ''' Builds one group, resolving subgroup references recursively through the shared cache.
        ''' The nested Select calls with ToList run before loadedGroups.Add. As a result, subgroups
        ''' are cached before their parent: for A containing B, B is added first and A second.
        ''' </summary>
        Private Function RetrieveAddressGroup(groupId As Guid, loadedGroups As Dictionary(Of Guid, AddressGroup)) As AddressGroup
            Dim result As AddressGroup
            If loadedGroups.ContainsKey(groupId) Then
                result = loadedGroups(groupId)
            Else
                ' First throws when a reference names a group id that has no element in the
                ' document.
                Dim groupElement = _xmlDoc.<root>.<addressPool>.<addressGroups>.<addressGroup>.First(Function(element) element.@id = groupId.ToString())
                Dim group As New AddressGroup(groupId,
                                              groupElement.<name>.Value,
                                              groupElement.<description>.Value.UnescapeLineBreaks(),
                                              groupElement.<addresses>.<address>.Select(Function(addressElement) GetAddress(New Guid(addressElement.@reference))).ToList(),
                                              groupElement.<groups>.<group>.Select(Function(subGroupElement) RetrieveAddressGroup(New Guid(subGroupElement.@reference), loadedGroups)).ToList())
                ' Add runs only on a cache miss, and no key is added twice within one call, so Add
                ' never receives a duplicate key here.
                loadedGroups.Add(groupId, group)
                result = group
            End If
            Return result
        End Function

#End Region

#Region "Attributes"

        Friend Function GetAttributes() As List(Of Attribute) Implements IDataProvider.GetAttributes
            Try
                OpenXmlFile(False)
                ' Skips attribute elements that have no id. For each remaining element, it parses
                ' the stored enums and resolves the source before building the comparison value.
                ' The comparisonType attribute on value is required, because Enum.Parse is given
                ' its text directly.
                Return (From attributeElement In _xmlDoc.<root>.<attributePool>.<attributes>.<attribute>
                        Where attributeElement.@id IsNot Nothing
                        Let attributeType = If(attributeElement.<type>.Any(), DirectCast([Enum].Parse(GetType(Attribute.AttributeType), attributeElement.<type>.Value), Attribute.AttributeType), Attribute.AttributeType.String)
                        Let comparisonType = DirectCast([Enum].Parse(GetType(AttributeComparisonType), attributeElement.<value>.@comparisonType), AttributeComparisonType)
                        Let source = If(attributeElement.@source Is Nothing, Nothing, DirectoryServiceSources.List(attributeElement.@source))
                        Select New Attribute(New Guid(attributeElement.@id),
                                             source,
                                             attributeElement.<name>.Value,
                                             DirectCast([Enum].Parse(GetType(DirectoryService.ObjectType), attributeElement.<objectType>.Value), DirectoryService.ObjectType),
                                             attributeElement.<description>.Value.UnescapeLineBreaks(),
                                             attributeElement.<attributeName>.Value,
                                             GetComparisonValue(attributeElement, source, attributeType, comparisonType),
                                             comparisonType,
                                             attributeType)).ToList()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        ''' <summary>
        ''' Turns the stored value text into the typed comparison object chosen by attributeType.
        ''' The Parse calls use the current culture with no explicit format, just as the writer
        ''' formats with ToString(). Text written under one culture setting is therefore read back
        ''' under the same assumption.
        ''' </summary>
        Private Function GetComparisonValue(attributeElement As XElement, source As IDirectoryServiceSource, attributeType As Attribute.AttributeType, comparisonType As AttributeComparisonType) As AttributeComparisonValue
            Dim result As AttributeComparisonValue
            ' Comparison type Any always yields a Nothing value, whatever the stored text or
            ' attribute type.
            If comparisonType = AttributeComparisonType.Any Then
                result = Nothing
            Else
                Dim value As String = attributeElement.<value>.Value
                Select Case attributeType
                    Case Attribute.AttributeType.Boolean
                        result = New AttributeComparisonValueBoolean(Boolean.Parse(value))
                    ' GeneralizedTime and DateTime share one value class and differ only in the
                    ' Boolean flag passed with the parsed date.
                    Case Attribute.AttributeType.GeneralizedTime
                        result = New AttributeComparisonValueDateTime(DateTime.Parse(value), True)
                    Case Attribute.AttributeType.DateTime
                        result = New AttributeComparisonValueDateTime(DateTime.Parse(value), False)
                    Case Attribute.AttributeType.Integer
                        result = New AttributeComparisonValueInteger(Integer.Parse(value))
                    Case Attribute.AttributeType.Decimal
                        result = New AttributeComparisonValueDecimal(Decimal.Parse(value))
                    Case Attribute.AttributeType.Double
                        result = New AttributeComparisonValueDouble(Double.Parse(value))
                    Case Attribute.AttributeType.LargeInteger
                        ' For the listed attribute names, the stored value has its remainder
                        ' modulo 10000000 removed. For example, 133000000012345678 becomes
                        ' 133000000010000000. VB Mod keeps the sign of the dividend, so a negative
                        ' value such as -15000001 moves toward zero and becomes -10000000.
                        Dim largeValue As Long = Long.Parse(value)
                        Dim isDateTime As Boolean = False
                        ' A missing source attribute (Nothing) is treated the same as an Active
                        ' Directory source. The lookup uses the directory attribute name.
                        If source Is Nothing OrElse source.Type = DirectoryServiceType.ActiveDirectory Then
                            If ActiveDirectorySource.LARGE_INTEGER_AS_DATETIME_ATTRIBUTES.Contains(attributeElement.<attributeName>.Value) Then
                                isDateTime = True
                                largeValue = largeValue - largeValue Mod 10000000L
                            End If
                        End If
                        result = New AttributeComparisonValueLong(largeValue, isDateTime)
                    ' OctetString and Binary values stay in their stored string form and are
                    ' passed as text to the binary value class.
                    Case Attribute.AttributeType.OctetString, Attribute.AttributeType.Binary
                        result = New AttributeComparisonValueBinary(value)
                    ' The String type and any type not listed above fall back to a plain string
                    ' comparison value.
                    Case Else
                        result = New AttributeComparisonValueString(value)
                End Select
            End If
            Return result
        End Function

        Friend Sub AddAttribute(attribute As Attribute) Implements IDataProvider.AddAttribute
            Try
                OpenXmlFile(False)
                _xmlDoc.<root>.<attributePool>.<attributes>.First().Add(CreateAttribute(attribute))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub EditAttribute(attribute As Attribute) Implements IDataProvider.EditAttribute
            Try
                OpenXmlFile(False)
                _xmlDoc.<root>.<attributePool>.<attributes>.<attribute>.Where(Function(attributeElement) attributeElement.@id = attribute.ID.ToString()).First().ReplaceWith(CreateAttribute(attribute))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub RemoveAttribute(attribute As Attribute) Implements IDataProvider.RemoveAttribute
            Try
                OpenXmlFile(False)
                Dim attributeElements = _xmlDoc.<root>.<attributePool>.<attributes>.<attribute>.Where(Function(attributeElement) attributeElement.@id = attribute.ID.ToString())
                attributeElements.FirstOrDefault()?.Remove()
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Builds the element for an attribute. The type child and the source attribute are written
        ''' only when needed, so the reader has to apply the matching defaults. Source must not be
        ''' Nothing here, because its IsSettingsSource flag is read.
        ''' </summary>
        Friend Function CreateAttribute(attribute As Attribute) As XElement
            Dim result = <attribute id=<%= attribute.ID.ToString() %>>
                             <name><%= attribute.Name %></name>
                             <objectType><%= attribute.ObjectType.ToString() %></objectType>
                             <description><%= attribute.Description.EscapeLineBreaks() %></description>
                             <attributeName><%= attribute.AttributeName %></attributeName>
                         </attribute>
            If attribute.Type <> Attribute.AttributeType.String Then
                result.Add(<type><%= attribute.Type.ToString() %></type>)
            End If
            Dim valueElement As XElement = CreateAttributeValue(attribute)
            result.Add(valueElement)
            ' Only settings-backed sources are stored by id. Without the attribute, GetAttributes
            ' reads the source back as Nothing, and GetComparisonValue then handles large integers
            ' as it does for Active Directory.
            If attribute.Source.IsSettingsSource Then
                result.SetAttributeValue("source", attribute.Source.ID.ToString())
            End If
            Return result
        End Function

        ''' <summary>
        ''' Always returns a value element whose comparisonType attribute is set. Its text is filled
        ''' in only when there is a typed value to write.
        ''' </summary>
        Private Function CreateAttributeValue(attribute As Attribute) As XElement
            Dim result As XElement
            Dim valueElement = <value comparisonType=<%= attribute.ComparisonType.ToString() %>></value>
            ' Comparison type Any, or a value of Nothing, produces an empty value element with
            ' only the comparisonType attribute.
            If attribute.ComparisonType = AttributeComparisonType.Any OrElse attribute.Value Is Nothing Then
                result = valueElement
            Else
                If TypeOf attribute.Value Is AttributeComparisonValueString Then
                    Dim stringValue = DirectCast(attribute.Value, AttributeComparisonValueString)
                    ' An empty or Nothing string leaves the element empty. On reading, the
                    ' element's Value is then the empty string.
                    If Not String.IsNullOrEmpty(stringValue.Value) Then
                        valueElement.SetValue(stringValue.Value)
                    End If
                ElseIf TypeOf attribute.Value Is AttributeComparisonValueBoolean Then
                    Dim booleanValue = DirectCast(attribute.Value, AttributeComparisonValueBoolean)
                    valueElement.SetValue(booleanValue.Value.ToString())
                ElseIf TypeOf attribute.Value Is AttributeComparisonValueDateTime Then
                    Dim dateTimeValue = DirectCast(attribute.Value, AttributeComparisonValueDateTime)
                    ' The "s" format writes a sortable date and time without fractional seconds or
                    ' an offset, and DateTime.Parse reads that form back.
                    valueElement.SetValue(dateTimeValue.Value.ToString("s"))
                ElseIf TypeOf attribute.Value Is AttributeComparisonValueInteger Then
                    Dim integerValue = DirectCast(attribute.Value, AttributeComparisonValueInteger)
                    valueElement.SetValue(integerValue.Value.ToString())
                ElseIf TypeOf attribute.Value Is AttributeComparisonValueDecimal Then
                    Dim decimalValue = DirectCast(attribute.Value, AttributeComparisonValueDecimal)
                    valueElement.SetValue(decimalValue.Value.ToString())
                ElseIf TypeOf attribute.Value Is AttributeComparisonValueDouble Then
                    Dim doubleValue = DirectCast(attribute.Value, AttributeComparisonValueDouble)
                    valueElement.SetValue(doubleValue.Value.ToString())
                ElseIf TypeOf attribute.Value Is AttributeComparisonValueLong Then
                    Dim longValue = DirectCast(attribute.Value, AttributeComparisonValueLong)
                    valueElement.SetValue(longValue.Value.ToString())
                ElseIf TypeOf attribute.Value Is AttributeComparisonValueBinary Then
                    Dim binaryValue = DirectCast(attribute.Value, AttributeComparisonValueBinary)
                    If Not String.IsNullOrEmpty(binaryValue.Value) Then
                        valueElement.SetValue(binaryValue.Value)
                    End If
                End If
                result = valueElement
            End If
            Return result
        End Function

        ''' <summary>
        ''' Looks up an attribute by id in Attributes.List, in the same way GetAddress does for
        ''' addresses.
        ''' </summary>
        Private Function GetAttribute(id As Guid) As Attribute
            Return Attributes.List(id)
        End Function

#End Region

#Region "Attribute Groups"

        Friend Function GetAttributeGroups() As List(Of AttributeGroup) Implements IDataProvider.GetAttributeGroups
            Try
                OpenXmlFile(False)
                ' Each attributeGroup element is converted by RetrieveAttributeGroup, and the
                ' result list keeps the document order.
                Return _xmlDoc.<root>.<attributePool>.<attributeGroups>.<attributeGroup>.Select(Function(g) RetrieveAttributeGroup(g)).ToList()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Function

        Friend Sub AddAttributeGroup(attributeGroup As AttributeGroup) Implements IDataProvider.AddAttributeGroup
            Try
                OpenXmlFile(False)
                _xmlDoc.<root>.<attributePool>.<attributeGroups>.First().Add(CreateAttributeGroup(attributeGroup))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        Friend Sub EditAttributeGroup(attributeGroup As AttributeGroup) Implements IDataProvider.EditAttributeGroup
            Try
                OpenXmlFile(False)
                ' As with address groups, First throws when the id is unknown, so SaveXmlFile is
                ' skipped, and ReplaceWith keeps the element at its original position.
                _xmlDoc.<root>.<attributePool>.<attributeGroups>.<attributeGroup>.Where(Function(groupElement) groupElement.@id = attributeGroup.ID.ToString()).First().ReplaceWith(CreateAttributeGroup(attributeGroup))
                SaveXmlFile()
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

#End Region

#End Region

    End Class
End Namespace
