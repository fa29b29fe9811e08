' Models one node in a tree of categories. Each group owns two persistent collections, one of
' child groups and one of categories, and listens to their Modified events so that a change
' anywhere below the group marks the group itself as modified. Remark and template queries,
' updates and removals walk the tree recursively. They visit direct categories first, then each
' child group, and queries merge the results so each item appears once. The two constructors set
' the persistence state: Create and CreateRootGroup build new groups, while the Friend constructor
' is for groups read back from storage.
Imports System.Collections.Generic
Imports System.Linq
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.Utils.Collections

Public Class CategoryGroup
	Inherits CategorizationEntity

	''' <summary>
	''' Child groups, keyed by ID. The collection is created with this group as owner, so groups
	''' added through it get this group as their ParentGroup.
	''' </summary>
	Protected ReadOnly _groups As CategoryGroupCollection
	Protected ReadOnly _categories As CategoryCollection
	''' <summary>
	''' Set only by the private constructor, so it is True only for groups made by CreateRootGroup.
	''' Groups built by the loading constructor report False.
	''' </summary>
	Private _IsRootGroup As Boolean

	Public ReadOnly Property Groups() As CategoryGroupCollection
		Get
			Return _groups
		End Get
	End Property

	Public ReadOnly Property Categories() As CategoryCollection
		Get
			Return _categories
		End Get
	End Property

	Public ReadOnly Property IsRootGroup() As Boolean
		Get
			Return _IsRootGroup
		End Get
	End Property

