' Models named groups of directory attributes and one lazily loaded collection of them, persisted
' through a data provider. Each group tracks its own persistence state and a publication flag. A
' change to its attribute collection runs AttributesChanged, which sets the flag when membership
' or a published attribute changed and then flags the remarks and remark groups that restrict on
' the group's ID. AttributeGroups.List loads every group from the provider on first use. Store
' writes removals, then edits, then additions, and each group resets its own state after its
' provider call. Removing a group first strips its ID from remarks, remark groups and remark
' templates, and stores those lists.
Imports System.Collections.Generic

Public Class AttributeGroup
  Inherits AttributePoolEntity

  ''' <summary>
  ''' Records whether pending changes must be published; AttributesChanged raises it and Add or Edit
  ''' reset it after a successful provider call.
  ''' </summary>
  Private _publicationHelper As PublicationHelper
  Private _id As Guid
  Private _name As String
  Private _description As String
  Private _attributes As AttributeCollection

  Public Overrides ReadOnly Property NeedsPublication() As Boolean
    Get
      Return _publicationHelper.NeedsPublication
    End Get
  End Property

  Public Overrides ReadOnly Property ID() As Guid
    Get
      Return _id
    End Get
  End Property

  Public Property Name() As String
    Get
      Return _name
    End Get
    Set(ByVal value As String)
      ' Visual Basic <> treats Nothing and "" as equal, so replacing a Nothing name with an empty
      ' string does not mark the group modified.
      If value <> _name Then
        _name = value
        MarkAsModified()
      End If
    End Set
  End Property

  Public Property Description() As String
    Get
      Return _description
    End Get
    Set(ByVal value As String)
      If value <> _description Then
        _description = value
        MarkAsModified()
      End If
    End Set
  End Property

  Public ReadOnly Property Attributes() As AttributeCollection
    Get
      Return _attributes
    End Get
  End Property

  Public Overrides ReadOnly Property Caption() As String
    Get
      Return _name
    End Get
  End Property

  Public ReadOnly Property IsEmpty() As Boolean
    Get
      Return Not Attributes.Any()
    End Get
  End Property

  Private Sub New(ByVal id As Guid)
    _id = id
    _attributes = New AttributeCollection

    ' A group made here starts in the New state, so the first AttributeGroups.Store sends it to
    ' the provider as an addition.
    AddHandler _attributes.Modified, AddressOf AttributesChanged
    MarkAsNew()
  End Sub

  Friend Sub New(ByVal id As Guid, ByVal name As String,
                 ByVal description As String, ByVal attributes As List(Of Attribute))
    _id = id
    _name = name
    _description = description

    _attributes = New AttributeCollection
    ' Items are added as Loaded before the Modified handler is attached, so building a loaded
    ' group never runs AttributesChanged or marks it dirty.
    For Each att In attributes
      _attributes.Add(att, PRIRADEX.Utils.Collections.ObjectSource.Loaded)
    Next
    AddHandler _attributes.Modified, AddressOf AttributesChanged
    MarkAsLoaded()
  End Sub

  Private Sub AttributesChanged(ByVal sender As PRIRADEX.Utils.Persistency.IPersistenceStatus)

    Dim al As AttributeCollection = DirectCast(sender, AttributeCollection)
    ' Publication is needed only for added or removed attributes, or for modified attributes that
    ' themselves need publication. Other edits just mark the group modified.
    If al.AddedItems.Count > 0 OrElse al.RemovedItems.Count > 0 OrElse
              al.ModifiedItems.Any(Function(kv) kv.NeedsPublication) Then

      _publicationHelper.SetPublicationNeed(True)
    End If
    MarkAsModified()
    ' Passes the helper's current flag, so a need set by an earlier change still flags referencing
    ' objects even when this change alone would not.
    MarkReferencingObjects(_publicationHelper.NeedsPublication)
  End Sub

  ''' <summary>
  ''' Replaces Nothing with empty strings for a fresh group. It marks the group New again, which
  ''' matches the private constructor's state.
  ''' </summary>
  Private Sub SetDefaultValues()
    _name = String.Empty
    _description = String.Empty
    MarkAsNew()
  End Sub

  Private Sub RemoveReferences(ByVal provider As Data.IDataProvider)
    ' Clears this group's ID from the restrictions of active, archived and removed remarks, then
    ' from each remark group's global restrictions.
    RemarkGroups.List.ProcessRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
                                     Sub(r) r.DirectoryServiceAttributeRestrictions.Remove(ID))
    RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
                                             Sub(r) r.DirectoryServiceAttributeRestrictions.Remove(ID))
    RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
                                            Sub(r) r.DirectoryServiceAttributeRestrictions.Remove(ID))
    For Each g In RemarkGroups.List.Values

      If g.GlobalDirectoryServiceAttributeRestrictions.ContainsKey(ID) Then

        g.GlobalDirectoryServiceAttributeRestrictions.Remove(ID)
      End If
    Next
    ' Remark groups are stored here, before the group itself is removed from the provider, so
    ' persisted remarks no longer refer to it.
    RemarkGroups.List.Store()

    ' Remark templates are handled separately through the template list and stored on their own.
    For Each r In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
      r.Remark.DirectoryServiceAttributeRestrictions.Remove(ID)
    Next
    RemarkTemplates.List.Store()
  End Sub

  ''' <summary>
  ''' The only public way to build a group; the caller chooses the Guid, which becomes its
  ''' collection key.
  ''' </summary>
  Public Shared Function CreateAttributeGroup(ByVal id As Guid) As AttributeGroup
    Dim newGroup As New AttributeGroup(id)
    newGroup.SetDefaultValues()
    Return newGroup
  End Function

  Public Function GetReferencingRemarks() As List(Of Remark)
    Return RemarkGroups.List.GetRemarksReferencingTo(Me)
  End Function

  Public Function GetReferencingArchivedRemarks() As List(Of Remark)
    Return RemarkGroups.List.GetArchivedRemarksReferencingTo(Me)
  End Function

  Public Function GetReferencingRemovedRemarks() As List(Of Remark)
    Return RemarkGroups.List.GetRemovedRemarksReferencingTo(Me)
  End Function

  ''' <summary>
  ''' Scans every remark group and keeps those whose global restrictions are keyed by this group's
  ''' ID.
  ''' </summary>
  Public Function GetReferencingRemarkGroups() As List(Of RemarkGroup)

    Dim lG As New List(Of RemarkGroup)
    For Each g In RemarkGroups.List.Values

      If g.GlobalDirectoryServiceAttributeRestrictions.ContainsKey(ID) Then

        lG.Add(g)
      End If
    Next
    Return lG
  End Function

  Public Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)

    Return RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
  End Function

  Public Function GetContentNames() As String

    Dim sb As New System.Text.StringBuilder

    For Each at In Attributes.Values

      sb.Append(If(String.IsNullOrEmpty(at.Name), at.AttributeName, at.Name)).Append(", ")
    Next
    ' Strips the trailing ", ". For example, an attribute named "Mail" and one with an empty Name
    ' and AttributeName "sn" give "Mail, sn"; an empty group gives "".
    Return If(sb.Length > 0, sb.Remove(sb.Length - 2, 2).ToString, "")
  End Function

  Public Function Clone() As Object

    ' Built through the loading constructor, so the copy has the same ID, starts in the Loaded
    ' state and has no pending publication of its own.
    Return New AttributeGroup(_id, _name, _description, _attributes.Values.ToList)
  End Function

  Public Overrides Function MatchesSearch(ByVal pattern As String) As Boolean

    ' Matches when the name, the description or any contained attribute matches the pattern.
    Return Name.ContainsIgnoringCase(pattern) OrElse
          Description.ContainsIgnoringCase(pattern) OrElse
          Attributes.Any(Function(kp) kp.Value.MatchesSearch(pattern))
  End Function

  Friend Sub MarkReferencingObjects(ByVal markAsDirty As Boolean)
    ' When dirty, each remark (active, archived or removed) that restricts on this ID is flagged
    ' for its DirectoryServiceAttributeRestrictions property. Every remark group holding the ID as
    ' a global restriction is told to invalidate those restrictions.
    If markAsDirty Then

      RemarkGroups.List.ProcessRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
                                       Sub(r) r.MarkAsReferenceModified(
                                           New RemarkPropertyCollection From {RemarkProperty.DirectoryServiceAttributeRestrictions}))
      RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
                                               Sub(r) r.MarkAsReferenceModified(
                                                   New RemarkPropertyCollection From {RemarkProperty.DirectoryServiceAttributeRestrictions}))
      RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.DirectoryServiceAttributeRestrictions.ContainsKey(ID),
                                              Sub(r) r.MarkAsReferenceModified(
                                                  New RemarkPropertyCollection From {RemarkProperty.DirectoryServiceAttributeRestrictions}))
      RemarkGroups.List.ProcessItems(Function(g) g.GlobalDirectoryServiceAttributeRestrictions.ContainsKey(ID),
                                     Sub(g) g.InvalidateGlobalRestrictions())
    End If
  End Sub

  ''' <summary>
  ''' State is reset only after the provider call returns. If AddAttributeGroup throws, the group
  ''' and its attributes stay pending for the next Store.
  ''' </summary>
  Friend Sub Add(ByVal provider As Data.IDataProvider)
    provider.AddAttributeGroup(Me)
    _attributes.MarkAsStored()
    _publicationHelper.Reset()
    MarkAsLoaded()
  End Sub

  Friend Sub Edit(ByVal provider As Data.IDataProvider)
    provider.EditAttributeGroup(Me)
    _attributes.MarkAsStored()
    _publicationHelper.Reset()
    MarkAsLoaded()
  End Sub

  ''' <summary>
  ''' References are removed and stored before the provider deletes the group.
  ''' </summary>
  Friend Sub Remove(ByVal provider As Data.IDataProvider)
    RemoveReferences(provider)
    provider.RemoveAttributeGroup(Me)
    MarkAsDeleted()
  End Sub
End Class

Public Class AttributeGroupCollection
    Inherits PRIRADEX.Utils.Collections.PersistentDictionary(Of Guid, AttributeGroup)

  Public Sub New()
    ' The string passed to the base constructor names this collection; entries are keyed by each
    ' group's ID.
    MyBase.New("AttributeGroupCollection")
  End Sub

  Public Overloads Sub Add(ByVal value As AttributeGroup)
    MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(ByVal value As AttributeGroup,
                             ByVal objectSource As PRIRADEX.Utils.Collections.ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub
End Class

Public Class AttributeGroups
    Inherits AttributeGroupCollection
    Implements IStorable

#Region " Declarations "

  ' The current data provider
  Private _provider As Data.IDataProvider
  Private Shared _list As AttributeGroups
#End Region

#Region " Properties "

  ''' <summary>
  ''' Creates and loads the shared instance on first access; later calls return the same object
  ''' without reloading.
  ''' </summary>
  Public Shared ReadOnly Property List() As AttributeGroups
    Get
      If _list Is Nothing Then
        _list = New AttributeGroups
        _list.LoadAttributeGroups()
      End If
        Return _list
    End Get
  End Property

#End Region

#Region " Constructor "

  ''' <summary>
  ''' The provider is fixed when the instance is created and used for every load and store it makes.
  ''' </summary>
  Friend Sub New()
    ' Get the current supported version / provider
    _provider = Data.Provider.GetCurrentProvider()
  End Sub
