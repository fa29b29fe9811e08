' Represents a single category in the categorization tree, adding preselected and hidden flags to
' CategorizationEntity and keeping the remarks and remark templates that cite it in step with it.
' A new instance comes from Create, which stamps the current time and marks it new. An instance
' rebuilt from stored data comes from the Friend constructor, which marks it loaded. The reference
' methods find remarks by looking up this category's ID in each remark's Categories dictionary,
' across the active, archived or removed sets of a MobileRemarkGroup. They then either rewrite the
' stored caption and path or drop the entry.
Imports System.Linq
Imports PRIRADEX.Utils.Caching

Public Class Category
  Inherits CategorizationEntity


#Region "Properties"
#Region "Actual Properties"

  Protected _isPreselected As Boolean

  Public Property IsPreselected As Boolean
    Get
      Return _isPreselected
    End Get
    Set
      ' The guard only skips a redundant store; no change tracking or notification happens here
      ' either way.
      If _isPreselected <> Value Then
        _isPreselected = Value
      End If
    End Set
  End Property

  Protected _isHidden As Boolean

  Public Property IsHidden As Boolean
    Get
      Return _isHidden
    End Get
    Set
      If _isHidden <> Value Then
        _isHidden = Value
      End If
    End Set
  End Property

#End Region
#Region "Static Properties"

  ''' <summary>
  ''' The shared constructor fills this once with five neutral cultures, and the property hands the
  ''' same mutable list to every caller.
  ''' </summary>
  Private Shared _SupportedLanguages As List(Of Globalization.CultureInfo)

  Public Shared ReadOnly Property SupportedLanguages As List(Of Globalization.CultureInfo)
    Get
      Return _SupportedLanguages
    End Get
  End Property

#End Region
#End Region

#Region "Construction and Initialization"

  Shared Sub New()
    _SupportedLanguages = New List(Of Globalization.CultureInfo)
    _SupportedLanguages.Add(New Globalization.CultureInfo("de"))
    _SupportedLanguages.Add(New Globalization.CultureInfo("en"))
    _SupportedLanguages.Add(New Globalization.CultureInfo("it"))
    _SupportedLanguages.Add(New Globalization.CultureInfo("es"))
    _SupportedLanguages.Add(New Globalization.CultureInfo("fr"))
  End Sub

  ''' <summary>
  ''' A new category has never been updated, so Nothing is passed for updatedOn, and the constructor
  ''' ends by marking the instance new.
  ''' </summary>
  Private Sub New(id As Guid, createdOn As Date, caption As MultilingualString, description As MultilingualString, isPreselected As Boolean, isHidden As Boolean, notice As String, parentGroup As CategoryGroup)
    MyBase.New(id, createdOn, Nothing, caption, description, notice, parentGroup)
    _isPreselected = isPreselected
    _isHidden = isHidden
    MarkAsNew()
  End Sub

  ''' <summary>
  ''' The JSON parser uses this constructor for stored entries; MarkAsLoaded runs after both flags
  ''' are set.
  ''' </summary>
  Friend Sub New(id As Guid, createdOn As Date, updatedOn As Date?, caption As MultilingualString, description As MultilingualString, isPreselected As Boolean, isHidden As Boolean, notice As String, parentGroup As CategoryGroup)
    MyBase.New(id, createdOn, updatedOn, caption, description, notice, parentGroup)
    _isPreselected = isPreselected
    _isHidden = isHidden
    MarkAsLoaded()
  End Sub

  Public Shared Function Create(id As Guid, caption As MultilingualString, description As MultilingualString, notice As String, isPreselected As Boolean, isHidden As Boolean, parentGroup As CategoryGroup) As Category
    ' The argument order differs here: Create takes notice before the two flags, while the
    ' constructor takes the flags before notice.
    Return New Category(id, Date.Now, caption, description, isPreselected, isHidden, notice, parentGroup)
  End Function

#End Region
#Region "Instance Functions"

