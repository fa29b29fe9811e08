' Models one application in the application pool and tracks both its saved state and whether its
' changes need to be published. A change to Name, an added or removed executable or window title,
' or a child item that itself needs publication sets the publication flag. Description and
' BlockProcessTermination changes only mark the application modified. New instances come from
' CreateApplication, and stored ones come from the Friend constructor. Add, Edit and Remove pass
' the application to an IDataProvider and then reset the tracking state. The GetReferencing
' methods merge direct references with those reached through the given application groups, with
' duplicates removed by ID.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' Represents an application defined in the application pool
''' </summary>
Public Class Application
  Inherits ApplicationPoolEntity
  Implements INeedPublication

  ''' <summary>
  ''' Records whether a change since the last Add or Edit affects published data. Name changes and
  ''' the collection change handlers set it, and Add and Edit reset it.
  ''' </summary>
  Private _publicationHelper As New PublicationHelper

#Region " Fields "

  Private _id As Guid
  Private _name As String
  Private _description As String
  Private _blockProcessTermination As Boolean
  Private _executables As ExecutableCollection
  Private _windowTitles As WindowTitleCollection

#End Region

#Region " INeedPublication implementation "

  ''' <summary>
  ''' Returns true meaning the application needs public deployment.
  ''' </summary>
  Public ReadOnly Property NeedsPublication As Boolean Implements INeedPublication.NeedsPublication
    Get
      Return _publicationHelper.NeedsPublication
    End Get
  End Property

#End Region

#Region " Properties "

  ''' <summary>
  ''' Identifier of the application
  ''' </summary>
  Public Overrides ReadOnly Property ID As System.Guid
    Get
      Return _id
    End Get
  End Property

  ''' <summary>
  ''' Name of the application
  ''' </summary>
  Public Property Name As String
    Get
      Return _name
    End Get
    Set(value As String)
      ' Only a real change has any effect. Name is the only scalar property that also raises the
      ' publication need; the other two setters below only mark the application modified.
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

  Public Property BlockProcessTermination As Boolean
    Get
      Return _blockProcessTermination
    End Get
    Set(value As Boolean)
      If value <> _blockProcessTermination Then
        _blockProcessTermination = value
        MarkAsModified()
      End If
    End Set
  End Property

  Public ReadOnly Property Executables As ExecutableCollection
    Get
      Return _executables
    End Get
  End Property

  Public ReadOnly Property WindowTitles As WindowTitleCollection
    Get
      Return _windowTitles
    End Get
  End Property

  Public ReadOnly Property HasTitles As Boolean
    Get
      Return _windowTitles.Count > 0
    End Get
  End Property

#End Region

#Region " Constructor "

  ''' <summary>
  ''' Reached only through CreateApplication. Both collections start empty and are wired to the
  ''' change handlers before MarkAsNew, so later edits to them reach this application.
  ''' </summary>
  Private Sub New(id As Guid)
    _id = id
    _executables = New ExecutableCollection(Me)
    AddHandler _executables.Modified, AddressOf ExecutablesChanged

    _windowTitles = New WindowTitleCollection
    AddHandler _windowTitles.Modified, AddressOf WindowTitlesChanged

    MarkAsNew()
  End Sub

  ''' <summary>
  ''' Loading constructor for stored data. The executables and titles lists must not be Nothing,
  ''' because For Each over Nothing throws.
  ''' </summary>
  Friend Sub New(id As Guid,
                 name As String,
                 description As String,
                 blockProcessTermination As Boolean,
                 executables As List(Of Executable),
                 titles As List(Of WindowTitle))

    _id = id
    _name = name
    _description = description
    _blockProcessTermination = blockProcessTermination
    _executables = New ExecutableCollection(Me)
    AddHandler _executables.Modified, AddressOf ExecutablesChanged

    For Each executableItem In executables
      _executables.Add(executableItem, ObjectSource.Loaded)
    Next
    ' After loading, the collection is marked stored so its loaded contents become the baseline
    ' for later change tracking.
    _executables.MarkAsStored()

    _windowTitles = New WindowTitleCollection
    AddHandler _windowTitles.Modified, AddressOf WindowTitlesChanged

    For Each titleItem In titles
      _windowTitles.Add(titleItem, ObjectSource.Loaded)
    Next
    _windowTitles.MarkAsStored()

    ' Called last, once both collections are filled, so the application ends in the loaded state.
    MarkAsLoaded()
  End Sub