#End Region

  ''' <summary>
  ''' Linear scan that keeps each group whose attribute collection has the given attribute's ID as a
  ''' key.
  ''' </summary>
  Public Function GetGroupsReferencingTo(ByVal attribute As Attribute) As List(Of AttributeGroup)
    Dim listAttributeGroups As New List(Of AttributeGroup)

    For Each grp In Values
      If grp.Attributes.ContainsKey(attribute.ID) Then
        listAttributeGroups.Add(grp)
      End If
    Next
    Return listAttributeGroups
  End Function

#Region " Methods "

  ' Loads all attribute groups
  Private Sub LoadAttributeGroups()
    Dim groupList As List(Of AttributeGroup)

    ' First clear all existing items to avoid duplicates
    Me.Clear()

    ' Get all groups from the provider
    groupList = _provider.GetAttributeGroups()

    ' Add all items to the collection
    For Each Group As AttributeGroup In groupList
      ' Adding as Loaded, followed by MarkAsNotModified, leaves the freshly loaded list with no
      ' pending additions or changes.
      Me.Add(Group, PRIRADEX.Utils.Collections.ObjectSource.Loaded)
    Next
    MarkAsNotModified()
  End Sub

  ' Store all modifications and deletions
  Public Sub Store() Implements IStorable.Store
    ' Loop through the RemovedItems, and delete each group!
    For Each RemovedGroup As AttributeGroup In Me.RemovedItems
      ' Removals run first, then edits, then additions; each group resets its own state after its
      ' provider call.
      RemovedGroup.Remove(_provider)
    Next
    '' Loop through the ModifiedItems, and update each group!
    For Each ModifiedGroup As AttributeGroup In Me.ModifiedItems
      ModifiedGroup.Edit(_provider)
    Next
    ' Add all new items
    For Each AddedGroup As AttributeGroup In Me.AddedItems
      AddedGroup.Add(_provider)
    Next
    ' Clears the collection's tracked added, modified and removed items once every provider call
    ' has succeeded.
    MarkAsStored()
  End Sub
  Friend Sub ProcessItems(ByVal filter As Func(Of AttributeGroup, Boolean), ByVal action As Action(Of AttributeGroup))

    ' Runs over the shared List instance; the filter is evaluated lazily for each group as the
    ' loop advances.
    For Each r In List.Values.Where(filter)

      action(r)
    Next
  End Sub
#End Region

End Class
