' Builds a CategorizationHierarchy from JSON text by parsing it into a JObject and walking its
' "Categories" and "CategoryGroups" arrays under a freshly created root group. Parse starts the
' walk. ParseCategoryGroup builds each group and then calls back into ParseCategories and
' ParseCategoryGroups for that group's own child arrays, so nesting in the JSON becomes nesting in
' the tree. Categories and groups share the same localization handling: ParseLocalizations turns a
' "Localizations" array into a dictionary keyed by culture, and each entry then fills either the
' default text or a culture-specific LocalizedString.
Imports System.Globalization
Imports Newtonsoft.Json.Linq

Friend Class CategorizationHierarchyJsonParser

  ''' <summary>
  ''' Holds one raw entry of a "Localizations" array until it is split into its caption and
  ''' description parts.
  ''' </summary>
  Private Structure LocalizationItem

    Public Property Culture As String
    Public Property Caption As String
    Public Property Description As String

  End Structure
  
  
#Region "Parse"

  Friend Shared Function Parse(jsonString As String) As CategorizationHierarchy
    ' The root gets a new random id on every call, so two parses of the same text give roots with
    ' different ids; only the nested entries take their ids from the JSON.
    Dim tempRootGroup As CategoryGroup = CategoryGroup.CreateRootGroup(Guid.NewGuid)

    Dim categorizationHierarchyToken As JObject = JObject.Parse(jsonString)

    ' Top-level categories are attached before top-level groups, and each callee returns at once
    ' when its array is absent.
    ParseCategories(categorizationHierarchyToken.GetValue(Of JArray)("Categories", Nothing), tempRootGroup)
    ParseCategoryGroups(categorizationHierarchyToken.GetValue(Of JArray)("CategoryGroups", Nothing), tempRootGroup)

    Return New CategorizationHierarchy(tempRootGroup)
  End Function

  Private Shared Sub ParseCategories(categoriesToken As JArray, parentGroup As CategoryGroup)
    If categoriesToken Is Nothing Then
      Return
    End If
    For Each categoryToken In categoriesToken
      ' DirectCast throws InvalidCastException if an array element is not a JSON object.
      Dim category As Category = ParseCategory(DirectCast(categoryToken, JObject), parentGroup)
      parentGroup.Categories.Add(category)
    Next
  End Sub

  Private Shared Sub ParseCategoryGroups(categoryGroupsToken As JArray, parentGroup As CategoryGroup)
    If categoryGroupsToken Is Nothing Then
      Return
    End If

    For Each categoryGroupToken In categoryGroupsToken
      Dim categoryGroup As CategoryGroup = ParseCategoryGroup(DirectCast(categoryGroupToken, JObject), parentGroup)
      parentGroup.Groups.Add(categoryGroup)
    Next
  End Sub

  Private Shared Function ParseCategory(categoryToken As JObject, parentGroup As CategoryGroup) As Category
    Dim id As Guid = Base64Url.DecodeGuid(categoryToken.GetValue(Of String)("Id", Nothing))
    ' A missing "CreatedOn" becomes Date.MinValue instead of failing.
    Dim createdOn As Date = categoryToken.GetValue(Of Date)("CreatedOn", Date.MinValue)
    Dim updatedOn As Date? = categoryToken.GetValue(Of Date?)("UpdatedOn", Nothing)
    Dim isPreselected As Boolean = categoryToken.GetValue(Of Boolean)("Preselected", False)
    Dim isHidden As Boolean = categoryToken.GetValue(Of Boolean)("Hidden", False)
    Dim notice As String = categoryToken.GetValue(Of String)("Notice", String.Empty)

    Dim localizations As Dictionary(Of String, LocalizationItem) = ParseLocalizations(categoryToken.GetValue(Of JArray)("Localizations", Nothing))
    Dim caption As New MultilingualString
    Dim description As New MultilingualString

    ' The dictionary is keyed by culture, so each culture contributes at most one caption and one
    ' description.
    For Each localization In localizations.Values
      ' Only the literal "default" fills the fallback text. Any other value must be a culture name
      ' that GetCultureInfo accepts, or it throws CultureNotFoundException.
      If localization.Culture = "default" Then
        caption.Default = localization.Caption
        description.Default = localization.Description
      Else
        Dim culture As CultureInfo = CultureInfo.GetCultureInfo(localization.Culture)
        Dim captionString As New LocalizedString(culture, localization.Caption)
        caption.Localizations.Add(captionString)

        ' A caption is always added for a non-default culture, but a description only when it is
        ' not Nothing.
        If localization.Description IsNot Nothing Then
          Dim descriptionString As New LocalizedString(culture, localization.Description)
          description.Localizations.Add(descriptionString)
        End If
      End If
    Next

    Return New Category(id, createdOn, updatedOn, caption, description, isPreselected, isHidden, notice, parentGroup)
  End Function

  Private Shared Function ParseCategoryGroup(categoryGroupToken As JObject, parentGroup As CategoryGroup) As CategoryGroup
    Dim id As Guid = Base64Url.DecodeGuid(categoryGroupToken.GetValue(Of String)("Id", Nothing))
    Dim createdOn As Date = categoryGroupToken.GetValue(Of Date)("CreatedOn", Date.MinValue)
    Dim updatedOn As Date? = categoryGroupToken.GetValue(Of Date?)("UpdatedOn", Nothing)
    Dim notice As String = categoryGroupToken.GetValue(Of String)("Notice", String.Empty)

    Dim localizations As Dictionary(Of String, LocalizationItem) = ParseLocalizations(categoryGroupToken.GetValue(Of JArray)("Localizations", Nothing))
    Dim caption As New MultilingualString
    Dim description As New MultilingualString

    For Each localization In localizations.Values
      If localization.Culture = "default" Then
        caption.Default = localization.Caption
        description.Default = localization.Description
      Else
        Dim culture As CultureInfo = CultureInfo.GetCultureInfo(localization.Culture)
        Dim captionString As New LocalizedString(culture, localization.Caption)
        caption.Localizations.Add(captionString)

        If localization.Description IsNot Nothing Then
          Dim descriptionString As New LocalizedString(culture, localization.Description)
          description.Localizations.Add(descriptionString)
        End If
      End If
    Next

    ' The group is constructed before its children are parsed so they can receive it as their
    ' parent.
    Dim categoryGroup As New CategoryGroup(id, createdOn, updatedOn, caption, description, notice, parentGroup)

    ParseCategories(categoryGroupToken.GetValue(Of JArray)("Categories", Nothing), categoryGroup)
    ParseCategoryGroups(categoryGroupToken.GetValue(Of JArray)("CategoryGroups", Nothing), categoryGroup)
    ' MarkAsLoaded runs only after every nested category and group has been added to this group.
    categoryGroup.MarkAsLoaded()

    Return categoryGroup
  End Function

  Private Shared Function ParseLocalizations(localizationsToken As JArray) As Dictionary(Of String, LocalizationItem)
    Dim localizations As New Dictionary(Of String, LocalizationItem)
    If localizationsToken Is Nothing Then
      Return localizations
    End If

    For Each localizationToken In localizationsToken
      Dim localizationObject As JObject = DirectCast(localizationToken, JObject)

      Dim localization As New LocalizationItem
      localization.Culture = localizationObject.GetValue(Of String)("Culture", Nothing)
      localization.Caption = localizationObject.GetValue(Of String)("Caption", String.Empty)
      localization.Description = localizationObject.GetValue(Of String)("Description", String.Empty)
      ' Dictionary.Add throws on a duplicate culture, and it also throws if Culture came back
      ' Nothing, because a null key is rejected.
      localizations.Add(localization.Culture, localization)
    Next

    Return localizations
  End Function
#End Region
End Class
