Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' Named group of applications of the application pool.
''' </summary>
Public Class ApplicationGroup
  Inherits ApplicationPoolEntity
  Implements INeedPublication

  ''' <summary>
  ''' This flag records whether clients must get the group again. A Name change and any addition or
  ''' removal of applications set it. A Description change does not. Add and Edit reset it after
  ''' storing.
  ''' </summary>
  Private _publicationHelper As New PublicationHelper
  Private ReadOnly _id As Guid
  Private _name As String
  Private _description As String
  Private ReadOnly _applications As ApplicationCollection

  Public ReadOnly Property NeedsPublication As Boolean Implements INeedPublication.NeedsPublication
    Get
      Return _publicationHelper.NeedsPublication
    End Get
  End Property

  Public Overrides ReadOnly Property ID As Guid
    Get
      Return _id
    End Get
  End Property

  Public Property Name As String
    Get
      Return _name
    End Get
    Set(value As String)
      ' VB's <> treats Nothing and "" as equal, so replacing one with the other does not mark the
      ' group.
      If value <> _name Then
        _name = value
        _publicationHelper.SetPublicationNeed(True)
        MarkAsModified()
      End If
    End Set
  End Property

  Public Property Description As String
    Get
      Return _description
    End Get
    Set(value As String)
      If value <> _description Then
        _description = value
        MarkAsModified()
      End If
    End Set
  End Property

  Public ReadOnly Property Applications As ApplicationCollection
    Get
      Return _applications
    End Get
  End Property

  Public ReadOnly Property HasApplicationWithBlockedProcessTermination As Boolean
    Get
      ' The value is False for an empty group, and True if any member application blocks process
      ' termination.
      Return _applications.Values.Any(Function(a) a.BlockProcessTermination)
    End Get
  End Property

  Public ReadOnly Property IsEmpty As Boolean
    Get
      Return _applications.Count = 0
    End Get
  End Property

  ''' <summary>
  ''' This constructor is for a brand-new group. The handler is attached only after the collection
  ''' exists, and the group ends marked as new.
  ''' </summary>
  Private Sub New(id As Guid)
    _id = id
    _name = String.Empty
    _description = String.Empty
    _applications = New ApplicationCollection
    AddHandler _applications.Modified, AddressOf ApplicationsChanged
    MarkAsNew()
  End Sub

  ''' <summary>
  ''' Builds a group from stored data, so it ends loaded rather than new.
  ''' </summary>
  Friend Sub New(id As Guid, name As String, description As String, applications As IEnumerable(Of Application))
    _id = id
    _name = name
    _description = description
    _applications = New ApplicationCollection
    ' Loaded members are added before the Modified handler is attached, and the collection is
    ' marked stored. Loading therefore neither marks the group modified nor sets the publication
    ' need.
    For Each application In applications
      _applications.Add(application, ObjectSource.Loaded)
    Next
    _applications.MarkAsStored()
    AddHandler _applications.Modified, AddressOf ApplicationsChanged
    MarkAsLoaded()
  End Sub

  Public Shared Function CreateApplicationGroup(id As Guid) As ApplicationGroup
    Return New ApplicationGroup(id)
  End Function

  Private Sub ApplicationsChanged(sender As IPersistenceStatus)
    Dim collection = DirectCast(sender, ApplicationCollection)
    ' Only added or removed applications call for publication. Any other change reported by the
    ' collection still marks the group modified.
    If collection.AddedItems.Count > 0 OrElse collection.RemovedItems.Count > 0 Then
      _publicationHelper.SetPublicationNeed(True)
    End If
    MarkAsModified()
  End Sub

  Public Function GetContentNames() As String
    Return String.Join(", ", _applications.Values.Select(Function(a) a.Name))
  End Function

  Public Function MatchesSearch(pattern As String) As Boolean
    ' The search matches the group's name, its description, or any member application.
    Return Name.ContainsIgnoringCase(pattern) OrElse
           Description.ContainsIgnoringCase(pattern) OrElse
           Applications.Any(Function(a) a.Value.MatchesSearch(pattern))
  End Function

  ''' <summary>
  ''' The copy gets a new ID, holds the same application objects and is new.
  ''' </summary>
  Public Function Copy() As ApplicationGroup
    ' The private constructor makes the copy new. Setting Name through the property sets the
    ' publication need whenever the name is not empty. Each Add raises ApplicationsChanged on the
    ' copy.
    Dim newGroup = New ApplicationGroup(Guid.NewGuid)
    newGroup.Name = Name
    newGroup.Description = Description
    For Each application In Applications.Values
      newGroup.Applications.Add(application)
    Next
    Return newGroup
  End Function

  Public Function GetReferencingRemarks() As List(Of RemarkBase)
    ' The dictionary is keyed by remark Id, so a remark found by both lookups appears once, the
    ' standalone entry winning.
    Dim remarks As New Dictionary(Of Guid, RemarkBase)
    For Each subRemark In RemarkGroups.List.GetRemarksReferencingTo(Me)
      remarks(subRemark.Id) = subRemark
    Next
    For Each standaloneRemark In StandaloneRemarks.List.GetRemarksReferencingTo(Me)
      remarks(standaloneRemark.Id) = standaloneRemark
    Next
    Return remarks.Values.ToList
  End Function

  Public Function GetReferencingArchivedRemarks() As List(Of Remark)
    Return RemarkGroups.List.GetArchivedRemarksReferencingTo(Me)
  End Function

  Public Function GetReferencingRemovedRemarks() As List(Of Remark)
    Return RemarkGroups.List.GetRemovedRemarksReferencingTo(Me)
  End Function

  Public Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
    Return RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
  End Function

  ''' <summary>
  ''' With True, remarks and standalone remarks that reference the group get their
  ''' applications marked as changed.
  ''' </summary>
  Friend Sub MarkReferencingObjects(markAsDirty As Boolean)
    ' With True, the Applications property of active, archived and removed remarks is flagged as
    ' reference-modified. Only StandaloneRemarks is stored here.
    If markAsDirty Then
      RemarkGroups.List.ProcessRemarks(Function(r) r.ApplicationGroups.ContainsKey(ID),
                                       Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.Applications}))
      RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.ApplicationGroups.ContainsKey(ID),
                                               Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.Applications}))
      RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.ApplicationGroups.ContainsKey(ID),
                                              Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.Applications}))
      StandaloneRemarks.List.ProcessRemarks(Function(r) r.ApplicationGroups.ContainsKey(ID),
                                            Sub(r) r.MarkAsReferenceModified())
      StandaloneRemarks.List.Store()
    End If
  End Sub

  ''' <summary>
  ''' Drops this group from active, archived and removed remarks, standalone remarks and
  ''' template remarks.
  ''' </summary>
  Private Sub RemoveReferences()
    ' The group's ID is removed from every remark kind that can hold it. StandaloneRemarks and
    ' RemarkTemplates are stored here, but RemarkGroups is not.
    RemarkGroups.List.ProcessRemarks(Function(r) r.ApplicationGroups.ContainsKey(ID),
                                     Sub(r) r.ApplicationGroups.Remove(ID))
    RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.ApplicationGroups.ContainsKey(ID),
                                             Sub(r) r.ApplicationGroups.Remove(ID))
    RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.ApplicationGroups.ContainsKey(ID),
                                            Sub(r) r.ApplicationGroups.Remove(ID))
    For Each standaloneRemark In StandaloneRemarks.List.GetRemarksReferencingTo(Me)
      standaloneRemark.ApplicationGroups.Remove(ID)
    Next
    StandaloneRemarks.List.Store()
    For Each remarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
      remarkTemplate.Remark.ApplicationGroups.Remove(ID)
    Next
    RemarkTemplates.List.Store()
  End Sub

  ''' <summary>
  ''' After the provider insert, the tracking of members and publication is cleared, so the stored
  ''' group counts as loaded and unchanged.
  ''' </summary>
  Friend Sub Add(provider As IDataProvider)
    provider.AddApplicationGroup(Me)
    _applications.MarkAsStored()
    _publicationHelper.Reset()
    MarkAsLoaded()
  End Sub

  Friend Sub Edit(provider As IDataProvider)
    ' This runs before the reset below because it reads NeedsPublication, which the reset clears.
    ' After the reset, referencing remarks would never be marked.
    MarkReferencingObjects(_publicationHelper.NeedsPublication)
    provider.EditApplicationGroup(Me)
    _applications.MarkAsStored()
    _publicationHelper.Reset()
    MarkAsLoaded()
  End Sub

  Friend Sub Remove(provider As IDataProvider)
    ' References are removed from remarks and templates before the group itself leaves the
    ' provider.
    RemoveReferences()
    provider.RemoveApplicationGroup(Me)
    MarkAsDeleted()
  End Sub

End Class
