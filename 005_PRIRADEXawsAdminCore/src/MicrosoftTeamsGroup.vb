' Represents a Teams group as a persisted entity that owns a collection of Teams channels and
' tracks its own change state. New groups come from CreateMicrosoftTeamsGroup and stored ones from
' the Friend constructor. Both constructors wire the channel collection's Modified event, so
' channel changes mark the group modified. Add, Edit and Remove are the persistence steps run with
' a data provider. Remove first strips this group's ID from the Teams recipients of current,
' archived and removed remarks and of remark templates, stores those lists, and only then deletes
' the group.
Imports PRIRADEX.Utils.Collections

Public Class MicrosoftTeamsGroup
    Inherits MicrosoftTeamsPoolEntity

#Region " PublicationHelper "

    ''' <summary>
    ''' Used by Add and Edit, which call Reset on it after each provider write.
    ''' </summary>
    Private _publicationHelper As PublicationHelper

#End Region

#Region " Fields "

    Private _id As Guid
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' Keyed by channel ID, as MatchesSearch's KeyValuePair(Of Guid, MicrosoftTeamsChannel) shows.
    ''' Its Modified event is forwarded to the group through TeamsChannelsChanged.
    ''' </summary>
    Private _teamsChannels As MicrosoftTeamsChannelCollection

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property ID() As Guid
        Get
            Return _id
        End Get
    End Property

    Public Overrides Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' VB string equality treats Nothing and an empty string as equal, so replacing "" with
            ' Nothing, or the reverse, does not call MarkAsModified; only a real text change does.
            If Not value = _name Then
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
            ' Same comparison as Name: Nothing and an empty string count as equal here.
            If Not value = _description Then
                _description = value

                MarkAsModified()
            End If
        End Set
    End Property

    Public ReadOnly Property TeamsChannels() As MicrosoftTeamsChannelCollection
        Get
            Return _teamsChannels
        End Get
    End Property

    Public ReadOnly Property IsEmpty As Boolean
        Get
            ' True when the group has no channels, as is the case right after
            ' CreateMicrosoftTeamsGroup.
            Return Not TeamsChannels.Any()
        End Get
    End Property

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Neues Objekt erzeugen
    ''' </summary>
    ''' <param name="id">ID, die zu verwenden ist</param>
    Private Sub New(ByVal id As Guid)
        ' Reached only through CreateMicrosoftTeamsGroup, which then fills in the default name and
        ' description.
        _id = id

        _teamsChannels = New MicrosoftTeamsChannelCollection

        ' Any change to the channel collection now calls MarkAsModified on the whole group.
        AddHandler _teamsChannels.Modified, AddressOf TeamsChannelsChanged

        MarkAsNew()
    End Sub

    ''' <summary>
    ''' Bestehendes Objekt laden
    ''' </summary>
    ''' <param name="id">ID der Gruppe</param>
    ''' <param name="name">Name</param>
    ''' <param name="description">Beschreibung</param>
    Friend Sub New(ByVal id As Guid,
                   ByVal name As String,
                   ByVal description As String,
                   ByVal teamsChannels As List(Of MicrosoftTeamsChannel))
        _id = id
        _name = name
        _description = description

        _teamsChannels = New MicrosoftTeamsChannelCollection

        For Each teamsChannel In teamsChannels
            ' Uses ObjectSource.Loaded, the same source MicrosoftTeamsGroups passes when it loads
            ' groups from the provider.
            _teamsChannels.Add(teamsChannel, ObjectSource.Loaded)
        Next

        ' The handler is attached only after the loaded channels are added, so filling the
        ' collection here never reaches TeamsChannelsChanged.
        AddHandler _teamsChannels.Modified, AddressOf TeamsChannelsChanged

        MarkAsLoaded()
    End Sub

    Private Sub TeamsChannelsChanged(sender As PRIRADEX.Utils.Persistency.IPersistenceStatus)
        MarkAsModified()
    End Sub

#End Region

#Region " New "

    Private Sub SetDefaultValues()
        ' Empty strings instead of Nothing mean a newly created group never has a Nothing Name or
        ' Description.
        _name = String.Empty
        _description = String.Empty

        MarkAsNew()
    End Sub

#End Region

#Region " Remove "

    Private Sub RemoveReferences(provider As Data.IDataProvider)
        ' The same filter and removal run over current, archived and removed remarks, so none of
        ' the three lists keeps this group's ID as a Teams recipient.
        RemarkGroups.List.ProcessRemarks(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
                                         Sub(r)
                                             r.MicrosoftTeamsRecipients.Remove(ID)
                                         End Sub)

        RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
                                                 Sub(r)
                                                     r.MicrosoftTeamsRecipients.Remove(ID)
                                                 End Sub)

        RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
                                                Sub(r)
                                                    r.MicrosoftTeamsRecipients.Remove(ID)
                                                End Sub)

        ' Persists the remark changes once, after all three passes. The templates are then cleaned
        ' and stored on their own.
        RemarkGroups.List.Store()

        ' Matching Remark-Templates bereinigen
        For Each remarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
            ' Each referencing template's embedded remark loses this group as a Teams recipient,
            ' and the Store call below persists that change.
            remarkTemplate.Remark.MicrosoftTeamsRecipients.Remove(ID)
        Next

        RemarkTemplates.List.Store()
    End Sub

#End Region

#Region " Create MicrosoftTeamsGroup "

    ''' <summary>
    ''' Neue Gruppe erzeugen
    ''' </summary>
    ''' <param name="id">ID</param>
    ''' <returns>Objekt</returns>
    Public Shared Function CreateMicrosoftTeamsGroup(id As Guid) As MicrosoftTeamsGroup
        ' Assigning to the function name sets the return value, and SetDefaultValues runs on the
        ' new instance before it is returned.
        CreateMicrosoftTeamsGroup = New MicrosoftTeamsGroup(id)
        CreateMicrosoftTeamsGroup.SetDefaultValues()
    End Function

