Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' A named group of registry entries that remarks, remark groups and remark templates restrict to
''' by its ID. The modified state and the need to republish are tracked separately.
''' </summary>
Public Class RegistryGroup
  Inherits RegistryPoolEntity

#Region "Fields"

  ''' <summary>
  ''' Only entry changes set the publication need; renaming or editing the description marks the
  ''' group modified but does not. Add and Edit reset it after storing.
  ''' </summary>
  Private _publicationHelper As New PublicationHelper

  ''' <summary>
  ''' Id der Registrygroup
  ''' </summary>
  Private _id As Guid
  ''' <summary>
  ''' Name der Registergruppe
  ''' </summary>
  Private _name As String
  ''' <summary>
  ''' Beschreibung der Registergruppe
  ''' </summary>
  Private _description As String
  ''' <summary>
  ''' RegistryEntries dieser Gruppe
  ''' </summary>
  Private _registryEntries As RegistryEntryCollection

#End Region

#Region "Properties"

  ''' <summary>
  ''' Wird verwendet um zu bestimmen ob für dieses Objekt eine Neu-Publikation benötigt wird
  ''' </summary>
  Public Overrides ReadOnly Property NeedsPublication As Boolean
    Get
      Return _publicationHelper.NeedsPublication
    End Get
  End Property

  ''' <summary>
  ''' Gibt die Id der Registrygroup zurück
  ''' </summary>
  Public Overrides ReadOnly Property ID As Guid
    Get
      Return _id
    End Get
  End Property

  ''' <summary>
  ''' Gibt den Name der Registrygroup zurück oder legt den Namen fest.
  ''' </summary>
  Public Property Name As String
    Get
      Return _name
    End Get
    Set(value As String)
      ' Assigning an equal value leaves the group unmodified. VB string comparison treats
      ' Nothing and an empty string as equal here.
      If value <> _name Then
        _name = value
        MarkAsModified()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Gibt die Beschreibung der Registrygroup zurück oder legt sie fest.
  ''' </summary>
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

  ''' <summary>
  ''' Die RegistryEntries dieser Gruppe
  ''' </summary>
  Public ReadOnly Property RegistryEntries As RegistryEntryCollection
    Get
      Return _registryEntries
    End Get
  End Property

  ''' <summary>
  ''' Bezeichnung des Pooleintrags für die Anzeige
  ''' </summary>
  Public Overrides ReadOnly Property Caption As String
    Get
      Return _name
    End Get
  End Property

  ''' <summary>
  ''' Gibt an ob der Registergruppe weder Published- noch Unpublished- noch Draft- Einträge zugewiesen sind
  ''' </summary>
  Public ReadOnly Property IsEmpty As Boolean
    Get
      Return Not RegistryEntries.Any
    End Get
  End Property

#End Region

#Region "Constructor"

  ''' <summary>
  ''' Name and Description stay Nothing here until CreateRegistryGroup calls SetDefaultValues.
  ''' </summary>
  Private Sub New(id As Guid)
    _id = id
    _registryEntries = New RegistryEntryCollection
    AddHandler _registryEntries.Modified, AddressOf RegistryEntriesChanged
    MarkAsNew()
  End Sub

  ''' <summary>
  ''' Entries are added before the handler is attached, so loading never runs
  ''' RegistryEntriesChanged and the group ends up loaded, not modified.
  ''' </summary>
  Friend Sub New(id As Guid, name As String, description As String, registryEntries As List(Of RegistryEntry))
    _id = id
    _name = name
    _description = description
    _registryEntries = New RegistryEntryCollection
    For Each registryEntry In registryEntries
      _registryEntries.Add(registryEntry, ObjectSource.Loaded)
    Next
    AddHandler _registryEntries.Modified, AddressOf RegistryEntriesChanged
    MarkAsLoaded()
  End Sub

#End Region

#Region "EventHandlers"

  ''' <summary>
  ''' EventHandler der gestartet wird sobald in der RegistryEntries der RegistryGroup eine Änderung durchgeführt wurde
  ''' </summary>
  ''' <param name="sender">RegistryEntries</param>
  Private Sub RegistryEntriesChanged(sender As IPersistenceStatus)
    ' Assumes the only sender is the group's own entry collection.
    Dim entries = DirectCast(sender, RegistryEntryCollection)
    ' An added or removed entry always requires republication. A modified entry requires it only
    ' if that entry itself needs publication. The group is marked modified in every case.
    If entries.AddedItems.Count > 0 OrElse entries.RemovedItems.Count > 0 OrElse entries.ModifiedItems.Any(Function(registryEntry) registryEntry.NeedsPublication) Then
      _publicationHelper.SetPublicationNeed(True)
    End If
    MarkAsModified()
    ' Passes the accumulated flag, which stays true until Add or Edit resets it, so referencing
    ' objects are marked again on each later change.
    MarkReferencingObjects(_publicationHelper.NeedsPublication)
  End Sub

#End Region