#End Region

#Region " Collection event handlers "

  ''' <summary>
  ''' Added items, removed items, or any executable that needs publication make the whole
  ''' application need publication. Every change marks the application modified, even when
  ''' publication is not needed. For example, an edit that leaves each executable's NeedsPublication
  ''' False only marks it modified.
  ''' </summary>
  Private Sub ExecutablesChanged(sender As IPersistenceStatus)
    Dim changedExecutables = DirectCast(sender, ExecutableCollection)
    If (changedExecutables.AddedItems.Count > 0 OrElse
        changedExecutables.RemovedItems.Count > 0 OrElse
        changedExecutables.Any(Function(e) e.Value.NeedsPublication)) Then
      _publicationHelper.SetPublicationNeed(True)
    End If

    MarkAsModified()
  End Sub

  ''' <summary>
  ''' Applies the same rule as the executables handler to window titles.
  ''' </summary>
  Private Sub WindowTitlesChanged(sender As IPersistenceStatus)
    Dim titles = DirectCast(sender, WindowTitleCollection)
    If (titles.AddedItems.Count > 0 OrElse
        titles.RemovedItems.Count > 0 OrElse
        titles.Any(Function(e) e.Value.NeedsPublication)) Then
      _publicationHelper.SetPublicationNeed(True)
    End If

    MarkAsModified()
  End Sub

#End Region

#Region " Data management, validation, change management "

  ''' <summary>
  ''' Gives a new instance empty strings instead of Nothing. As a result, Copy compares Name against
  ''' an empty string.
  ''' </summary>
  Private Sub SetDefaultValues()
    _name = String.Empty
    _description = String.Empty
    _blockProcessTermination = False
    MarkAsNew()
  End Sub

  ''' <summary>
  ''' Strips this application's ID from every kind of reference: active, archived and removed
  ''' remarks in remark groups, standalone remarks, application groups and remark templates. The
  ''' standalone remark, group and template lists are each stored right after their loop.
  ''' </summary>
  Private Sub RemoveReferences()
    RemarkGroups.List.ProcessRemarks(Function(r) r.Applications.ContainsKey(ID),
                                     Sub(r) r.Applications.Remove(ID))

    RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.Applications.ContainsKey(ID),
                                             Sub(r) r.Applications.Remove(ID))

    RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.Applications.ContainsKey(ID),
                                            Sub(r) r.Applications.Remove(ID))

    For Each standaloneRemark In StandaloneRemarks.List.GetRemarksReferencingTo(Me)
      standaloneRemark.Applications.Remove(ID)
    Next
    StandaloneRemarks.List.Store()

    For Each group In ApplicationGroups.List.GetApplicationGroupsReferencingTo(Me)
      group.Applications.Remove(ID)
    Next
    ApplicationGroups.List.Store()

    For Each remarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
      remarkTemplate.Remark.Applications.Remove(ID)
    Next
    RemarkTemplates.List.Store()
  End Sub

