' Models one configurable directory-service attribute: its name, source, object type, attribute
' name, comparison value, comparison type and value type. Each setter marks the entity modified,
' and the setters that change what the attribute matches also raise a publication flag. Add, Edit
' and Remove push the entity to an IDataProvider. Edit first flags referencing remarks and groups
' when that flag is set, and Remove first strips this attribute's ID from remarks, groups and
' templates. The companion collections key attributes by ID and definitions by name, and
' AttributeDefinition builds name/type pairs from LDAP syntaxes or Azure Active Directory type
' names.
Imports PRIRADEX.aws.Admin.Core.DirectoryService.Helper
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections

Public Class Attribute
	Inherits AttributePoolEntity
	Implements ICloneable

	''' <summary>
	''' ParseAttributeType converts strings by member name, so renaming a member stops previously
	''' stored names from parsing.
	''' </summary>
	Public Enum AttributeType
		Unknown = 0
		[String] = 1
		DistinguishedName = 2
		OctetString = 3
		[Integer] = 4
		[Decimal] = 5
		[Double] = 6
		[Boolean] = 7
		TelephoneNumber = 8
		GeneralizedTime = 9
		DateTime = 10
		Binary = 11
		LargeInteger = 12
	End Enum

	''' <summary>
	''' Only the ObjectType, Source, AttributeName, Value, ComparisonType and Type setters raise
	''' this flag, while Name and Description only mark the entity modified; Add and Edit reset it
	''' after the provider call.
	''' </summary>
	Private _publicationHelper As New PublicationHelper()

	Public Overrides ReadOnly Property NeedsPublication() As Boolean
		Get
			Return _publicationHelper.NeedsPublication
		End Get
	End Property

	Private _id As Guid
	Public Overrides ReadOnly Property ID() As Guid
		Get
			Return _id
		End Get
	End Property

	Private _name As String
	Public Property Name() As String
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			' VB string inequality treats Nothing and an empty string as equal, so changing
			' Nothing to "" does not mark the entity modified.
			If value <> _name Then
				_name = value
				MarkAsModified()
			End If
		End Set
	End Property

	Private _objectType As DirectoryService.ObjectType
	Public Property ObjectType() As DirectoryService.ObjectType
		Get
			Return _objectType
		End Get
		Set(ByVal value As DirectoryService.ObjectType)
			If value <> _objectType Then
				_objectType = value
				_publicationHelper.SetPublicationNeed(True)
				MarkAsModified()
			End If
		End Set
	End Property

	Private _source As IDirectoryServiceSource
	Public Property Source() As IDirectoryServiceSource
		Get
			Return _source
		End Get
		Set(ByVal value As IDirectoryServiceSource)
			' This is a reference comparison, so assigning a different instance that describes the
			' same source still counts as a change.
			If value IsNot _source Then
				_source = value
				_publicationHelper.SetPublicationNeed(True)
				MarkAsModified()
			End If
		End Set
	End Property

	Private _description As String
	Public Property Description() As String
		Get
			' Nothing is normalized to an empty string on read, so callers such as MatchesSearch
			' never receive Nothing from this property.
			If _description Is Nothing Then _description = String.Empty
			Return _description
		End Get
		Set(ByVal value As String)
			If value <> _description Then
				_description = value
				MarkAsModified()
			End If
		End Set
	End Property

	Protected _attributeName As String
	Public Property AttributeName() As String
		Get
			Return _attributeName
		End Get
		Set(ByVal value As String)
			If _attributeName <> value Then
				_attributeName = value
				_publicationHelper.SetPublicationNeed(True)
				MarkAsModified()
			End If
		End Set
	End Property

	Protected _value As AttributeComparisonValue
	Public Property Value() As AttributeComparisonValue
		Get
			Return _value
		End Get
		Set(ByVal value As AttributeComparisonValue)
			' Object.Equals treats two Nothing values as equal and otherwise defers to the value's
			' own Equals, so what counts as a change depends on AttributeComparisonValue.
			If Not Object.Equals(value, _value) Then
				_value = value
				_publicationHelper.SetPublicationNeed(True)
				MarkAsModified()
			End If
		End Set
	End Property

	Private _comparisonType As AttributeComparisonType
	Public Property ComparisonType() As AttributeComparisonType
		Get
			Return _comparisonType
		End Get
		Set(ByVal value As AttributeComparisonType)
			If value <> _comparisonType Then
				_comparisonType = value
				_publicationHelper.SetPublicationNeed(True)
				MarkAsModified()
			End If
		End Set
	End Property

	Private _type As AttributeType
	Public Property Type() As AttributeType
		Get
			Return _type
		End Get
		Set(ByVal value As AttributeType)
			If value <> _type Then
				_type = value
				_publicationHelper.SetPublicationNeed(True)
				MarkAsModified()
			End If
		End Set
	End Property

	''' <summary>
	''' A new definition is built on every read from the current AttributeName and Type, so later
	''' edits are not reflected in earlier instances.
	''' </summary>
	Public ReadOnly Property Definition() As AttributeDefinition
		Get
			Return New AttributeDefinition(_attributeName, _type)
		End Get
	End Property

	Public Overrides ReadOnly Property Caption() As String
		Get
			' Falls back to the attribute name when no display name is set; for example, Name ""
			' with AttributeName "mail" yields "mail".
			If Not String.IsNullOrEmpty(_name) Then
				Return _name
			Else
				Return _attributeName
			End If
		End Get
	End Property

#Region "Constructors"

	''' <summary>
	''' Used only by CreateAttribute, which fills the fields through SetDefaultValues right after
	''' construction.
	''' </summary>
	Private Sub New(ByVal id As Guid)
		_id = id

		MarkAsNew()
	End Sub

	''' <summary>
	''' Assigns the fields directly instead of through the setters, so loading raises neither the
	''' modified state nor the publication flag, and the object ends up marked as loaded; Clone uses
	''' this constructor too.
	''' </summary>
	Friend Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal objectType As DirectoryService.ObjectType, ByVal description As String,
								 ByVal attributeName As String, ByVal value As AttributeComparisonValue, ByVal comparisonType As AttributeComparisonType, ByVal type As AttributeType)

		_id = id
		_source = source
		_name = name
		_objectType = objectType
		_description = description
		_attributeName = attributeName
		_value = value
		_comparisonType = comparisonType
		_type = type

		MarkAsLoaded()
	End Sub

