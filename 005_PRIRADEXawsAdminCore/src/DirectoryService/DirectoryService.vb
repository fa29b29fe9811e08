Imports PRIRADEX.Utils.Persistency

Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Linq

Namespace DirectoryService

#Region "CLASS Entity"
  ''' <summary>
  ''' base class for objects being returned by searches
  ''' </summary>
  Public MustInherit Class Entity
    Inherits ObjectBase
    Implements IObjectIdentity
    Implements INeedPublication

#Region "Properties"

    ''' <summary>
    ''' Equals ignores this ID, so two entities with different IDs still compare equal when type,
    ''' identifier and source match.
    ''' </summary>
    Protected _id As Guid
    ''' <summary>
    ''' Entities built from a favorite keep this empty collection, while the search-result
    ''' constructor replaces it with whatever is passed in.
    ''' </summary>
    Protected _attributes As New AttributeValueCollection
    Protected _source As IDirectoryServiceSource 'could be set to ReadOnly, but is used in MergeWith
    Protected ReadOnly _objectIdentifier As ObjectIdentifier
    Protected ReadOnly _name As String
    ''' <summary>
    ''' Nothing means not computed yet; UserFriendlyPath stores an empty string for non-DN
    ''' identifiers so the check runs only once.
    ''' </summary>
    Private _userFriendlyPath As String = Nothing
    Protected _favorite As Favorite
    Protected _detailsLoaded As Boolean = False
    Protected _isFound As Boolean = False

    ''' <summary>
    ''' always false
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property NeedsPublication As Boolean Implements INeedPublication.NeedsPublication
      Get
        Return False
      End Get
    End Property

    ''' <summary>
    ''' unique ID
    ''' note: currently the same as the objectIdentifier's value
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
      Get
        Return _id
      End Get
    End Property

    ''' <summary>
    ''' collection of attribute values
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Attributes As AttributeValueCollection
      Get
        Return _attributes
      End Get
    End Property

    ''' <summary>
    ''' points back to the source of the search
    ''' we do not keep a list of results in the basic ldap source, but in the dereived sources
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Source As IDirectoryServiceSource
      Get
        Return _source
      End Get
    End Property

    ''' <summary>
    ''' refers to either the target it was created by or is based upon
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ObjectIdentifier As ObjectIdentifier
      Get
        Return _objectIdentifier
      End Get
    End Property
    ''' <summary>
    ''' energy-related, in order to have a unique identifier that is readable or more readable than the specific object identifier, e.g. sams, mail ect...
    ''' </summary>
    Public Overridable ReadOnly Property Name As String
      Get
        Return _name
      End Get
    End Property

    ''' <summary>
    ''' shortcut property to give access to the object's displayname
    ''' </summary>
    ''' <value>returns Nothing(C#null) if no display name is available</value>
    Public ReadOnly Property DisplayName As String
      Get
        ' Does not trigger loading: until LoadDetails has run, or the entity came from a search,
        ' this and the other detail shortcuts return Nothing.
        If _detailsLoaded Then
          Return _source.GetDisplayName(Me)
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' shortcut property to give access to the object's distinguised name
    ''' </summary>
    ''' <value>returns Nothing(C#null) if no distinguished name is available</value>
    Public ReadOnly Property DistinguishedName As String
      Get
        If _detailsLoaded Then
          Return _source.GetDistinguishedName(Me)
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' shortcut property to give access to the object's description/notice
    ''' </summary>
    ''' <value>returns Nothing(C#null) if no description is available</value>
    Public ReadOnly Property Description As String
      Get
        If _detailsLoaded Then
          Return _source.GetDescription(Me)
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' shortcut property to give access to the object's objectSid
    ''' </summary>
    ''' <value>returns Nothing(C#null) if no description is available</value>
    Public ReadOnly Property ObjectSid As String
      Get
        If _detailsLoaded Then
          Return _source.GetObjectSid(Me)
        Else
          Return Nothing
        End If
      End Get
    End Property


    ''' <summary>
    ''' shortcut property to give access to the object's objectId
    ''' </summary>
    ''' <value>returns Nothing(C#null) if no description is available</value>
    Public ReadOnly Property ObjectId As String
      Get
        If _detailsLoaded Then
          Return _source.GetObjectId(Me)
        Else
          Return Nothing
        End If
      End Get
    End Property


    ''' <summary>
    ''' user friendly path of this director object
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property UserFriendlyPath As String
      Get
        ' Only DistinguishedName identifiers can be turned into a path; any other type yields an
        ' empty string.
        If _userFriendlyPath Is Nothing Then
          If _objectIdentifier.Type = ObjectIdentifierType.DistinguishedName Then
            _userFriendlyPath = Helper.GetUserFriendlyPathFromDistinguishedName(_objectIdentifier.Value)
          Else
            _userFriendlyPath = String.Empty
          End If
        End If
        Return _userFriendlyPath

      End Get
    End Property

    Public Property Favorite As Favorite
      Get
        Return _favorite
      End Get
      Set(value As Favorite)
        ' Only a different value marks the entity modified; assigning the same favorite again
        ' leaves its state alone.
        If Not Core.Favorite.Equals(_favorite, value) Then
          _favorite = value
          MarkAsModified()
        End If
      End Set
    End Property

    Public ReadOnly Property DetailsLoaded As Boolean
      Get
        Return _detailsLoaded
      End Get
    End Property
    Public ReadOnly Property IsFound As Boolean
      Get
        Return _isFound
      End Get
    End Property


    Public ReadOnly Property CurrentName() As String
      Get
        ' Example: CustomName "Finance team" with Name "grp-fin" gives "Finance team (grp-fin)"; a
        ' blank or whitespace custom name falls back to Name alone.
        If Not _favorite Is Nothing AndAlso Not String.IsNullOrWhiteSpace(_favorite.CustomName) Then
          Return String.Format("{0} ({1})", _favorite.CustomName, Name)
        Else
          Return Name
        End If
      End Get
    End Property

    Public ReadOnly Property CurrentNotice() As String
      Get
        ' Falls back to Description, which is Nothing until details are loaded.
        If Not _favorite Is Nothing AndAlso Not String.IsNullOrWhiteSpace(_favorite.CustomNotice) Then
          Return _favorite.CustomNotice
        Else
          Return Description
        End If
      End Get
    End Property

    Public ReadOnly Property IsFavorite As Boolean
      Get
        Return Not Me.Favorite Is Nothing
      End Get
    End Property
#End Region

    ' we could add another constructor that takes a map as AttributeMapDefinitionLayout parameter:
    ' whenever an instance is given we want to get only the attribute names in the dataset
    ' in other cases the map points to the specified directory service connector for a mapping preset (loaded by the context)
    Protected Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal attributes As AttributeValueCollection)
      ' Search-result constructor: the entity starts new, found and with details loaded, so
      ' LoadDetails will not ask the source again.
      _id = id
      _source = source
      _name = name
      _objectIdentifier = identifier
      _attributes = attributes

      MarkAsNew()
      'determine if objects of a result have been loaded: attributes not null, IsAttributesLoaded is set
      'so that detailsLoaded also might be True
      _detailsLoaded = True
      'in this case the object ist found automatically, if not it wouldn't been retruned
      _isFound = True

    End Sub

    ''' <summary>
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="source"></param>
    ''' <param name="name"></param>
    ''' <param name="identifier"></param>
    ''' <param name="favorite"></param>
    ''' <remarks>
    ''' DetailsLoaded is always false if an object was loaded from DB, otherwise all properties would be different
    ''' </remarks>
    Protected Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal favorite As Favorite)
      ' Favorite constructor: the attributes stay the empty default collection, and the entity
      ' counts as neither loaded nor found until LoadDetails asks the source.
      _id = id
      _source = source
      _name = name
      _objectIdentifier = identifier
      _favorite = favorite

      MarkAsLoaded()
      'this is only true when attributes are not null, favorite objects have none or very less
      _detailsLoaded = False
      'this is default, only 'found' objects are returned be search and an object is only in the DB if it is part of a favorite link
      _isFound = False

    End Sub

    Public Sub MergeWith(ByVal otherEntity As Entity)

      'the source that is used for loading/searching properties should be the one 
      'that has also created it (we don't have to get out its users...)
      _source = otherEntity.Source
      ' Attributes and both flags come only from a loaded entity, so merging an unloaded copy
      ' keeps attributes already fetched; ID, name and favorite always stay this entity's own.
      If otherEntity.DetailsLoaded Then
        _attributes = otherEntity.Attributes
        _detailsLoaded = otherEntity.DetailsLoaded
        _isFound = otherEntity.IsFound
      End If

    End Sub

    ''' <summary>
    ''' checks if the objects attributes are 'dirty' and then loads it
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadDetails()

      ' Runs at most once: the flag is set even when the source reports the object as not found,
      ' so it is not looked up again. If the source throws, the flag stays False and the next call
      ' retries.
      If Not _detailsLoaded Then
        _isFound = _source.LoadDetails(Me)
        _detailsLoaded = True
      End If

    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
      Return Equals(TryCast(obj, Entity))
    End Function

    ''' <summary>
    ''' implements the equal operator (=)
    ''' </summary>
    ''' <param name="otherEntity"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' the ADsPath property is used for the identity property and a match using the adsPath property is needed
    ''' </remarks>
    Public Overridable Overloads Function Equals(otherEntity As Entity) As Boolean

      ' The runtime type must match exactly, and the identifier comparison is ordinal and
      ' case-sensitive.
      If Me.GetType IsNot otherEntity.GetType Then
        Return False

      ElseIf Not String.Equals(_objectIdentifier.Value, otherEntity._objectIdentifier.Value) Then
        Return False

      Else
        ' The same identifier in two different sources gives two distinct entities.
        Return Object.Equals(Source, otherEntity.Source)

      End If

    End Function

    Public Overridable Function MatchesSearch(pattern As String) As Boolean
      ' Any one of the four texts containing the pattern is a match; CurrentName already includes
      ' Name when a custom name is set.
      Return CurrentName.ContainsIgnoringCase(pattern) OrElse
             Name.ContainsIgnoringCase(pattern) OrElse
             Me.ObjectIdentifier.Value.ContainsIgnoringCase(pattern) OrElse
             CurrentNotice.ContainsIgnoringCase(pattern)
    End Function

#Region "storage"

    ''' <summary>
    ''' Called from DirectoryServiceObjectFavorites.Store; the entity state changes only after the
    ''' provider call returns.
    ''' </summary>
    Friend Sub Add(provider As Data.IDataProvider)
      provider.AddDirectoryServiceObjectFavorite(Me)
      MarkAsLoaded()
    End Sub

    Friend Sub Edit(provider As Data.IDataProvider)
      provider.EditDirectoryServiceObjectFavorite(Me)
      MarkAsLoaded()
    End Sub

    Friend Sub Remove(provider As Data.IDataProvider)
      provider.RemoveDirectoryServiceObjectFavorite(Me)
      MarkAsDeleted()
    End Sub

#End Region

  End Class
#End Region

#Region "CLASS Group"
  Public Class Group
    Inherits Entity

    Private Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal attributes As AttributeValueCollection)
      MyBase.New(id, source, name, identifier, attributes)
    End Sub

    ''' <summary>
    ''' only null attributes for initialization without loading data
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="source"></param>
    ''' <param name="name"></param>
    ''' <param name="identifier"></param>
    Friend Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal favorite As Core.Favorite)
      MyBase.New(id, source, name, identifier, favorite)
    End Sub

#Region "factories"
    Public Shared Function Create(ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal attributes As AttributeValueCollection) As Group
      ' Each call makes a new ID, so repeated searches give one directory object different IDs;
      ' the cache and favorites still match them through Equals.
      Return New Group(Guid.NewGuid, source, name, identifier, attributes)
    End Function
#End Region

#Region ". equality"

    ''' <summary>
    ''' Nothing and any non-Group object give False before the base comparison runs.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
      Dim otherGroup As Group = TryCast(obj, Group)

      If otherGroup Is Nothing Then
        Return False
      Else
        Return MyBase.Equals(otherGroup)
      End If
    End Function

#End Region

  End Class
#End Region

#Region "CLASS Import"
  ''' <summary>
  '''   Contains synced samAccountNames from Office365 groups
  '''   targets on the products using ActiveDirectory as DirectoryService
  ''' </summary>
  Public Class Import

    ''' <summary>
    ''' True when at least one line read by the last LoadTextFile starts with CN=.
    ''' </summary>
    Private _containsDistinguishedNames As Boolean
    ''' <summary>
    ''' stores if an imported file contains only distinguised names used for URL targets
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' important to know for usage of the key value properties
    ''' is just set when the collection is loaded from file by ReadTextFile
    ''' </remarks>
    Public ReadOnly Property ContainsDistinguishedNames() As Boolean
      Get
        Return _containsDistinguishedNames
      End Get
    End Property

    Private ReadOnly _values As List(Of String)

    Public ReadOnly Property Values As List(Of String)
      Get
        Return _values
      End Get
    End Property

    Public Sub New()
      _values = New List(Of String)
    End Sub

    ''' <summary>
    ''' loads values from text file, replaces existing if any, reached if contains DNs
    ''' </summary>
    ''' <param name="file">source</param>
    ''' <remarks></remarks>
    Public Sub LoadTextFile(ByVal file As String, Optional ByVal encoding As Encoding = Nothing)

      Dim foundDistinguishedName As Boolean = False

      Dim reader As IO.StreamReader = Nothing
      Try

        If encoding IsNot Nothing Then
          reader = New IO.StreamReader(file, encoding)
        Else
          ' Without an explicit encoding the system ANSI code page is assumed, but a byte order
          ' mark in the file takes precedence.
          reader = New IO.StreamReader(file, Text.Encoding.Default, True)
        End If

        ' Cleared only after the file has opened, so a missing file throws and keeps the old
        ' values. An empty file leaves the previous flag value unchanged.
        _values.Clear()

        While Not reader.EndOfStream

          Dim value As String = reader.ReadLine

          ' Each line resets the flag until the first match, after which checking stops. Example:
          ' lines "sales01" and "CN=Sales,DC=corp" give True.
          If Not foundDistinguishedName Then
            ' Case-insensitive, so "cn=" counts too; only the prefix decides.
            If Regex.IsMatch(value, "^CN=(.*)*$", RegexOptions.IgnoreCase) Then
              _containsDistinguishedNames = True
              foundDistinguishedName = True
            Else
              _containsDistinguishedNames = False
            End If
          End If
          ' Every line is kept exactly as read, including blank lines and surrounding spaces.
          _values.Add(value)
        End While

      Finally
        If Not reader Is Nothing Then
          reader.Close()
          reader.Dispose()
        End If
      End Try

    End Sub

  End Class
#End Region

#Region "CLASS OrganizationalUnit"
  Public Class OrganisationalUnit
    Inherits Entity

    Private Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal attributes As AttributeValueCollection)
      MyBase.New(id, source, name, identifier, attributes)
    End Sub

    ''' <summary>
    ''' only null attributes for initialization without loading data
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="source"></param>
    ''' <param name="name"></param>
    ''' <param name="identifier"></param>
    Friend Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal favorite As Core.Favorite)
      MyBase.New(id, source, name, identifier, favorite)
    End Sub