#Region " Factory methods "

  ''' <summary>
  ''' With isClone True the copy keeps this ID; with False it gets a new Guid. The values go through
  ''' the setters of a default instance. For example, a Name of "Editor" differs from the default
  ''' "", so the copy starts as modified and needing publication. A blank or whitespace-only
  ''' Description is not copied, so the copy keeps "".
  ''' </summary>
  Private Function Copy(isClone As Boolean) As Application
    Dim newApplication = CreateApplication(If(isClone, ID, Guid.NewGuid))
    newApplication.Name = Name
    If Not String.IsNullOrWhiteSpace(Description) Then
      newApplication.Description = Description
    End If
    newApplication.BlockProcessTermination = BlockProcessTermination

    Executables.CopyTo(newApplication.Executables)
    WindowTitles.CopyTo(newApplication.WindowTitles)

    Return newApplication
  End Function

  ''' <summary>
  ''' Builds the instance with the given ID, then applies the defaults and marks it new.
  ''' </summary>
  Public Shared Function CreateApplication(id As Guid) As Application
    Dim newApplication = New Application(id)
    newApplication.SetDefaultValues()

    Return newApplication
  End Function

#End Region

#End Region

#Region " Methods "

  ''' <summary>
  ''' Starts with the remarks that reference this application directly, from remark groups and from
  ''' standalone remarks. It then adds the remarks that reach it through each given group, skipping
  ''' Ids already present. The two direct lists are added without a duplicate check, so their Ids
  ''' must be distinct.
  ''' </summary>
  Public Function GetReferencingRemarks(referencingGroups As List(Of ApplicationGroup)) As List(Of RemarkBase)
    Dim remarks As New Dictionary(Of Guid, RemarkBase)
    Dim subRemarks As List(Of Remark) = RemarkGroups.List.GetRemarksReferencingTo(Me)

    For Each subRemark In subRemarks
      remarks.Add(subRemark.Id, subRemark)
    Next

    Dim referencingStandaloneRemarks As List(Of StandaloneRemark) = StandaloneRemarks.List.GetRemarksReferencingTo(Me)

    For Each standaloneRemark In referencingStandaloneRemarks
      remarks.Add(standaloneRemark.Id, standaloneRemark)
    Next

    For Each group In referencingGroups

      For Each subRemark In RemarkGroups.List.GetRemarksReferencingTo(group)
        If Not remarks.ContainsKey(subRemark.Id) Then
          remarks.Add(subRemark.Id, subRemark)
        End If
      Next

      For Each standaloneRemark In StandaloneRemarks.List.GetRemarksReferencingTo(group)
        If Not remarks.ContainsKey(standaloneRemark.Id) Then
          remarks.Add(standaloneRemark.Id, standaloneRemark)
        End If
      Next

    Next

    Return remarks.Values.ToList
  End Function

  ''' <summary>
  ''' Uses the same merge as GetReferencingRemarks for archived remarks. ToDictionary throws if the
  ''' direct list repeats an Id.
  ''' </summary>
  Public Function GetReferencingArchivedRemarks(referencingGroups As List(Of ApplicationGroup)) As List(Of Remark)
    Dim remarks As Dictionary(Of Guid, Remark) = RemarkGroups.List.GetArchivedRemarksReferencingTo(Me).ToDictionary(Function(referencingArchivedRemark) referencingArchivedRemark.Id)

    For Each group In referencingGroups

      For Each archivedRemark In RemarkGroups.List.GetArchivedRemarksReferencingTo(group)
        If Not remarks.ContainsKey(archivedRemark.Id) Then
          remarks.Add(archivedRemark.Id, archivedRemark)
        End If
      Next

    Next

    Return remarks.Values.ToList
  End Function

  ''' <summary>
  ''' Uses the same merge for removed remarks, with the same rule on repeated Ids in the direct
  ''' list.
  ''' </summary>
  Public Function GetReferencingRemovedRemarks(referencingGroups As List(Of ApplicationGroup)) As List(Of Remark)
    Dim remarks As Dictionary(Of Guid, Remark) = RemarkGroups.List.GetRemovedRemarksReferencingTo(Me).ToDictionary(Function(referencingRemovedRemark) referencingRemovedRemark.Id)

    For Each group In referencingGroups

      For Each removedRemark In RemarkGroups.List.GetRemovedRemarksReferencingTo(group)
        If Not remarks.ContainsKey(removedRemark.Id) Then
          remarks.Add(removedRemark.Id, removedRemark)
        End If
      Next

    Next

    Return remarks.Values.ToList
  End Function

  ''' <summary>
  ''' Returns only groups that reference this application directly. The result fits the
  ''' referencingGroups parameter of the other GetReferencing methods.
  ''' </summary>
  Public Function GetReferencingApplicationGroups() As List(Of ApplicationGroup)
    Dim groups As List(Of ApplicationGroup) = ApplicationGroups.List.GetApplicationGroupsReferencingTo(Me)

    Return groups
  End Function

  ''' <summary>
  ''' Uses the same merge for remark templates, keyed by template ID.
  ''' </summary>
  Public Function GetReferencingRemarkTemplates(referencingGroups As List(Of ApplicationGroup)) As List(Of RemarkTemplate)
    Dim templates As Dictionary(Of Guid, RemarkTemplate) = RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me).ToDictionary(Function(referencingRemarkTemplate) referencingRemarkTemplate.ID)

    For Each group In referencingGroups

      For Each template In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(group)
        If Not templates.ContainsKey(template.ID) Then
          templates.Add(template.ID, template)
        End If
      Next

    Next

    Return templates.Values.ToList
  End Function

  Public Function Copy() As Application
    ' Assigns to the function's return variable and calls the private overload with False, so a
    ' public copy always gets a new Guid.
    Copy = Copy(False)
  End Function

  ''' <summary>
  ''' Checks name, description, executables and then window titles, and stops at the first match.
  ''' </summary>
  Public Function MatchesSearch(pattern As String) As Boolean
    Return Name.ContainsIgnoringCase(pattern) OrElse
           Description.ContainsIgnoringCase(pattern) OrElse
           Executables.Any(Function(executableEntry) executableEntry.Value.MatchesSearch(pattern)) OrElse
           WindowTitles.Any(Function(titleEntry) titleEntry.Value.MatchesSearch(pattern))
  End Function

  ''' <summary>
  ''' Does nothing when markAsDirty is False. When True, it flags each referencing remark (active,
  ''' archived or removed) as having modified Applications. It then lets each referencing group mark
  ''' its own referencing objects, and flags referencing standalone remarks. The group and
  ''' standalone lists are stored afterwards.
  ''' </summary>
  Friend Sub MarkReferencingObjects(markAsDirty As Boolean)
    'Remarks
    If markAsDirty Then
      RemarkGroups.List.ProcessRemarks(Function(r) r.Applications.ContainsKey(ID),
                                       Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.Applications}))

      RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.Applications.ContainsKey(ID),
                                               Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.Applications}))

      RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.Applications.ContainsKey(ID),
                                              Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.Applications}))

      'Application groups
      ApplicationGroups.List.ProcessItems(Function(g) g.Applications.ContainsKey(ID),
                                          Sub(g) g.MarkReferencingObjects(markAsDirty))
      ApplicationGroups.List.Store()

      'Standalone remarks
      StandaloneRemarks.List.ProcessRemarks(Function(r) r.Applications.ContainsKey(ID),
                                            Sub(r) r.MarkAsReferenceModified())
      StandaloneRemarks.List.Store()
    End If
  End Sub

  ''' <summary>
  ''' After the provider stores the application, each child's publication flag is reset and both
  ''' collections are marked stored. The application's own flag is then reset and it is marked
  ''' loaded, so the next change starts from a clean baseline.
  ''' </summary>
  Friend Sub Add(provider As IDataProvider)
    provider.AddApplication(Me)

    For Each executableItem In _executables.Values
      executableItem.ResetPublicationNeed()
    Next
    _executables.MarkAsStored()

    For Each title In _windowTitles.Values
      title.ResetPublicationNeed()
    Next
    _windowTitles.MarkAsStored()

    _publicationHelper.Reset()
    MarkAsLoaded()
  End Sub

  Friend Sub Edit(provider As IDataProvider)
    ' Referencing objects are marked before the provider call, and only when this application
    ' needs publication. This check has to run before _publicationHelper.Reset clears the flag
    ' below.
    MarkReferencingObjects(_publicationHelper.NeedsPublication)
    provider.EditApplication(Me)

    ' Uses the same post-store reset as Add, so the saved state becomes the new baseline.
    For Each executableItem In _executables.Values
      executableItem.ResetPublicationNeed()
    Next
    _executables.MarkAsStored()

    For Each title In _windowTitles.Values
      title.ResetPublicationNeed()
    Next
    _windowTitles.MarkAsStored()

    _publicationHelper.Reset()
    MarkAsLoaded()
  End Sub

  ''' <summary>
  ''' References are removed before the provider deletes the application, and the instance is marked
  ''' deleted last.
  ''' </summary>
  Friend Sub Remove(provider As IDataProvider)
    RemoveReferences()
    provider.RemoveApplication(Me)
    MarkAsDeleted()
  End Sub

#End Region

End Class
