Imports PRIRADEX.Utils.Persistency

''' <summary>
''' A root object for all specialized categorization entities that determines whether another entity references it and allows to safely delete it.
''' Note: Categorization entities are always loaded from data provider.
''' </summary>
Public MustInherit Class CategorizationEntity
  Inherits ObjectBase
  Implements IObjectIdentity

#Region "Fields"
  Protected _id As Guid
  Protected _createdOn As Date
  Protected _updatedOn As Date?
  Protected _caption As MultilingualString
  Protected _description As MultilingualString
  Protected _notice As String
  Protected _parentGroup As CategoryGroup
#End Region

#Region "Properties"
  Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
    Get
      Return _id
    End Get
  End Property

  Public ReadOnly Property CreatedOn As Date
    Get
      Return _createdOn
    End Get
  End Property

  Public Property UpdatedOn As Date?
    Get
      Return _updatedOn
    End Get
    Set(value As Date?)
      ' Comparing with a null side yields Nothing, which becomes False here. Any change to or
      ' from Nothing, including Nothing over Nothing, therefore assigns the value and marks the
      ' entity modified.
      If Not (_updatedOn = value).GetValueOrDefault() Then
        _updatedOn = value
        MarkAsModified()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The caption in the supported languages
  ''' </summary>
  Public Property Caption As MultilingualString
    Get
      Return _caption
    End Get
    Set(value As MultilingualString)
      ' Marks modified even when the value is unchanged. Nothing is stored as given, unlike in
      ' the constructor, and MatchesSearch dereferences Caption.
      _caption = value
      MarkAsModified()
    End Set
  End Property

  ''' <summary>
  ''' The description in the supported languages
  ''' </summary>
  Public Property Description As MultilingualString
    Get
      Return _description
    End Get
    Set(value As MultilingualString)
      _description = value
      MarkAsModified()
    End Set
  End Property

  Public Property Notice As String
    Get
      Return _notice
    End Get
    Set(value As String)
      _notice = value
      MarkAsModified()
    End Set
  End Property

  ''' <summary>
  ''' The parent group
  ''' </summary>
  Public Property ParentGroup As CategoryGroup
    Get
      Return _parentGroup
    End Get
    Set(value As CategoryGroup)
      _parentGroup = value
      MarkAsModified()
    End Set
  End Property

  Public ReadOnly Property Path As String
    Get
      ' Rebuilt on every read from the current parent chain.
      Return GeneratePath()
    End Get
  End Property
#End Region

#Region "Methods"
  ''' <summary>
  ''' Gets a list of all referencing remarks for the remark group specified by <paramref name="remarkGroup"/>
  ''' </summary>
  Public MustOverride Function GetReferencingRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)

  ''' <summary>
  ''' Gets a list of all referencing archived remarks for the remark group specified by <paramref name="remarkGroup"/>
  ''' </summary>
  Public MustOverride Function GetReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)

  ''' <summary>
  ''' Gets a list of all referencing removed remarks for the remark group specified by <paramref name="remarkGroup"/>
  ''' </summary>
  Public MustOverride Function GetReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)

  ''' <summary>
  ''' Gets a list of all referencing remark templates
  ''' </summary>
  Public MustOverride Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)

  ''' <summary>
  ''' Updates all referencing remarks contained in the remark group specified by <paramref name="remarkGroup"/>
  ''' </summary>
  Public MustOverride Sub UpdateReferencedRemarks(remarkGroup As MobileRemarkGroup)

  ''' <summary>
  ''' Updates all referencing archived remarks contained in the remark group specified by <paramref name="remarkGroup"/>
  ''' </summary>
  Public MustOverride Sub UpdateReferencedArchivedRemarks(remarkGroup As MobileRemarkGroup)

  ''' <summary>
  ''' Updates all referencing removed remarks contained in the remark group specified by <paramref name="remarkGroup"/>
  ''' </summary>
  Public MustOverride Sub UpdateReferencedRemovedRemarks(remarkGroup As MobileRemarkGroup)

  ''' <summary>
  ''' Updates all referencing remark templates
  ''' </summary>
  Public MustOverride Sub UpdateReferencedRemarkTemplates()

  ''' <summary>
  ''' Removes this category from all remarks in the remark group specified by <paramref name="remarkGroup"/> that reference it
  ''' </summary>
  Public MustOverride Sub RemoveFromReferencingRemarks(remarkGroup As MobileRemarkGroup)
  ''' <summary>
  ''' Removes this category from all archived remarks in the remark group specified by <paramref name="remarkGroup"/> that reference it
  ''' </summary>
  Public MustOverride Sub RemoveFromReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup)

  ''' <summary>
  ''' Removes this category from all removed remarks in the remark group specified by <paramref name="remarkGroup"/> that reference it
  ''' </summary>
  Public MustOverride Sub RemoveFromReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup)

  ''' <summary>
  ''' Removes this category from all remark templates that reference it
  ''' </summary>
  Public MustOverride Sub RemoveFromReferencingRemarkTemplates()
#End Region

  Protected Sub New(id As Guid, createdOn As Date, updatedOn As Date?, caption As MultilingualString, description As MultilingualString, notice As String, parentGroup As CategoryGroup)
    _id = id
    _createdOn = createdOn
    _updatedOn = updatedOn
    ' Caption and Description are never Nothing after construction, because MatchesSearch
    ' dereferences both.
    _caption = If(caption, New MultilingualString)
    _description = If(description, New MultilingualString)
    _notice = notice
    _parentGroup = parentGroup
  End Sub

#Region "Validations"
  Public Function MatchesSearch(pattern As String) As Boolean
    Return Caption.Default.ContainsIgnoringCase(pattern) OrElse _
      Caption.Localizations.Any(Function(localization) localization.Value.Value.ContainsIgnoringCase(pattern)) OrElse _
      Description.Default.ContainsIgnoringCase(pattern) OrElse _
      Description.Localizations.Any(Function(localization) localization.Value.Value.ContainsIgnoringCase(pattern)) OrElse _
      Notice.ContainsIgnoringCase(pattern)
  End Function
#End Region

  Private Function GeneratePath() As String
    Dim parentGroupCaptions As New LinkedList(Of String)
    Dim parentGroup As CategoryGroup = _parentGroup

    ' The parent chain must end at Nothing or at a root group, or this loop never ends. The
    ' root's own caption is left out of the path.
    Do While parentGroup IsNot Nothing AndAlso Not parentGroup.IsRootGroup
      ' Both branches prepend, so the nearest parent ends up last.
      If parentGroupCaptions.First IsNot Nothing Then
        parentGroupCaptions.AddBefore(parentGroupCaptions.First, parentGroup.Caption.Default)
      Else
        parentGroupCaptions.AddFirst(parentGroup.Caption.Default)
      End If

      parentGroup = parentGroup.ParentGroup
    Loop

    Dim pathBuilder As New Text.StringBuilder

    ' Root, then A, then B, with this entity in B, gives "/A/B". An entity directly under the
    ' root gets an empty path.
    For Each caption As String In parentGroupCaptions
      pathBuilder.Append("/")
      pathBuilder.Append(caption)
    Next

    Return pathBuilder.ToString()
  End Function
End Class

''' <summary>
''' Represents a categorization hierarchy
''' </summary>
Public Class CategorizationHierarchy

#Region "Fields"
  Private _RootGroup As CategoryGroup
#End Region

#Region "Properties"
  Public Property RootGroup As CategoryGroup
    Get
      Return _RootGroup
    End Get
    Set(value As CategoryGroup)
      _RootGroup = value
    End Set
  End Property
#End Region

  Friend Sub New(rootGroup As CategoryGroup)
    _RootGroup = rootGroup
  End Sub

  Public Function GetCategoryCount() As Integer
    Return CountCategories(RootGroup)
  End Function

  Public Function FindCategory(id As Guid) As Category
    Return RootGroup.FindCategory(id)
  End Function

  ''' <summary>
  ''' Counts categories only, not groups, recursing through all subgroups. A root with 2
  ''' categories and one subgroup with 3 gives 5. RootGroup must not be Nothing.
  ''' </summary>
  Private Function CountCategories(group As CategoryGroup) As Integer
    Dim numberOfCategories As Integer = group.Categories.Count

    For Each subGroup In group.Groups.Values
      numberOfCategories += CountCategories(subGroup)
    Next

    Return numberOfCategories
  End Function
End Class