#End Region

	''' <summary>
	''' Calls MarkAsNew again, so the object keeps its new state even though fields were written.
	''' </summary>
	Private Sub SetDefaultValues()
		_source = Nothing
		_name = String.Empty
		_objectType = DirectoryService.ObjectType.User
		_description = String.Empty
		_attributeName = String.Empty
		_value = Nothing
		_comparisonType = AttributeComparisonType.Any
		_type = AttributeType.Unknown

		MarkAsNew()
	End Sub

	''' <summary>
	''' Removes this ID from the restriction dictionaries of active, archived and removed remarks,
	''' from attribute groups, from remark groups' global restrictions and from template remarks. It
	''' stores the attribute group, remark group and template lists after their passes.
	''' </summary>
	Private Sub RemoveReferences(ByVal provider As IDataProvider)
		RemarkGroups.List.ProcessRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
																		 Sub(r) r.DirectoryServiceAttributeRestrictions.Remove(ID))
		RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
																						 Sub(r) r.DirectoryServiceAttributeRestrictions.Remove(ID))
		RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
																						Sub(r) r.DirectoryServiceAttributeRestrictions.Remove(ID))
		AttributeGroups.List.ProcessItems(Function(g) g.Attributes.ContainsKey(ID), Sub(g) g.Attributes.Remove(ID))
		AttributeGroups.List.Store()

		RemarkGroups.List.ProcessItems(Function(r) r.GlobalDirectoryServiceAttributeRestrictions.ContainsKey(ID),
																	 Sub(r) r.GlobalDirectoryServiceAttributeRestrictions.Remove(ID))
		For Each rg In RemarkGroups.List.Values
			If rg.GlobalDirectoryServiceAttributeRestrictions.ContainsKey(ID) Then rg.GlobalDirectoryServiceAttributeRestrictions.Remove(ID)
		Next
		RemarkGroups.List.Store()

		' Templates are located through their remarks, and only each template's Remark restriction
		' dictionary is edited.
		For Each rt In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
			rt.Remark.DirectoryServiceAttributeRestrictions.Remove(ID)
		Next
		RemarkTemplates.List.Store()
	End Sub