#End Region

#Region " Get referencing Remarks "

    ''' <summary>
    ''' Verweise auf diese Gruppe enthaltende Meldungen ermitteln
    ''' </summary>
    ''' <returns>Liste mit Meldungen</returns>
    ''' <remarks>Es werden die aktuellen Ausprägungen ausgewertet</remarks>
    Public Function GetReferencingRemarks() As List(Of Remark)
        GetReferencingRemarks = RemarkGroups.List.GetRemarksReferencingTo(Me)
    End Function

    ''' <summary>
    ''' Verweise auf diese Gruppe enthaltende archivierte Meldungen ermitteln
    ''' </summary>
    ''' <returns>Liste mit Meldungen</returns>
    ''' <remarks>Es werden die aktuellen Ausprägungen ausgewertet</remarks>
    Public Function GetReferencingArchivedRemarks() As List(Of Remark)
        GetReferencingArchivedRemarks = RemarkGroups.List.GetArchivedRemarksReferencingTo(Me)
    End Function

    ''' <summary>
    ''' Verweise auf diese Gruppe enthaltende gelöschte Meldungen ermitteln
    ''' </summary>
    ''' <returns>Liste mit Meldungen</returns>
    ''' <remarks>Es werden die aktuellen Ausprägungen ausgewertet</remarks>
    Public Function GetReferencingRemovedRemarks() As List(Of Remark)
        GetReferencingRemovedRemarks = RemarkGroups.List.GetRemovedRemarksReferencingTo(Me)
    End Function

    ''' <summary>
    ''' Verweise auf diese Gruppe enthaltende Vorlagen ermitteln
    ''' </summary>
    ''' <returns>Liste mit Vorlagen</returns>
    ''' <remarks>Es werden die aktuellen Ausprägungen ausgewertet</remarks>
    Public Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
        GetReferencingRemarkTemplates = RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
    End Function

#End Region

#Region " Get Content Names "

    Public Function GetContentNames() As String
        ' Joins the channel names in the collection's enumeration order. For example, channels
        ' named Alpha and Beta give "Alpha, Beta", and a group with no channels gives an empty
        ' string.
        Return String.Join(", ", TeamsChannels.Select(Function(channel) channel.Value.Name))
    End Function

#End Region

#Region " Cloneable "

    Public Function Clone() As Object
        ' Built with the load constructor, so the copy gets its own channel collection, filled
        ' from the current channel values. It goes through MarkAsLoaded, never MarkAsNew, whatever
        ' state this instance is in.
        Return New MicrosoftTeamsGroup(_id, _name, _description, _teamsChannels.Values.ToList())
    End Function

#End Region

#Region " Matches search "

    ''' <summary>
    ''' Prüfen, ob mit der Suche auf dieses Objekt-Instanz etwas gefunden wird.
    ''' </summary>
    ''' <param name="pattern">Suchmuster</param>
    ''' <returns>Übereinstimmung</returns>
    Public Overrides Function MatchesSearch(ByVal pattern As String) As Boolean
        ' OrElse stops at the first hit, checking the name, then the description, then each
        ' channel's own MatchesSearch.
        Return Name.ContainsIgnoringCase(pattern) OrElse
               Description.ContainsIgnoringCase(pattern) OrElse
               TeamsChannels.Any(Function(kp As KeyValuePair(Of Guid, MicrosoftTeamsChannel)) kp.Value.MatchesSearch(pattern))
    End Function

#End Region

#Region " Mark referencing objects as dirty "

    Friend Overloads Sub MarkReferencingObjects(markAsDirty As Boolean)
        ' Passing False does nothing. True flags every current, archived or removed remark that
        ' lists this group as a Teams recipient as having its ExternalRecipients reference
        ' modified.
        If markAsDirty Then
            RemarkGroups.List.ProcessRemarks(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID), Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.ExternalRecipients}))

            RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID), Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.ExternalRecipients}))

            RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID), Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.ExternalRecipients}))
        End If
    End Sub

#End Region

#Region " Add "

    ''' <summary>
    ''' Neue Gruppe hinzufügen
    ''' </summary>
    ''' <param name="provider">Data Provider</param>
    Friend Overloads Sub Add(provider As Data.IDataProvider)
        ' After the provider write, the channel collection is marked stored, the publication
        ' helper is reset and the group is marked loaded, in that order.
        provider.AddMicrosoftTeamsGroup(Me)

        _teamsChannels.MarkAsStored()

        _publicationHelper.Reset()

        MarkAsLoaded()
    End Sub

#End Region

#Region " Edit "

    ''' <summary>
    ''' Gruppe speichern
    ''' </summary>
    ''' <param name="provider">Data Provider</param>
    Friend Overloads Sub Edit(provider As Data.IDataProvider)
        ' Same post-write steps as Add; only the provider call differs.
        provider.EditMicrosoftTeamsGroup(Me)

        _teamsChannels.MarkAsStored()

        _publicationHelper.Reset()

        MarkAsLoaded()
    End Sub

#End Region

#Region " Remove "

    ''' <summary>
    ''' Gruppe löschen
    ''' </summary>
    ''' <param name="provider">Data Provider</param>
    Friend Overloads Sub Remove(provider As Data.IDataProvider)
        ' References are cleared and stored before the provider deletes the group, and
        ' MarkAsDeleted sets the final state.
        RemoveReferences(provider)

        provider.RemoveMicrosoftTeamsGroup(Me)

        MarkAsDeleted()
    End Sub

#End Region

End Class