#Region " Init functions "

	''' <summary>
	''' Constructor for groups that have not been stored yet. It passes Nothing as the update time
	''' and ends with MarkAsNew.
	''' </summary>
	Private Sub New(id As Guid, createdOn As DateTime, caption As MultilingualString, description As MultilingualString, _
			notice As String, parentGroup As CategoryGroup, isRootGroup As Boolean)
		MyBase.New(id, createdOn, Nothing, caption, description, notice, parentGroup)

		_groups = New CategoryGroupCollection(Me)
		_categories = New CategoryCollection(Me)

		Me._IsRootGroup = isRootGroup

		' Without these handlers, adding, removing or replacing a child would leave this group
		' looking unmodified to the persistence layer.
		AddHandler _groups.Modified, AddressOf GroupChanged
		AddHandler _categories.Modified, AddressOf CategoryChanged

		Me.MarkAsNew()
	End Sub

	''' <summary>
	''' Constructor for groups rebuilt from stored data. It keeps the stored update time and ends by
	''' marking the group as loaded.
	''' </summary>
	Friend Sub New(id As Guid, createdOn As DateTime, updatedOn As DateTime?, caption As MultilingualString, description As MultilingualString, _
			notice As String, parentGroup As CategoryGroup)
		MyBase.New(id, createdOn, updatedOn, caption, description, notice, parentGroup)

		_groups = New CategoryGroupCollection(Me)
		_categories = New CategoryCollection(Me)

		AddHandler _groups.Modified, AddressOf GroupChanged
		AddHandler _categories.Modified, AddressOf CategoryChanged

		Me.MarkAsLoaded()
	End Sub


	''' <summary>
	''' A root group has no caption, description, notice or parent.
	''' </summary>
	Friend Shared Function CreateRootGroup(id As Guid) As CategoryGroup
		Return New CategoryGroup(id, DateTime.Now, Nothing, Nothing, Nothing, Nothing, True)
	End Function

	Public Shared Function Create(id As Guid, caption As MultilingualString, description As MultilingualString, _
			notice As String, parentGroup As CategoryGroup) As CategoryGroup
		Return New CategoryGroup(id, DateTime.Now, caption, description, notice, parentGroup, False)
	End Function

#End Region

	''' <summary>
	''' Searches the whole subtree by ID, not only the direct children.
	''' </summary>
	Public Function ContainsGroup(group As CategoryGroup) As Boolean
		Return ContainsGroup(Groups, group)
	End Function

	Friend Sub MarkAsLoaded()
		' clear modifed flag
		MyBase.MarkAsLoaded()
	End Sub

	''' <summary>
	''' Builds the union of remarks from the direct categories and, recursively, from child groups,
	''' with the HashSet dropping duplicates. For example, a category yielding {r1, r2} and a child
	''' group yielding {r2, r3} give {r1, r2, r3}.
	''' </summary>
	Public Overrides Function GetReferencingRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
		Dim remarks As New HashSet(Of MobileRemark)
		For Each category As Category In Me.Categories.Values()
			For Each remark As MobileRemark In category.GetReferencingRemarks(remarkGroup)
				If Not remarks.Contains(remark) Then
					remarks.Add(remark)
				End If
			Next
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			For Each remark As MobileRemark In group.GetReferencingRemarks(remarkGroup)
				If Not remarks.Contains(remark) Then
					remarks.Add(remark)
				End If
			Next
		Next
		Return remarks
	End Function

	''' <summary>
	''' Same recursive union as GetReferencingRemarks, but over archived remarks.
	''' </summary>
	Public Overrides Function GetReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
		Dim remarks As New HashSet(Of MobileRemark)
		For Each category As Category In Me.Categories.Values()
			For Each remark As MobileRemark In category.GetReferencingArchivedRemarks(remarkGroup)
				If Not remarks.Contains(remark) Then
					remarks.Add(remark)
				End If
			Next
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			For Each remark As MobileRemark In group.GetReferencingArchivedRemarks(remarkGroup)
				If Not remarks.Contains(remark) Then
					remarks.Add(remark)
				End If
			Next
		Next
		Return remarks
	End Function

	''' <summary>
	''' Same recursive union, but over removed remarks.
	''' </summary>
	Public Overrides Function GetReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
		Dim remarks As New HashSet(Of MobileRemark)
		For Each category As Category In Me.Categories.Values()
			For Each remark As MobileRemark In category.GetReferencingRemovedRemarks(remarkGroup)
				If Not remarks.Contains(remark) Then
					remarks.Add(remark)
				End If
			Next
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			For Each remark As MobileRemark In group.GetReferencingRemovedRemarks(remarkGroup)
				If Not remarks.Contains(remark) Then
					remarks.Add(remark)
				End If
			Next
		Next
		Return remarks
	End Function

	''' <summary>
	''' Deduplicates by template ID rather than by object equality, keeping the first instance met
	''' for each ID. The order of the returned list follows the dictionary's enumeration.
	''' </summary>
	Public Overrides Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
		Dim remarks As New Dictionary(Of Guid, RemarkTemplate)
		For Each category As Category In Me.Categories.Values()
			For Each remark As RemarkTemplate In category.GetReferencingRemarkTemplates()
				If Not remarks.ContainsKey(remark.ID) Then
					remarks.Add(remark.ID, remark)
				End If
			Next
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			For Each remark As RemarkTemplate In group.GetReferencingRemarkTemplates()
				If Not remarks.ContainsKey(remark.ID) Then
					remarks.Add(remark.ID, remark)
				End If
			Next
		Next
		Return remarks.Values.ToList
	End Function

	''' <summary>
	''' Forwards to every direct category, then recurses into each child group, so the whole subtree
	''' is updated depth first.
	''' </summary>
	Public Overrides Sub UpdateReferencedRemarks(remarkGroup As MobileRemarkGroup)
		For Each category As Category In Me.Categories.Values()
			category.UpdateReferencedRemarks(remarkGroup)
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			group.UpdateReferencedRemarks(remarkGroup)
		Next
	End Sub

	Public Overrides Sub UpdateReferencedArchivedRemarks(remarkGroup As MobileRemarkGroup)
		For Each category As Category In Me.Categories.Values()
			category.UpdateReferencedArchivedRemarks(remarkGroup)
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			group.UpdateReferencedArchivedRemarks(remarkGroup)
		Next
	End Sub

	Public Overrides Sub UpdateReferencedRemovedRemarks(remarkGroup As MobileRemarkGroup)
		For Each category As Category In Me.Categories.Values()
			category.UpdateReferencedRemovedRemarks(remarkGroup)
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			group.UpdateReferencedRemovedRemarks(remarkGroup)
		Next
	End Sub

	Public Overrides Sub UpdateReferencedRemarkTemplates()
		For Each category As Category In Me.Categories.Values()
			category.UpdateReferencedRemarkTemplates()
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			group.UpdateReferencedRemarkTemplates()
		Next
	End Sub

	''' <summary>
	''' Forwards the removal through the subtree in the same order as the update methods: categories
	''' first, then child groups.
	''' </summary>
	Public Overrides Sub RemoveFromReferencingRemarks(remarkGroup As MobileRemarkGroup)
		For Each category As Category In Me.Categories.Values()
			category.RemoveFromReferencingRemarks(remarkGroup)
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			group.RemoveFromReferencingRemarks(remarkGroup)
		Next
	End Sub

	Public Overrides Sub RemoveFromReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup)
		For Each category As Category In Me.Categories.Values()
			category.RemoveFromReferencingArchivedRemarks(remarkGroup)
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			group.RemoveFromReferencingArchivedRemarks(remarkGroup)
		Next
	End Sub

	Public Overrides Sub RemoveFromReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup)
		For Each category As Category In Me.Categories.Values()
			category.RemoveFromReferencingRemovedRemarks(remarkGroup)
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			group.RemoveFromReferencingRemovedRemarks(remarkGroup)
		Next
	End Sub

	Public Overrides Sub RemoveFromReferencingRemarkTemplates()
		For Each category As Category In Me.Categories.Values()
			category.RemoveFromReferencingRemarkTemplates()
		Next
		For Each group As CategoryGroup In Me.Groups.Values()
			group.RemoveFromReferencingRemarkTemplates()
		Next
	End Sub

	''' <summary>
	''' Checks this group's own categories first, then searches child groups depth first and stops
	''' at the first match. It returns Nothing when no group in the subtree holds the ID.
	''' </summary>
	Public Function FindCategory(categoryId As Guid) As Category
		Dim category As Category = Me.Categories.Values.FirstOrDefault(Function(c) c.ID = categoryId)
		If category IsNot Nothing Then
			Return category
		End If

		For Each childGroup As CategoryGroup In Me.Groups.Values()
			category = childGroup.FindCategory(categoryId)
			If category IsNot Nothing Then
				Exit For
			End If
		Next

		Return category
	End Function

	Public Shadows Function MatchesSearch(pattern As String) As Boolean
		Return MyBase.MatchesSearch(pattern)
	End Function

	Private Sub GroupChanged(sender As IPersistenceStatus)
		MarkAsModified()
	End Sub

	Private Sub CategoryChanged(sender As IPersistenceStatus)
		MarkAsModified()
	End Sub

	''' <summary>
	''' Checks the direct children by ID, then recurses into each child's Groups. For example, with
	''' the tree root → A → B, searching for B fails at root.Groups, which holds only A, then
	''' succeeds inside A.Groups.
	''' </summary>
	Private Function ContainsGroup(groupCollection As CategoryGroupCollection, group As CategoryGroup) As Boolean
		If groupCollection.Values.Any(Function(folder) folder.ID = group.ID) Then
			Return True
		End If
		Return groupCollection.Values.Any(Function(g) Me.ContainsGroup(g.Groups, group))
	End Function

End Class
