' Holds a lightweight pointer to a category: ID, caption, path and remark group ID, with
' persistence status. CategoryReferenceCollection keys these references by ID, can be synchronized
' with a list, and compares with another collection by content.
Imports System.Collections.Generic
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.Utils.Collections

Public Class CategoryReference
	Inherits ObjectBase
	Implements IObjectIdentity

	Private _Id As Guid
	Private _caption As String
	Private _path As String
	Private _RemarkGroupId As Guid

	Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
		Get
			Return _Id
		End Get
	End Property

	Public Property Caption As String
		Get
			Return _caption
		End Get
		Set(value As String)
			' Only a real change marks the reference as modified, so assigning the current value
			' again does not make it dirty.
			If _caption <> value Then
				_caption = value
				MarkAsModified()
			End If
		End Set
	End Property

	Public Property Path As String
		Get
			Return _path
		End Get
		Set(value As String)
			If _path <> value Then
				_path = value
				MarkAsModified()
			End If
		End Set
	End Property

	Public ReadOnly Property RemarkGroupId As Guid
		Get
			Return _RemarkGroupId
		End Get
	End Property

	''' <summary>
	''' The unused last parameter only keeps this signature apart from the Friend constructor. This
	''' one marks the reference as new and serves Create and Copy.
	''' </summary>
	Private Sub New(id As Guid, caption As String, path As String, remarkGroupId As Guid, dummy As Object)
		_Id = id
		_caption = caption
		_path = path
		_RemarkGroupId = remarkGroupId

		MarkAsNew()
	End Sub

	''' <summary>
	''' Used for references read back from storage, which start out marked as loaded.
	''' </summary>
	Friend Sub New(id As Guid, caption As String, path As String, remarkGroupId As Guid)
		_Id = id
		_caption = caption
		_path = path
		_RemarkGroupId = remarkGroupId

		MarkAsLoaded()
	End Sub

	Public Shared Function Create(id As Guid, caption As String, path As String, remarkGroupId As Guid) As CategoryReference
		Return New CategoryReference(id, caption, path, remarkGroupId, Nothing)
	End Function

	''' <summary>
	''' The copy keeps the same ID but is marked new, not loaded.
	''' </summary>
	Public Function Copy() As CategoryReference
		Return New CategoryReference(ID, Caption, Path, RemarkGroupId, Nothing)
	End Function

	''' <summary>
	''' Matches when the pattern occurs in either the caption or the path.
	''' </summary>
	Public Function MatchesSearch(pattern As String) As Boolean
		Return (Me.Caption.ContainsIgnoringCase(pattern) OrElse Me.Path.ContainsIgnoringCase(pattern))
	End Function


	''' <summary>
	''' Equality depends on ID alone, so two references that differ only in caption or path are
	''' equal.
	''' </summary>
	Public Overrides Function Equals(obj As Object) As Boolean
		Dim other As CategoryReference = TryCast(obj, CategoryReference)
		If other Is Nothing OrElse _
				Not Me.ID.Equals(other.ID) Then
			Return False
		End If
		Return True
	End Function

End Class

Public Class CategoryReferenceCollection
	Inherits PRIRADEX.Utils.Collections.PersistentDictionary(Of Guid, CategoryReference)

	Public Sub New()
		MyBase.New("CategoryReferenceCollection")
	End Sub

	Public Overloads Sub Add(value As CategoryReference)
		MyBase.Add(value.ID, value)
	End Sub

	Public Overloads Sub Add(value As CategoryReference, objectSource As ObjectSource)
		MyBase.Add(value.ID, value, objectSource)
	End Sub

	''' <summary>
	''' Unlike CategoryGroupCollection.AddOrUpdate, entries already present are kept untouched even
	''' if their caption or path changed. It only adds missing IDs and removes IDs absent from the
	''' list.
	''' </summary>
	Public Sub AddOrUpdate(referenceList As List(Of CategoryReference))
		Dim idList As New List(Of Guid)(Me.Keys())
		For Each reference As CategoryReference In referenceList
			If Me.ContainsKey(reference.ID) Then
				idList.Remove(reference.ID)
			Else
				Me.Add(reference)
			End If
		Next

		For Each id As Guid In idList
			Me.Remove(id)
		Next
	End Sub

	''' <summary>
	''' Two collections are equal when they have the same count and every key maps to a reference
	''' with the same ID. Captions and paths play no part.
	''' </summary>
	Public Overrides Function Equals(obj As Object) As Boolean
		Dim otherCollection As CategoryReferenceCollection = TryCast(obj, CategoryReferenceCollection)
		If otherCollection Is Nothing OrElse _
				Me.Count <> otherCollection.Count Then
			Return False
		End If

		For Each kv As KeyValuePair(Of Guid, CategoryReference) In Me
			If otherCollection.ContainsKey(kv.Key) = False Then
				Return False
			End If

			Dim otherReference As CategoryReference = otherCollection.Item(kv.Key)
			If Object.Equals(kv.Value, otherReference) = False Then
				Return False
			End If
		Next kv

		Return True
	End Function

End Class
