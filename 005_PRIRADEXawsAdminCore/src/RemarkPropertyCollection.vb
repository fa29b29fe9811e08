''' <summary>
''' Set of RemarkProperty values with three shared presets: properties not copied by default,
''' reference properties, and an empty set.
''' </summary>
Public Class RemarkPropertyCollection
	Inherits HashSet(Of RemarkProperty)

	Private Shared _DefaultNotCopyProperties As RemarkPropertyCollection = New RemarkPropertyCollection() From {RemarkProperty.ExternalId, RemarkProperty.Origin}
	Public Shared ReadOnly Property DefaultNotCopyProperties As RemarkPropertyCollection
		Get
			Return _DefaultNotCopyProperties
		End Get
	End Property

	Private Shared _ReferenceProperties As RemarkPropertyCollection = New RemarkPropertyCollection() From {RemarkProperty.Impact}
	Public Shared ReadOnly Property ReferenceProperties As RemarkPropertyCollection
		Get
			Return _ReferenceProperties
		End Get
	End Property

	Private Shared _NoProperties As RemarkPropertyCollection = New RemarkPropertyCollection()
	Public Shared ReadOnly Property NoProperties As RemarkPropertyCollection
		Get
			Return _NoProperties
		End Get
	End Property

	''' <summary>
	''' True only if the set is non-empty and all its members are reference properties: {Impact}
	''' gives True, {Impact, Origin} gives False since 1 of 2 match, and an empty set gives False.
	''' </summary>
	Public Function ContainsOnlyReferenceProperties() As Boolean
		Dim containedReferenceProperties = Me.Intersect(ReferenceProperties).ToList()
		Return containedReferenceProperties.Any() AndAlso Count = containedReferenceProperties.Count
	End Function
End Class