#Region "factories"
    ''' <summary>
    ''' Like Group.Create, each call assigns a fresh ID.
    ''' </summary>
    Friend Shared Function Create(ByVal source As IDirectoryServiceSource, ByVal caption As String, ByVal identifier As ObjectIdentifier, ByVal attributes As AttributeValueCollection) As OrganisationalUnit
      Return New OrganisationalUnit(Guid.NewGuid, source, caption, identifier, attributes)
    End Function
#End Region

#Region ". equality"
    Public Overrides Function Equals(obj As Object) As Boolean
      Dim otherOrganisationalUnit As OrganisationalUnit = TryCast(obj, OrganisationalUnit)

      If otherOrganisationalUnit Is Nothing Then
        Return False
      Else
        Return MyBase.Equals(otherOrganisationalUnit)
      End If
    End Function
#End Region

  End Class
#End Region

#Region "CLASS Users"
  Public Class User
    Inherits Entity

#Region "constructors"
    Private Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal attributes As AttributeValueCollection)
      MyBase.New(id, source, name, identifier, attributes)
    End Sub

    ''' <summary>
    ''' only null attributes for initialization without loading data
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="source"></param>
    ''' <param name="name"></param>
    ''' <param name="identifier"></param>
    Friend Sub New(ByVal id As Guid, ByVal source As IDirectoryServiceSource, ByVal name As String, ByVal identifier As ObjectIdentifier, ByVal favorite As Core.Favorite)
      MyBase.New(id, source, name, identifier, favorite)
    End Sub
#End Region

#Region "properties"
    ''' <summary>
    ''' returns the user's SamAccountName
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property UserName As String
      Get
        ' Nothing until details are loaded, the same as the other detail shortcuts.
        If _detailsLoaded Then
          Return _source.GetUserName(Me)
        Else
          Return Nothing
        End If
      End Get
    End Property
#End Region

#Region "factories"
    Public Shared Function Create(ByVal source As IDirectoryServiceSource, ByVal caption As String, ByVal identifier As ObjectIdentifier, ByVal attributes As AttributeValueCollection) As User
      Return New User(Guid.NewGuid, source, caption, identifier, attributes)
    End Function

#End Region

#Region ". equality"
    Public Overrides Function Equals(obj As Object) As Boolean
      Dim otherUser As User = TryCast(obj, User)

      If otherUser Is Nothing Then
        Return False
      Else
        Return MyBase.Equals(otherUser)
      End If
    End Function
#End Region

  End Class
#End Region

End Namespace
