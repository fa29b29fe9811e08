''' <summary>
''' Represents a custom version history
''' </summary>
Friend MustInherit Class VersionHistory

#Region "Fields"
  Private ReadOnly _versionHistory As New LinkedList(Of Version)
#End Region

#Region "Methods"
  ''' <summary>
  ''' Fills this object with the version history
  ''' </summary>
  Protected MustOverride Sub LoadVersionHistory()
#End Region

  Public Sub New()
    ' The overridable load runs from the base constructor, before the derived class's field
    ' initializers and constructor body, so overrides must not depend on derived fields.
    LoadVersionHistory()
  End Sub

  ''' <summary>
  ''' Gets the latest version
  ''' </summary>
  Public Function LatestVersion() As Version
    ' Throws when the history is empty, so LoadVersionHistory must add at least one version.
    Return _versionHistory.Last.Value
  End Function

  ''' <summary>
  ''' Gets the next version starting with <paramref name="currentVersion"/>. Returns <c>Nothing</c> if <paramref name="currentVersion"/> is the latest version or it's not present
  ''' in <see cref="VersionHistory"/>.
  ''' </summary>
  ''' <param name="currentVersion">The current version.</param>
  ''' <param name="considerBuildVersionPart">Consider the build part during version comparison (e.g. "2011.5.13.39419" is different from "2011.5.13.39420")</param>
  Public Function NextVersion(currentVersion As Version, Optional considerBuildVersionPart As Boolean = False) As Version
    ' An empty history throws here. The loop stops at the last node, so the latest version, and
    ' any version not found, yields Nothing.
    Dim v = _versionHistory.First

    Do While v.Next IsNot Nothing
      If v.Value.CompareTo(currentVersion, considerBuildVersionPart) = 0 Then Return v.Next.Value

      v = v.Next
    Loop

    Return Nothing
  End Function

#Region "To add a new version"
  ''' <summary>
  ''' Adds a new version
  ''' </summary>
  Public Sub AddVersion(version As Version)
    ' Each call prepends, and the last node counts as latest. Versions must therefore be added
    ' newest first: adding 3, then 2, then 1 gives 1, 2, 3, with 3 as the latest.
    _versionHistory.AddFirst(version)
  End Sub
#End Region

End Class