#Region "References"
#Region "Remarks"

  Public Overrides Function GetReferencingRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
    Dim remarksReferencingTo As New HashSet(Of MobileRemark)

    ' Only remarks whose Categories dictionary has this ID as a key are collected, and the HashSet
    ' holds each remark once.
    For Each remark In remarkGroup.Remarks.Values.Where(Function(r) r.Categories.ContainsKey(ID))
      remarksReferencingTo.Add(remark)
    Next

    Return remarksReferencingTo
  End Function

  Public Overrides Function GetReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
    Dim remarksReferencingTo As New HashSet(Of MobileRemark)

    For Each remark In remarkGroup.ArchivedRemarks.Values.Where(Function(r) r.Categories.ContainsKey(ID))
      remarksReferencingTo.Add(remark)
    Next

    Return remarksReferencingTo
  End Function

  Public Overrides Function GetReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
    Dim remarksReferencingTo As New HashSet(Of MobileRemark)

    For Each remark In remarkGroup.RemovedRemarks.Values.Where(Function(r) r.Categories.ContainsKey(ID))
      remarksReferencingTo.Add(remark)
    Next

    Return remarksReferencingTo
  End Function

  Public Overrides Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
    ' Template lookup goes to the shared RemarkTemplates list rather than to a remark group, which
    ' is why this method takes no parameter.
    Return RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
  End Function

  Public Overrides Sub UpdateReferencedRemarks(remarkGroup As MobileRemarkGroup)
    Dim remarksReferencingTo As HashSet(Of MobileRemark) = GetReferencingRemarks(remarkGroup)

    If remarksReferencingTo.Any Then
      For Each remark As MobileRemark In remarksReferencingTo
        ' This indexing cannot miss, because GetReferencingRemarks returned only remarks whose
        ' Categories contain this ID.
        Dim referencedCategory As CategoryReference = remark.Categories(ID)
        ' Only the default caption is copied into the reference, so localized captions are not
        ' carried over; the current Path is copied alongside it.
        referencedCategory.Caption = Caption.Default
        referencedCategory.Path = Path
      Next
    End If
  End Sub

  Public Overrides Sub UpdateReferencedArchivedRemarks(remarkGroup As MobileRemarkGroup)
    Dim remarksReferencingTo As HashSet(Of MobileRemark) = GetReferencingArchivedRemarks(remarkGroup)

    If remarksReferencingTo.Any Then
      For Each remark As MobileRemark In remarksReferencingTo
        Dim referencedCategory As CategoryReference = remark.Categories(ID)
        referencedCategory.Caption = Caption.Default
        referencedCategory.Path = Path
      Next
    End If
  End Sub

  Public Overrides Sub UpdateReferencedRemovedRemarks(remarkGroup As MobileRemarkGroup)
    Dim remarksReferencingTo As HashSet(Of MobileRemark) = GetReferencingRemovedRemarks(remarkGroup)

    If remarksReferencingTo.Any Then
      For Each remark As MobileRemark In remarksReferencingTo
        Dim referencedCategory As CategoryReference = remark.Categories(ID)
        referencedCategory.Caption = Caption.Default
        referencedCategory.Path = Path
      Next
    End If
  End Sub

  Public Overrides Sub UpdateReferencedRemarkTemplates()
    Dim remarkTemplatesReferencingTo As List(Of RemarkTemplate) = GetReferencingRemarkTemplates()

    If remarkTemplatesReferencingTo.Any Then
      For Each remarkTemplate As RemarkTemplate In remarkTemplatesReferencingTo
        ' This indexing relies on every template returned by the shared list holding this ID in
        ' its remark's Categories.
        Dim referencedCategory As CategoryReference = remarkTemplate.MobileRemark.Categories(ID)
        referencedCategory.Caption = Caption.Default
        referencedCategory.Path = Path
      Next
    End If
  End Sub

  Public Overrides Sub RemoveFromReferencingRemarks(remarkGroup As MobileRemarkGroup)
    ' The removal changes each remark's own Categories, not the Remarks collection being
    ' enumerated, so the lazy Where query stays valid during the loop.
    For Each remark In remarkGroup.Remarks.Values.Where(Function(r) r.Categories.ContainsKey(ID))
      remark.Categories.Remove(ID)
    Next
  End Sub

  Public Overrides Sub RemoveFromReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup)
    For Each remark In remarkGroup.ArchivedRemarks.Values.Where(Function(r) r.Categories.ContainsKey(ID))
      remark.Categories.Remove(ID)
    Next
  End Sub

  Public Overrides Sub RemoveFromReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup)
    For Each remark In remarkGroup.RemovedRemarks.Values.Where(Function(r) r.Categories.ContainsKey(ID))
      remark.Categories.Remove(ID)
    Next
  End Sub

  Public Overrides Sub RemoveFromReferencingRemarkTemplates()
    For Each remarkTemplate In GetReferencingRemarkTemplates()
      remarkTemplate.MobileRemark.Categories.Remove(ID)
    Next
  End Sub

#End Region
#End Region
#Region "MatchesSearch"

  Public Overloads Function MatchesSearch(pattern As String) As Boolean
    ' Overloads shadows the base method by name, and this version passes the pattern straight to
    ' CategorizationEntity.MatchesSearch.
    Return MyBase.MatchesSearch(pattern)
  End Function


#End Region
#End Region

End Class
