' Extends the transformation helper for mobile stylesheets with category lookup.
' CreateCategoryObject decodes a Base64Url category ID, finds the category in the group's
' categorization hierarchy, and returns JSON with the ID and localized captions. The hierarchy is
' loaded from the mobile service on first use and stored in a shared cache keyed by remark group
' ID. Later calls, including those from other helper instances, reuse that cached hierarchy.
Imports Newtonsoft.Json.Linq

Public Class MobileTransformationHelper
    Inherits TransformationHelper

    Private ReadOnly _remarkGroup As MobileRemarkGroup

    Public Sub New(ByVal remarkGroup As MobileRemarkGroup, ByVal endpointId As Guid)
        MyBase.New(remarkGroup.ID, endpointId)
        _remarkGroup = remarkGroup
    End Sub

    Public Overrides Function GetVersion() As String
        Return MobileJavaScriptFile.CurrentVersion().ToString()
    End Function

    Public Function CreateCategoryObject(ByVal id As String) As String
        ' The result has the form {"id": id, "caption": {"default": ..., "<culture>": ...}}. An ID
        ' with no matching category yields an empty string rather than an error.
        Dim category = Me.LoadCategorizationHierarchy().FindCategory(Base64Url.DecodeGuid(id))
        If category IsNot Nothing Then
            Dim categoryObject = New JObject From {
                {"id", id},
                {"caption", Me.GetCategoryLocalizations(category)}
            }
            Return categoryObject.ToString()
        Else
            Return String.Empty
        End If
    End Function

    Private Function LoadCategorizationHierarchy() As CategorizationHierarchy
        ' This method only adds an entry when none exists and never replaces one, so a cached
        ' hierarchy is reused as long as it stays in the cache.
        If Not TemporarySettings.Instance.CategorizationHierarchyCache.ContainsKey(_remarkGroup.ID) Then

            ' Load categorization hierarchy on demand and add it to cache
            TemporarySettings.Instance.CategorizationHierarchyCache.Add(_remarkGroup.ID, Services.MobileService.Instance.LoadCategorizationHierarchy(_remarkGroup.PermissionToken, _remarkGroup.ID))
        End If
        Return TemporarySettings.Instance.CategorizationHierarchyCache(_remarkGroup.ID)
    End Function

    Private Function GetCategoryLocalizations(ByVal category As Category) As JObject
        Dim localizations = New JObject()
        localizations.Add("default", category.Caption.Default)
        ' Each culture name becomes a key beside "default". JObject.Add throws on a repeated key,
        ' so two localizations with the same culture name would fail the call.
        For Each localization In category.Caption.Localizations.Values
            localizations.Add(localization.Culture.Name, localization.Value)
        Next
        Return localizations
    End Function
End Class