#Region "Public Methods"

	Public Shared Function CreateAttribute(ByVal id As Guid) As Attribute
		Dim ret As New Attribute(id)
		ret.SetDefaultValues()

		Return ret
	End Function

	''' <summary>
	''' Nothing or "" yields Unknown; other strings go to a case-sensitive Enum.Parse, which throws
	''' ArgumentException for unknown names and accepts numeric strings, so "4" yields Integer.
	''' </summary>
	Public Shared Function ParseAttributeType(ByVal typeString As String) As Attribute.AttributeType
		Return If(String.IsNullOrEmpty(typeString), AttributeType.Unknown, CType(System.[Enum].Parse(GetType(AttributeType), typeString), AttributeType))
	End Function

	''' <summary>
	''' Combines the remarks that reference this attribute directly with those that reference any of
	''' the given groups, deduplicated by Id; ToDictionary throws if the direct lookup itself
	''' returns a repeated Id.
	''' </summary>
	Public Function GetReferencingRemarks(ByVal referencingGroups As List(Of AttributeGroup)) As List(Of Remark)
		Dim remarksDict = RemarkGroups.List.GetRemarksReferencingTo(Me).ToDictionary(Function(referencingRemark) referencingRemark.Id)

		For Each g In referencingGroups
			For Each r In RemarkGroups.List.GetRemarksReferencingTo(g)
				If Not remarksDict.ContainsKey(r.Id) Then remarksDict.Add(r.Id, r)
			Next
		Next

		Return remarksDict.Values.ToList
	End Function

	''' <summary>
	''' Same merge as GetReferencingRemarks, applied to archived remarks.
	''' </summary>
	Public Function GetReferencingArchivedRemarks(ByVal referencingGroups As List(Of AttributeGroup)) As List(Of Remark)
		Dim remarksDict = RemarkGroups.List.GetArchivedRemarksReferencingTo(Me).ToDictionary(Function(referencingArchivedRemark) referencingArchivedRemark.Id)

		For Each g In referencingGroups
			For Each r In RemarkGroups.List.GetArchivedRemarksReferencingTo(g)
				If Not remarksDict.ContainsKey(r.Id) Then remarksDict.Add(r.Id, r)
			Next
		Next

		Return remarksDict.Values.ToList
	End Function

	''' <summary>
	''' Same merge as GetReferencingRemarks, applied to removed remarks.
	''' </summary>
	Public Function GetReferencingRemovedRemarks(ByVal referencingGroups As List(Of AttributeGroup)) As List(Of Remark)
		Dim remarksDict = RemarkGroups.List.GetRemovedRemarksReferencingTo(Me).ToDictionary(Function(referencingRemovedRemark) referencingRemovedRemark.Id)

		For Each g In referencingGroups
			For Each r In RemarkGroups.List.GetRemovedRemarksReferencingTo(g)
				If Not remarksDict.ContainsKey(r.Id) Then remarksDict.Add(r.Id, r)
			Next
		Next

		Return remarksDict.Values.ToList
	End Function

	Public Function GetReferencingAttributeGroups() As List(Of AttributeGroup)
		Return AttributeGroups.List.GetGroupsReferencingTo(Me)
	End Function

	''' <summary>
	''' Merges remark groups that reference this attribute or any given group, deduplicated by ID.
	''' </summary>
	Public Function GetReferencingRemarkGroups(ByVal referencingGroups As List(Of AttributeGroup)) As List(Of RemarkGroup)
		Dim rgDict = RemarkGroups.List.GetRemarkGroupsReferencingTo(Me).ToDictionary(Function(referencingRemarkGroup) referencingRemarkGroup.ID)

		For Each g In referencingGroups
			For Each rg In RemarkGroups.List.GetRemarkGroupsReferencingTo(g)
				If Not rgDict.ContainsKey(rg.ID) Then rgDict.Add(rg.ID, rg)
			Next
		Next

		Return rgDict.Values.ToList
	End Function

	''' <summary>
	''' Merges remark templates that reference this attribute or any given group, deduplicated by
	''' template ID.
	''' </summary>
	Public Function GetReferencingRemarkTemplates(ByVal referencingGroups As List(Of AttributeGroup)) As List(Of RemarkTemplate)
		Dim rtDict = RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me).ToDictionary(Function(referencingRemarkTemplate) referencingRemarkTemplate.ID)

		For Each g In referencingGroups
			For Each rt In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(g)
				If Not rtDict.ContainsKey(rt.ID) Then rtDict.Add(rt.ID, rt)
			Next
		Next

		Return rtDict.Values.ToList
	End Function

	''' <summary>
	''' Only Value is deep-copied; Source stays a shared reference. The clone gets a fresh
	''' publication helper and is marked loaded whatever the original's state was.
	''' </summary>
	Public Function Clone() As Object Implements ICloneable.Clone
		Return New Attribute(_id, _source, _name, _objectType, _description, _attributeName, If(_value Is Nothing, Nothing, DirectCast(_value.Clone, AttributeComparisonValue)), _comparisonType, _type)
	End Function

	''' <summary>
	''' Name and Description match anywhere, but AttributeName and the source name match only as a
	''' prefix, all ignoring case; for example, "mai" matches AttributeName "mail", while "ail" does
	''' not.
	''' </summary>
	Public Overloads Overrides Function MatchesSearch(ByVal pattern As String) As Boolean
		Return Name.ContainsIgnoringCase(pattern) OrElse AttributeName.StartsWithIgnoringCase(pattern) OrElse
					 (Source IsNot Nothing AndAlso Source.Name.StartsWithIgnoringCase(pattern)) OrElse
					 Description.ContainsIgnoringCase(pattern)
	End Function

#End Region

#Region "Friend Methods"

	''' <summary>
	''' Does nothing when markAsDirty is False. Otherwise it flags remarks whose restrictions
	''' contain this ID, invalidates matching global restrictions, cascades into containing
	''' attribute groups, and stores only the attribute group list.
	''' </summary>
	Friend Sub MarkReferencingObjects(ByVal markAsDirty As Boolean)
		If markAsDirty Then
			RemarkGroups.List.ProcessRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
				Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.DirectoryServiceAttributeRestrictions}))
			RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
				Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.DirectoryServiceAttributeRestrictions}))
			RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
				Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.DirectoryServiceAttributeRestrictions}))
			RemarkGroups.List.ProcessItems(Function(g) g.GlobalDirectoryServiceAttributeRestrictions.ContainsKey(ID), Sub(g) g.InvalidateGlobalRestrictions())
			AttributeGroups.List.ProcessItems(Function(g) g.Attributes.ContainsKey(ID), Sub(g) g.MarkReferencingObjects(markAsDirty))
			AttributeGroups.List.Store()
		End If
	End Sub

	Friend Sub Add(ByVal provider As IDataProvider)
		provider.AddAttribute(Me)
		_publicationHelper.Reset()
		MarkAsLoaded()
	End Sub

	Friend Sub Edit(ByVal provider As IDataProvider)
		' Must run before Reset so that only edits to publication-relevant fields cascade to
		' referencing objects.
		MarkReferencingObjects(_publicationHelper.NeedsPublication)

		provider.EditAttribute(Me)
		_publicationHelper.Reset()
		MarkAsLoaded()
	End Sub

	Friend Sub Remove(ByVal provider As IDataProvider)
		' References are cleared before the provider removal, so dependent lists are already
		' stored by the time the entity is marked deleted.
		RemoveReferences(provider)

		provider.RemoveAttribute(Me)
		MarkAsDeleted()
	End Sub