#Region "Methods"

  Private Sub SetDefaultValues()
    _name = String.Empty
    _description = String.Empty
    MarkAsNew()
  End Sub

  ''' <summary>
  ''' Removes this ID from the restrictions of published, archived and removed remarks, from
  ''' global remark group restrictions and from template remarks. It stores remark groups and
  ''' templates itself.
  ''' </summary>
  Private Sub RemoveReferences(provider As Data.IDataProvider)
    ' --- Die Remarks welche auf die zu löschende Registergruppe referenzieren löschen
    ' Published-Remarks (Referenzierung entfernen)
    RemarkGroups.List.ProcessRemarks(Function(r) r.RegistryRestrictions.ContainsKey(ID), Sub(r) r.RegistryRestrictions.Remove(ID))
    ' Gelöschte- und Archivierte-Remarks (Referenzierung entfernen)
    RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.RegistryRestrictions.ContainsKey(ID), Sub(r) r.RegistryRestrictions.Remove(ID))
    RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.RegistryRestrictions.ContainsKey(ID), Sub(r) r.RegistryRestrictions.Remove(ID))
    'Globale Referenzierung löschen
    For Each group As RemarkGroup In RemarkGroups.List.Values
      If group.GlobalRegistryRestrictions.ContainsKey(ID) Then
        group.GlobalRegistryRestrictions.Remove(ID)
      End If
    Next

    ' Stored once after all remark and remark group references are removed.
    RemarkGroups.List.Store()

    ' --- Die RemarkTemplates anpassen
    For Each templateRemark In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
      templateRemark.Remark.RegistryRestrictions.Remove(ID)
    Next
    RemarkTemplates.List.Store()
  End Sub

  ''' <summary>
  ''' Creates a group marked as new, with empty name and description.
  ''' </summary>
  Public Shared Function CreateRegistryGroup(id As Guid) As RegistryGroup
    Dim registryGroup = New RegistryGroup(id)
    registryGroup.SetDefaultValues()
    Return registryGroup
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

  Public Function GetReferencingRemarkGroups() As List(Of RemarkGroup)
    Return RemarkGroups.List.GetRemarkGroupsReferencingTo(Me)
  End Function

  Public Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
    Return RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
  End Function

  ''' <summary>
  ''' Gibt die Namen der in dieser Gruppe verfügbaren RegsitryEntries zurück
  ''' </summary>
  Public Function GetContentNames() As String
    ' For example, entries "A" and "B" give "A, B". An empty group gives an empty string.
    Return String.Join(", ", RegistryEntries.Select(Function(registryEntry) registryEntry.Value.Name))
  End Function

  ''' <summary>
  ''' Erstellt eine neue RegistryGruppe
  ''' </summary>
  Public Function Clone() As Object
    ' The clone keeps the same ID and is marked as loaded, not new.
    Return New RegistryGroup(_id, _name, _description, _registryEntries.Values.ToList)
  End Function

  ''' <summary>
  ''' Überprüft anhand eines Suchmusters ob die Suche auf eine RegistryGroup zutrifft
  ''' </summary>
  ''' <param name="pattern"></param>
  ''' <returns></returns>
  Public Overrides Function MatchesSearch(pattern As String) As Boolean
    ' Matches on name, description or any single entry.
    Return Name.ContainsIgnoringCase(pattern) OrElse
      Description.ContainsIgnoringCase(pattern) OrElse
      RegistryEntries.Any(Function(kp) kp.Value.MatchesSearch(pattern))
  End Function

  ''' <summary>
  ''' With false this does nothing. With true, every remark restricting to this group is flagged
  ''' on RegistryRestrictions, and every remark group holding it globally has its global
  ''' restrictions invalidated.
  ''' </summary>
  Friend Sub MarkReferencingObjects(markAsDirty As Boolean)
    If markAsDirty Then
      ' --- Published-Remarks anpassen
      RemarkGroups.List.ProcessRemarks(Function(r) r.RegistryRestrictions.ContainsKey(ID),
          Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.RegistryRestrictions}))
      ' --- gelöschte/archivierte Remarks anpassen
      RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.RegistryRestrictions.ContainsKey(ID),
          Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.RegistryRestrictions}))
      RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.RegistryRestrictions.ContainsKey(ID),
          Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.RegistryRestrictions}))

      ' --- Published - RemarkGroups anpassen
      RemarkGroups.List.ProcessItems(Function(g) g.GlobalRegistryRestrictions.ContainsKey(ID),
          Sub(g)
            g.InvalidateGlobalRestrictions()
          End Sub)
    End If
  End Sub

  ''' <summary>
  ''' Change lists and the publication need are cleared only after the provider call, so an
  ''' exception leaves them pending.
  ''' </summary>
  Friend Sub Add(provider As Data.IDataProvider)
    provider.AddRegistryGroup(Me)
    _registryEntries.MarkAsStored()
    _publicationHelper.Reset()
    MarkAsLoaded()
  End Sub

  Friend Sub Edit(provider As Data.IDataProvider)
    provider.EditRegistryGroup(Me)
    _registryEntries.MarkAsStored()
    _publicationHelper.Reset()
    MarkAsLoaded()
  End Sub

  ''' <summary>
  ''' References are removed and stored before the group itself, so if the provider call fails
  ''' those stores have already happened.
  ''' </summary>
  Friend Sub Remove(provider As Data.IDataProvider)
    RemoveReferences(provider)
    provider.RemoveRegistryGroup(Me)
    MarkAsDeleted()
  End Sub

#End Region

End Class
