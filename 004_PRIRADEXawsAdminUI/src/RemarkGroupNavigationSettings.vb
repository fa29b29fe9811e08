''' <summary>
''' Pairs a remark group's Guid with a navigation path string; Create builds one with both fields
''' set.
''' </summary>
Public Class RemarkGroupNavigationSettings
  Public RemarkGroupId As Guid
  Public NavigationPath As String

  Public Shared Function Create(ByVal remarkGroupId As Guid, ByVal navigationPath As String) As RemarkGroupNavigationSettings
    Return New RemarkGroupNavigationSettings() With {
      .RemarkGroupId = remarkGroupId,
      .NavigationPath = navigationPath
    }
  End Function
End Class