#End Region

End Class

''' <summary>
''' Persistent dictionary of attributes keyed by their ID; the name string is passed to the base
''' class.
''' </summary>
Public Class AttributeCollection
	Inherits PersistentDictionary(Of Guid, Attribute)

	Public Sub New()
		MyBase.New("AttributeCollection")
	End Sub

	Public Overloads Sub Add(ByVal value As Attribute)
		MyBase.Add(value.ID, value)
	End Sub

	Public Overloads Sub Add(ByVal value As Attribute, ByVal objectSource As ObjectSource)
		MyBase.Add(value.ID, value, objectSource)
	End Sub

	''' <summary>
	''' Synchronizes keys with the given list: it adds unseen IDs and removes keys not present in
	''' it, but keeps existing entries as they are. For example, keys {A,B} with values {B,C} add C,
	''' remove A, and keep the old B instance.
	''' </summary>
	Public Sub AddOrUpdate(ByVal values As List(Of Attribute))
		Dim removedIDs = New List(Of Guid)(Me.Keys)
		For Each v In values
			If Me.ContainsKey(v.ID) Then
				removedIDs.Remove(v.ID)
			Else
				Me.Add(v)
			End If
		Next
		For Each id In removedIDs
			MyBase.Remove(id)
		Next
	End Sub
End Class

Public Class AttributeDefinition
	Private _name As String
	Private _type As Attribute.AttributeType

	Public ReadOnly Property Name() As String
		Get
			Return _name
		End Get
	End Property
	Public ReadOnly Property Type() As Attribute.AttributeType
		Get
			Return _type
		End Get
	End Property

	Private Sub New()
	End Sub

	Public Sub New(ByVal name As String, ByVal type As Attribute.AttributeType)
		_name = name
		_type = type
	End Sub

	''' <summary>
	''' The LDAP syntax string is mapped to a type by ParseLdapAttributeSyntaxType, and the private
	''' constructor lets the initializer set the fields directly.
	''' </summary>
	Friend Shared Function FromLdapAttribute(ByVal name As String, ByVal syntax As String) As AttributeDefinition
		Return New AttributeDefinition() With {._name = name, ._type = ParseLdapAttributeSyntaxType(syntax)}
	End Function

	''' <summary>
	''' The Azure Active Directory type name is mapped by ParseAzureActiveDirectoryAttributeType.
	''' </summary>
	Friend Shared Function FromAzureActiveDirectory(ByVal name As String, ByVal typeName As String) As AttributeDefinition
		Return New AttributeDefinition() With {._name = name, ._type = ParseAzureActiveDirectoryAttributeType(typeName)}
	End Function
End Class

''' <summary>
''' Definitions are keyed by Name with the default case-sensitive string comparer, and
''' Dictionary.Add throws on a duplicate name, including inside the list constructor.
''' </summary>
Public Class AttributeDefinitionCollection
	Inherits Dictionary(Of String, AttributeDefinition)

	Public Sub New()
	End Sub

	Public Sub New(ByVal list As IEnumerable(Of AttributeDefinition))
		For Each entry In list
			Add(entry)
		Next
	End Sub

	Public Overloads Sub Add(ByVal item As AttributeDefinition)
		MyBase.Add(item.Name, item)
	End Sub
End Class
