Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Picks entries (and, if allowed, groups) from one of the pools. On OK the Selected*Entities
''' property of the pool type holds the picked entries. With AllowNewItems, "New..." creates an
''' entry through the pool's edit dialog, stores it in the pool and adds it to the list.
''' </summary>
Public Class frmPoolBrowser

    ''' <summary>
    ''' Chooses which pool list and group list GetPoolEntities reads, which title Load sets and
    ''' which edit dialog btnNew_Click opens. Application has no case in btnNew_Click, so New
    ''' creates nothing for it, and Load hides the button for that type.
    ''' </summary>
    Public Enum PoolType
        Application
        Network
        EmailAddress
        Attribute
        Registry
        MicrosoftTeams
    End Enum

    Private ReadOnly _poolType As PoolType
    ''' <summary>
    ''' Holds every offered entity, keyed by ID. It is filled on Load and extended by New, and
    ''' FillList rebuilds the view from it on each search, so filtering never drops an entry for
    ''' good. The ID key keeps each entity in the list only once.
    ''' </summary>
    Private ReadOnly _entities As New Dictionary(Of Guid, Object)
    ''' <summary>
    ''' Filled only by btnSelect_Click with the Tag of each selected row. It stays empty until
    ''' Select is pressed, so the Selected* properties return empty lists after Cancel.
    ''' </summary>
    Private ReadOnly _selected As New List(Of Object)

    ''' <summary>
    ''' Read only in Load, so it must be set before the dialog is shown. The New button also needs
    ''' admin mode and a pool type other than Application.
    ''' </summary>
    Public Property AllowNewItems As Boolean = True
    ''' <summary>
    ''' Read by GetPoolEntities during Load; setting it later has no effect on the list.
    ''' </summary>
    Public Property AllowGroupSelection As Boolean = True
    ''' <summary>
    ''' Copied to the list view in Load; with False, btnSelect_Click can collect at most one item.
    ''' </summary>
    Public Property AllowMultiSelect As Boolean = True

    ''' <summary>
    ''' IDs that are not offered (e.g. a group and the groups that contain it).
    ''' </summary>
    Public ReadOnly Property ItemsToSkip As New List(Of Guid)

    ''' <summary>
    ''' Each Selected* property filters _selected with OfType on every read and returns a new list.
    ''' Only picked items of that exact entity type, or types derived from it, are included.
    ''' </summary>
    Public ReadOnly Property SelectedApplicationEntities As List(Of ApplicationPoolEntity)
        Get
            Return _selected.OfType(Of ApplicationPoolEntity).ToList()
        End Get
    End Property

    Public ReadOnly Property SelectedNetworkEntities As List(Of NetworkPoolEntity)
        Get
            Return _selected.OfType(Of NetworkPoolEntity).ToList()
        End Get
    End Property

    Public ReadOnly Property SelectedEmailEntities As List(Of EmailPoolEntity)
        Get
            Return _selected.OfType(Of EmailPoolEntity).ToList()
        End Get
    End Property

    Public ReadOnly Property SelectedAttributeEntities As List(Of AttributePoolEntity)
        Get
            Return _selected.OfType(Of AttributePoolEntity).ToList()
        End Get
    End Property

    Public ReadOnly Property SelectedRegistryEntities As List(Of RegistryPoolEntity)
        Get
            Return _selected.OfType(Of RegistryPoolEntity).ToList()
        End Get
    End Property

    Public ReadOnly Property SelectedMicrosoftTeamsEntities As List(Of MicrosoftTeamsPoolEntity)
        Get
            Return _selected.OfType(Of MicrosoftTeamsPoolEntity).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Only the pool type is fixed here. AllowNewItems, AllowGroupSelection, AllowMultiSelect and
    ''' ItemsToSkip are read in Load, so they must be set between construction and ShowDialog.
    ''' </summary>
    Public Sub New(poolType As PoolType)
        InitializeComponent()
        _poolType = poolType
    End Sub

    ''' <summary>
    ''' Entries first, then groups (only with AllowGroupSelection).
    ''' </summary>
    Private Function GetPoolEntities() As IEnumerable(Of Object)
        Dim entries As IEnumerable(Of Object)
        Dim groups As IEnumerable(Of Object)
        Select Case _poolType
            Case PoolType.Application
                entries = Applications.List.Values.Cast(Of Object)() : groups = ApplicationGroups.List.Values.Cast(Of Object)()
            Case PoolType.Network
                entries = Addresses.List.Values.Cast(Of Object)() : groups = AddressGroups.List.Values.Cast(Of Object)()
            Case PoolType.EmailAddress
                entries = EmailAddresses.List.Values.Cast(Of Object)() : groups = EmailAddressGroups.List.Values.Cast(Of Object)()
            Case PoolType.Attribute
                entries = Attributes.List.Values.Cast(Of Object)() : groups = AttributeGroups.List.Values.Cast(Of Object)()
            Case PoolType.Registry
                entries = RegistryEntries.List.Values.Cast(Of Object)() : groups = RegistryGroups.List.Values.Cast(Of Object)()
            Case PoolType.MicrosoftTeams
                entries = MicrosoftTeamsChannels.List.Values.Cast(Of Object)() : groups = MicrosoftTeamsGroups.List.Values.Cast(Of Object)()
            Case Else
                ' Reached only by a PoolType value without a case above, such as a cast integer.
                ' The exception escapes from the Load handler.
                Throw New NotImplementedException(_poolType.ToString)
        End Select
        ' Concat keeps entries ahead of groups. When an entry and a group share an ID, Load keeps
        ' only the entry.
        Return If(AllowGroupSelection, entries.Concat(groups), entries)
    End Function

    Private Shared Function GetId(entity As Object) As Guid
        ' Every pool entry and group must implement IObjectIdentity; any other object makes
        ' DirectCast throw InvalidCastException.
        Return DirectCast(entity, IObjectIdentity).ID
    End Function

    Private Shared Function GetDescription(entity As Object) As String
        ' Found by reflection because the pool types are handled as Object here. A type without a
        ' public Description property, or with a Nothing value, shows an empty column.
        Dim prop = entity.GetType().GetProperty("Description")
        Return If(prop Is Nothing, "", If(CStr(prop.GetValue(entity, Nothing)), ""))
    End Function

    ''' <summary>
    ''' Rebuilds every row, so the previous selection is lost. The filter is a case-insensitive
    ''' substring test on the display name under the current culture: "net" keeps "Intranet" but
    ''' drops "Nt". An empty search shows every entity.
    ''' </summary>
    Private Sub FillList()
        Dim search = txtSearch.Text.Trim
        lvwEntities.BeginUpdate()
        lvwEntities.Items.Clear()
        For Each entity In _entities.Values
            ' Uses the same Name, Caption, Title, ToString order as the reference editor, so both
            ' dialogs show an entity under one name.
            Dim name = frmPoolEntryReferenceEditor.GetDisplayName(entity)
            If search.Length > 0 AndAlso name.IndexOf(search, StringComparison.CurrentCultureIgnoreCase) < 0 Then Continue For
            ' Tag carries the entity to btnSelect_Click. Setting Name to the ID string lets
            ' btnNew_Click find the row by key through Items(key).
            Dim item As New ListViewItem({name, GetDescription(entity).ToSingleLine}) With {.Tag = entity, .Name = GetId(entity).ToString}
            lvwEntities.Items.Add(item)
        Next
        lvwEntities.EndUpdate()
    End Sub

    Private Sub frmPoolBrowser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case _poolType
            Case PoolType.Application : Me.Text = My.Resources.frmPoolBrowser_FormTitle_Application
            Case PoolType.Network : Me.Text = My.Resources.frmPoolBrowser_FormTitle_Network
            Case PoolType.EmailAddress : Me.Text = My.Resources.frmPoolBrowser_FormTitle_EmailAddress
            Case PoolType.Attribute : Me.Text = My.Resources.frmPoolBrowser_FormTitle_Attribute
            Case PoolType.Registry : Me.Text = My.Resources.frmPoolBrowser_FormTitle_Registry
            Case PoolType.MicrosoftTeams : Me.Text = My.Resources.frmPoolBrowser_FormTitle_MicrosoftTeams
        End Select
        lvwEntities.MultiSelect = AllowMultiSelect
        ' The application pool has no edit dialog of its own here.
        btnNew.Visible = AllowNewItems AndAlso ApplicationSettings.IsAdminModeEnabled AndAlso _poolType <> PoolType.Application

        ' Runs once per Load. IDs in ItemsToSkip are never added, and a repeated ID keeps the
        ' entity seen first.
        For Each entity In GetPoolEntities()
            Dim id = GetId(entity)
            If Not ItemsToSkip.Contains(id) AndAlso Not _entities.ContainsKey(id) Then _entities.Add(id, entity)
        Next
        ' Nothing is selected right after the fill, so UpdateButtons leaves Select disabled.
        FillList()
        UpdateButtons()
    End Sub

    Private Sub UpdateButtons()
        ' Select works only with at least one row selected; every selection change and every
        ' rebuild re-evaluates this.
        btnSelect.Enabled = lvwEntities.SelectedItems.Count > 0
    End Sub

    Private Sub lvwEntities_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwEntities.SelectedIndexChanged
        UpdateButtons()
    End Sub

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        ' Each keystroke in the search box rebuilds the list.
        FillList()
        UpdateButtons()
    End Sub

    Private Sub lvwEntities_DoubleClick(sender As Object, e As EventArgs) Handles lvwEntities.DoubleClick
        ' A double-click with no row selected does nothing. Otherwise it takes the same path as
        ' the Select button.
        If lvwEntities.SelectedItems.Count > 0 Then btnSelect.PerformClick()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' Cleared first, so a second press never adds duplicates. With no rows selected the method
        ' returns early and the dialog stays open.
        _selected.Clear()
        For Each item As ListViewItem In lvwEntities.SelectedItems
            _selected.Add(item.Tag)
        Next
        If _selected.Count = 0 Then Return
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Creates a new pool entry, stores it in its pool and adds it, selected, to the list.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' Stays Nothing when the edit dialog is cancelled, and for Application, which has no case
        ' below.
        Dim created As Object = Nothing
        Select Case _poolType
            Case PoolType.Network
                Dim dlg As New frmAddress
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    ' Each new entry is added and stored in its pool at once, so it persists even
                    ' if this browser is later cancelled.
                    Addresses.List.Add(dlg.Address) : Addresses.List.Store() : created = dlg.Address
                End If
            Case PoolType.EmailAddress
                Dim dlg As New frmEmailAddress
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    EmailAddresses.List.Add(dlg.Address) : EmailAddresses.List.Store() : created = dlg.Address
                End If
            Case PoolType.Attribute
                Dim dlg As New frmAttribute
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    Attributes.List.Add(dlg.Attribute) : Attributes.List.Store() : created = dlg.Attribute
                End If
            Case PoolType.Registry
                Dim dlg As New frmRegistryEntry
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    RegistryEntries.List.Add(dlg.RegistryEntry) : RegistryEntries.List.Store() : created = dlg.RegistryEntry
                End If
            Case PoolType.MicrosoftTeams
                Dim dlg As New frmMicrosoftTeamsChannel
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    MicrosoftTeamsChannels.List.Add(dlg.TeamsChannel) : MicrosoftTeamsChannels.List.Store() : created = dlg.TeamsChannel
                End If
        End Select
        If created Is Nothing Then Return

        ' The indexer adds or replaces by ID. The new entity is offered even if its ID is listed
        ' in ItemsToSkip.
        _entities(GetId(created)) = created
        ' Clearing the search makes sure the new row passes the filter, so the key lookup below
        ' can find it.
        txtSearch.Text = ""
        FillList()
        lvwEntities.SelectedItems.Clear()
        ' Items(key) returns Nothing when no row has that Name, which the next line checks.
        Dim item = lvwEntities.Items(GetId(created).ToString)
        If item IsNot Nothing Then item.Selected = True : item.EnsureVisible()
        UpdateButtons()
    End Sub

End Class
