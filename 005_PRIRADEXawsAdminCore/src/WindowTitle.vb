''' <summary>
''' Window title pattern of an application.
''' </summary>
Public Class WindowTitle
  Inherits PRIRADEX.Utils.Persistency.ObjectBase
  Implements IObjectIdentity, INeedPublication

  ''' <summary>
  ''' Tracks whether published data is out of date, separately from the persistence status. Only the
  ''' Value and ComparisonType setters raise it, so a Description edit is saved but does not ask for
  ''' republication.
  ''' </summary>
  Private _publicationHelper As New PublicationHelper
  Private ReadOnly _id As Guid
  Private _description As String
  Private _value As String
  Private _comparisonType As ComparisonType

  Public Sub New(id As Guid, description As String, value As String, comparisonType As ComparisonType)
    _id = id
    _description = If(description, String.Empty)
    _value = value
    _comparisonType = comparisonType
    ' Called last so a newly constructed title counts as loaded rather than new; Copy overrides
    ' this with MarkAsNew.
    MarkAsLoaded()
  End Sub

  Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
    Get
      Return _id
    End Get
  End Property

  Public ReadOnly Property NeedsPublication As Boolean Implements INeedPublication.NeedsPublication
    Get
      Return _publicationHelper.NeedsPublication
    End Get
  End Property

  Public Property Description As String
    Get
      Return _description
    End Get
    Set(value As String)
      ' VB string comparison treats Nothing and an empty string as equal, so switching between
      ' them neither changes the field nor marks the object modified.
      If value <> _description Then
        _description = value
        MarkAsModified()
      End If
    End Set
  End Property

  Public Property Value As String
    Get
      Return _value
    End Get
    Set(value As String)
      If value <> _value Then
        _value = value
        _publicationHelper.SetPublicationNeed(True)
        MarkAsModified()
      End If
    End Set
  End Property

  Public Property ComparisonType As ComparisonType
    Get
      Return _comparisonType
    End Get
    Set(value As ComparisonType)
      If value <> _comparisonType Then
        _comparisonType = value
        _publicationHelper.SetPublicationNeed(True)
        MarkAsModified()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Clears only the publication need; the persistence status stays as it is.
  ''' </summary>
  Public Sub ResetPublicationNeed()
    _publicationHelper.Reset()
  End Sub

  ''' <summary>
  ''' The copy gets a new ID and is new.
  ''' </summary>
  Public Function Copy() As WindowTitle
    ' Goes through the constructor with a fresh Guid, so the copy gets its own helper instead of
    ' taking over any publication need pending on this title.
    Dim newTitle = New WindowTitle(Guid.NewGuid, _description, _value, _comparisonType)
    newTitle.MarkAsNew()
    Return newTitle
  End Function

  Public Function MatchesSearch(pattern As String) As Boolean
    ' True when the pattern occurs in either the description or the value, ignoring case.
    Return _description.ContainsIgnoringCase(pattern) OrElse _value.ContainsIgnoringCase(pattern)
  End Function

End Class
