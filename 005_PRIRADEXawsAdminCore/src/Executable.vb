''' <summary>
''' Process of an application: file name pattern, optional path pattern and version bounds.
''' </summary>
Public Class Executable
  Inherits PRIRADEX.Utils.Persistency.ObjectBase
  Implements IObjectIdentity, INeedPublication

  ''' <summary>
  ''' Changed sets the publication flag and ResetPublicationNeed clears it. Copy builds a new
  ''' Executable, so the copy gets its own helper.
  ''' </summary>
  Private _publicationHelper As New PublicationHelper
  Private ReadOnly _id As Guid
  Private _description As String
  Private _file As StringDetectionPattern
  Private _path As StringDetectionPattern
  Private _minVersion As VersionDetectionPattern
  Private _maxVersion As VersionDetectionPattern

  Public Sub New(id As Guid, description As String, file As StringDetectionPattern, path As StringDetectionPattern, minVersion As VersionDetectionPattern, maxVersion As VersionDetectionPattern)
    _id = id
    ' The description is never stored as Nothing here, so MatchesSearch can search it right after
    ' construction.
    _description = If(description, String.Empty)
    _file = file
    _path = path
    _minVersion = minVersion
    _maxVersion = maxVersion
    ' A freshly constructed instance counts as loaded rather than new. Copy overrides this with
    ' MarkAsNew.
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
      ' The description only marks the object modified and never sets the publication need. Visual
      ' Basic's <> on strings treats Nothing and "" as equal, so swapping one for the other is no
      ' change.
      If value <> _description Then
        _description = value
        MarkAsModified()
      End If
    End Set
  End Property

  Public Property File As StringDetectionPattern
    Get
      Return _file
    End Get
    Set(value As StringDetectionPattern)
      ' An equal value changes nothing, so neither the modified mark nor the publication need is
      ' set.
      If value <> _file Then
        _file = value
        Changed()
      End If
    End Set
  End Property

  Public Property Path As StringDetectionPattern
    Get
      Return _path
    End Get
    Set(value As StringDetectionPattern)
      If value <> _path Then
        _path = value
        Changed()
      End If
    End Set
  End Property

  Public Property MinVersion As VersionDetectionPattern
    Get
      Return _minVersion
    End Get
    Set(value As VersionDetectionPattern)
      If value <> _minVersion Then
        _minVersion = value
        Changed()
      End If
    End Set
  End Property

  Public Property MaxVersion As VersionDetectionPattern
    Get
      Return _maxVersion
    End Get
    Set(value As VersionDetectionPattern)
      If value <> _maxVersion Then
        _maxVersion = value
        Changed()
      End If
    End Set
  End Property

  ''' <summary>
  ''' File, path and versions go to the clients, so changing them needs publication.
  ''' </summary>
  Private Sub Changed()
    _publicationHelper.SetPublicationNeed(True)
    MarkAsModified()
  End Sub

  Public Sub ResetPublicationNeed()
    _publicationHelper.Reset()
  End Sub

  ''' <summary>
  ''' The copy gets a new ID and is new.
  ''' </summary>
  Public Function Copy() As Executable
    Dim newExecutable = New Executable(Guid.NewGuid, _description, _file, _path, _minVersion, _maxVersion)
    ' MarkAsNew runs after the constructor's MarkAsLoaded, so the copy ends up new.
    newExecutable.MarkAsNew()
    Return newExecutable
  End Function

  Public Function MatchesSearch(pattern As String) As Boolean
    ' The description is searched first. File and path are searched only when set, and the version
    ' bounds are never searched.
    Return _description.ContainsIgnoringCase(pattern) OrElse
           (_file IsNot Nothing AndAlso _file.MatchesSearch(pattern)) OrElse
           (_path IsNot Nothing AndAlso _path.MatchesSearch(pattern))
  End Function

End Class
