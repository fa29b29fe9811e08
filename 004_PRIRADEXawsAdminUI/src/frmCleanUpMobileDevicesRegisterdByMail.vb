' Runs a three-step wizard that finds mobile device registrations in a remark group's verified
' domains, checks each owner's email address against directory services, and unregisters the ones
' the user picks. The first two steps fill grids of domains and of directory service entry points;
' the entry point list is built on a pool thread from saved settings and configured sources, and
' the user is asked for other credentials when LDAP rejects the current ones. Entering the third
' step caches the checked rows, then pages through each domain's devices one domain after another
' and hands them in batches of 15 to pool threads for validation. Results return to the UI thread
' through Invoke or BeginInvoke, while shared concurrent dictionaries and the cancel flag
' coordinate the threads. Closing during work waits on a loading dialog until both loading and
' verifying report idle.
Imports PRIRADEX.aws.Admin.UI.WPF
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.Utils.UI.Forms
Imports System.DirectoryServices.Protocols
Imports System.Runtime.Remoting.Messaging
Imports System.Threading
Imports System.Windows.Media.Imaging

Public Class frmCleanUpMobileDevicesRegisterdByMail
    Inherits Form

    ''' <summary>
    ''' Carries one page of search results through the asynchronous load, together with the domain
    ''' it belongs to and whether that domain was the last one queued when the load started.
    ''' </summary>
    Private Class RegistrationLoadingResult
        Public Property SearchResult As MobileDeviceSearchResult
        Public Property Domain As DomainRegistration
        Public Property IsLastDomain As Boolean

        Public Sub New(searchResult As MobileDeviceSearchResult, domainRegistration As DomainRegistration, isLastDomain As Boolean)
            Me.SearchResult = searchResult
            Me.Domain = domainRegistration
            Me.IsLastDomain = isLastDomain
        End Sub
    End Class
    ''' <summary>
    ''' Pairs a registration id with the outcome of checking its owner's address, so results from a
    ''' pool-thread batch can be matched back to registrations in _mobileClientRegistrations.
    ''' </summary>
    Private Structure DirectoryServiceRegistrationValidationResult
        Public Property UserValidationResult As UserValidationResult
        Public Property RegistrationId As Guid
    End Structure
    ''' <summary>
    ''' Wizard pages in the order Next walks through them; btnNext_Click and btnBack_Click move one
    ''' step at a time.
    ''' </summary>
    Private Enum WizardStep
        DomainSelection
        DirectoryServiceSelection
        RegistrationSelection
    End Enum

    ''' <summary>
    ''' WithEvents lets RegistrationsList_SelectedDevicesChanged update the remove button text as
    ''' the selection in the hosted list changes.
    ''' </summary>
    Private WithEvents _registrationsList As SelectableMobileDeviceRegistrationsList
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    ''' <summary>
    ''' Domains whose rows were checked when the registration step was entered, keyed by domain id;
    ''' this is the source of _domainsToLoad.
    ''' </summary>
    Private ReadOnly _selectedDomainRegistrations As New Dictionary(Of Guid, DomainRegistration)
    ''' <summary>
    ''' Entry points checked when the registration step was entered, keyed by source ID;
    ''' VerifyRegistration searches only these.
    ''' </summary>
    Private ReadOnly _selectedDirectoryServiceSettings As New Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings)
    ''' <summary>
    ''' Every entry point shown in the directory service grid, keyed by source ID; restored settings
    ''' and edits are merged into it and it is what gets saved.
    ''' </summary>
    Private ReadOnly _currentDirectoryServiceSettings As New Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings)
    ''' <summary>
    ''' All registrations loaded so far, keyed by registration id; duplicates across pages are
    ''' skipped, and VerifyRegistrationsAsyncCompleted reads the device details from here.
    ''' </summary>
    Private ReadOnly _mobileClientRegistrations As New Concurrent.ConcurrentDictionary(Of Guid, MobileDevice)
    ''' <summary>
    ''' The source last contacted while building the entry point list; AskForOtherCredentials
    ''' prompts for this source when LDAP reports invalid credentials.
    ''' </summary>
    Private _currentSource As IDirectoryServiceSource
    ''' <summary>
    ''' Domains not yet started; QueryMobileDeviceRegistrations removes a domain when its first page
    ''' is requested, and an empty dictionary means no domain is left.
    ''' </summary>
    Private _domainsToLoad As New Concurrent.ConcurrentDictionary(Of Guid, DomainRegistration)
    ''' <summary>
    ''' Highest page number requested so far per domain; the callback reads it to decide whether
    ''' more pages exist.
    ''' </summary>
    Private ReadOnly _domainsLoadingPage As New Concurrent.ConcurrentDictionary(Of Guid, Integer)
    ''' <summary>
    ''' The pages requested per domain whose result has not come back yet.
    ''' </summary>
    Private ReadOnly _domainsPagesInFlight As New Concurrent.ConcurrentDictionary(Of Guid, Integer)
    ''' <summary>
    ''' Set on the UI thread when the user confirms cancelling while closing, and polled by the
    ''' loading and verifying pool threads and by CheckCancel; UpdateLoading resets it once both
    ''' activities are idle.
    ''' </summary>
    Private _isCancelRequested As Boolean = False
    ''' <summary>
    ''' Modal dialog shown while cancelling or removing; it is closed from UpdateLoading or
    ''' RemoveMobileDeviceRegistrationsAsyncCompleted, which lets the blocking ShowDialog call
    ''' return.
    ''' </summary>
    Private _loadingForm As frmLoading
    ''' <summary>
    ''' Ids handed to verification and not yet reported back; when it becomes empty, verifying is
    ''' reported as finished.
    ''' </summary>
    Private ReadOnly _verifyingRegistrationIds As New Concurrent.ConcurrentDictionary(Of Guid, Boolean)
    Private _isLoadingRegistrations As Boolean = False
    Private _isVerifyingRegistrations As Boolean = False
    Private _currentWizardStep As WizardStep
    ''' <summary>
    ''' Icons looked up by operating system when rows are added; every value
    ''' VerifyRegistrationsAsyncCompleted can produce must be present, since the lookup uses the
    ''' indexer.
    ''' </summary>
    Private ReadOnly _operatingSystemImages As New Concurrent.ConcurrentDictionary(Of MobileOperatingSystem, BitmapImage)
    Private ReadOnly _statusImages As New Concurrent.ConcurrentDictionary(Of DeviceRegistrationStatus, BitmapImage)
    ''' <summary>
    ''' Cache of validation outcomes keyed by the lowercased address, so an owner with several
    ''' devices is searched in the directory only once.
    ''' </summary>
    Private ReadOnly _validatedEmailAddresses As New Concurrent.ConcurrentDictionary(Of String, UserValidationResult)

    ''' <summary>
    ''' Used as the default search attribute for every entry point that has no saved setting;
    ''' VerifyRegistration also prefixes the address with "smtp:" when this attribute is searched,
    ''' matching the stored proxyAddresses format.
    ''' </summary>
    Private Const ProxyAddressesFieldName As String = "proxyAddresses"
    Private Const DefaultEmailAttributeField As String = ProxyAddressesFieldName

    ''' <summary>
    ''' Page size requested from the mobile service; only the first 99 devices of a returned page
    ''' are used.
    ''' </summary>
    Private Const ItemsPerPage As Integer = 99

    ''' <summary>
    ''' The remark group supplies the domains to list, the permission token and the group id used by
    ''' every service call.
    ''' </summary>
    Public Sub New(remarkGroup As MobileRemarkGroup)
        _remarkGroup = remarkGroup

        InitializeComponent()
        ' Builds the hosted WPF list with localized captions, passed in the order the list expects
        ' its columns, and places it in the element host.
        _registrationsList = New SelectableMobileDeviceRegistrationsList(
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Id,
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Owner,
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_RegisteredAt,
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_RegisteredWith,
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Model,
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_AppVersion,
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_LastActivity,
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Description,
            My.Resources.frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Status)
        ehRegistrations.Child = _registrationsList
        SetupUI()
    End Sub

    ''' <summary>
    ''' Restores grid layouts, fills the image caches used for list rows and opens the wizard on
    ''' domain selection.
    ''' </summary>
    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.MobileRemarkGroup)
        Me.dgvDomains.RestoreColumnSettings(My.Settings.CleanUpMobileDevicesRegisteredByMailDomainSelectionColumnSettings.OrderBy(Function(c) c.Order))
        Me.dgvDirectoryServicesSelection.RestoreColumnSettings(My.Settings.CleanUpMobileDevicesRegisteredByMailDirectoryServiceSelectionColumnSettings.OrderBy(Function(c) c.Order))

        ' Each of the four operating system values that VerifyRegistrationsAsyncCompleted can pick
        ' gets an image here.
        _operatingSystemImages.TryAdd(MobileOperatingSystem.Android, My.Resources.DeviceAndroid.ConvertToBitmapImage)
        _operatingSystemImages.TryAdd(MobileOperatingSystem.Unknown, My.Resources.DeviceUnknown.ConvertToBitmapImage)
        _operatingSystemImages.TryAdd(MobileOperatingSystem.Windows, My.Resources.DeviceWindows.ConvertToBitmapImage)
        _operatingSystemImages.TryAdd(MobileOperatingSystem.iOS, My.Resources.DeviceApple.ConvertToBitmapImage)

        ' Each of the four registration statuses that VerifyRegistrationsAsyncCompleted can set
        ' gets an image here.
        _statusImages.TryAdd(DeviceRegistrationStatus.Valid, My.Resources.BulletGreen.ConvertToBitmapImage)
        _statusImages.TryAdd(DeviceRegistrationStatus.UserDisabled, My.Resources.BulletGray.ConvertToBitmapImage)
        _statusImages.TryAdd(DeviceRegistrationStatus.UserNotFound, My.Resources.BulletRed.ConvertToBitmapImage)
        _statusImages.TryAdd(DeviceRegistrationStatus.ErrorOccured, My.Resources.Warning.ConvertToBitmapImage)

        GoToWizardStep(WizardStep.DomainSelection)
    End Sub

    ''' <summary>
    ''' Lists only domains whose registration is verified; other statuses are left out of the wizard
    ''' entirely.
    ''' </summary>
    Private Sub FillDomainList()
        For Each domain In _remarkGroup.DomainRegistrations
            If domain.Value.Status = DomainRegistration.RegistrationStatus.Verified Then
                CreateDomainRow(domain.Value)
            End If
        Next
        Me.dgvDomains.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Every domain row starts checked, so Next is enabled as soon as the list has at least one
    ''' domain; the row Tag holds the DomainRegistration read back when the selection is cached.
    ''' </summary>
    Private Sub CreateDomainRow(domain As DomainRegistration)
        Dim row As New DataGridViewRow
        row.CreateCells(Me.dgvDomains)
        row.Tag = domain
        row.Cells(clmDomainID.Index).Value = domain.Id
        row.Cells(clmDomainSelected.Index).Value = True
        row.Cells(clmDomainName.Index).Value = domain.DomainName
        row.Cells(clmDomainRegion.Index).Value = If(String.IsNullOrEmpty(domain.Region), String.Empty, domain.Region)
        row.Cells(clmDomainDeviceRegistrationsCount.Index).Value = domain.DeviceRegistrationsCount
        Me.dgvDomains.AddRow(domain.Id, row)
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from _currentDirectoryServiceSettings, so it must run after new settings
    ''' have been merged into that dictionary.
    ''' </summary>
    Private Sub FillDirectoryServicesList()
        Me.dgvDirectoryServicesSelection.ClearRows()
        For Each setting In _currentDirectoryServiceSettings
            CreateDirectoryServiceRow(setting.Value)
        Next
        Me.dgvDirectoryServicesSelection.RestoreGridSort()
    End Sub

    Private Sub CreateDirectoryServiceRow(directoryServiceSettings As MobileDeviceCleanupDirectoryServiceSettings)
        Dim row As New DataGridViewRow
        row.CreateCells(Me.dgvDirectoryServicesSelection)
        EditDirectoryServiceRow(row, directoryServiceSettings)
        Me.dgvDirectoryServicesSelection.AddRow(directoryServiceSettings.EntryPoint.Source.ID, row)
    End Sub

    ''' <summary>
    ''' Shared by row creation and by the edit menu; it always sets the checkbox to checked, so
    ''' editing an entry also re-selects it.
    ''' </summary>
    Private Sub EditDirectoryServiceRow(row As DataGridViewRow, settings As MobileDeviceCleanupDirectoryServiceSettings)
        row.Tag = settings
        row.Cells(clmDirectoryServiceID.Index).Value = settings.EntryPoint.Source.ID
        row.Cells(clmDirectoryServiceSelected.Index).Value = True
        row.Cells(clmDirectoryServiceServer.Index).Value = settings.EntryPoint.Source.Name
        row.Cells(clmDirectoryServiceEntryPoint.Index).Value = settings.EntryPoint.Name
        row.Cells(clmDirectoryServiceAttribute.Index).Value = settings.EmailAttributeName
    End Sub

    ''' <summary>
    ''' Shows the loading panel and builds the entry point list on a pool thread;
    ''' RestoreDirectoryServiceSettingsCallback hides the panel again through
    ''' UpdateCurrentDirectoryServiceSettings.
    ''' </summary>
    Private Sub RestoreDirectoryServiceSettings()
        lpLoadingDirectoryServices.Text = My.Resources.frmCleanUpMobileDevicesRegisterdByMail_LoadingDirectoryServiceSearchSettings
        lpLoadingDirectoryServices.Visible = True
        Dim restoreSettingsDelegate As New Func(Of Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings))(AddressOf RestoreDirectoryServiceSettingsWorker)
        restoreSettingsDelegate.BeginInvoke(AddressOf RestoreDirectoryServiceSettingsCallback, Nothing)
    End Sub

    ''' <summary>
    ''' Runs on a pool thread. Saved entries are applied first, then each configured directory
    ''' service or forest domain not yet covered is added with its root entry point and
    ''' proxyAddresses; if nothing results, the default source is used. Invalid credentials are
    ''' rethrown so the callback can ask for others.
    ''' </summary>
    Private Function RestoreDirectoryServiceSettingsWorker() As Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings)
        Dim savedSettings = My.Settings.CleanUpMobileDevivesRegisteredByEmailAddressDirectoryServiceSettings
        Dim directoryServiceSettings As New Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings)

        ' A saved entry with an Id belongs to a configured directory service; one with an empty
        ' Guid describes an Active Directory domain found from its distinguished name.
        If (savedSettings IsNot Nothing) AndAlso (savedSettings.Any) Then
            Dim hasSources = Settings.Instance.DirectoryServices.Any
            For Each setting In savedSettings
                Dim id = setting.Id
                Dim idSet = Not (id.Equals(Guid.Empty))

                ' Only saved entries of the current kind are used: entries with Ids when directory
                ' services are configured, entries without when none are. For example, with no
                ' services configured, an entry whose Id is set is ignored.
                If (idSet) = (hasSources) Then
                    Dim source = If(idSet, Settings.Instance.DirectoryServices.GetById(setting.Id), ActiveDirectorySource.GetDomainFromDistinguishedName(setting.DistinguishedName))
                    If source IsNot Nothing Then
                        _currentSource = source
                        Try
                            ' Walks down from the source's root entry point to the saved
                            ' distinguished name; if the saved path no longer exists, nothing is
                            ' found and the entry is dropped.
                            Dim entryPoint = GetSelectedEntryPoint(source.GetEntryPoint(), setting.DistinguishedName)
                            If entryPoint IsNot Nothing Then
                                directoryServiceSettings(entryPoint.Source.ID) = New MobileDeviceCleanupDirectoryServiceSettings(entryPoint, setting.Attribute)
                            End If
                        Catch ex As LdapException
                            ' Only invalid credentials stop the restore; other LDAP failures skip
                            ' this saved entry.
                            If ex.ErrorCode = NativeMethods.LDAP_INVALID_CREDENTIALS Then
                                Throw
                            End If
                        Catch ex As Exception
                            'do nothing
                        End Try
                    End If
                End If
            Next
        End If

        If (Settings.Instance.DirectoryServices IsNot Nothing) AndAlso (Settings.Instance.DirectoryServices.Any) Then
            ' Saved entries win: a source already covered above keeps its saved entry point and
            ' attribute, so its root is not added again.
            For Each source In Settings.Instance.DirectoryServices.Values
                _currentSource = source
                Try
                    Dim entryPoint = source.GetEntryPoint()
                    If (entryPoint IsNot Nothing) AndAlso (Not directoryServiceSettings.ContainsKey(entryPoint.Source.ID)) Then
                        directoryServiceSettings(entryPoint.Source.ID) = New MobileDeviceCleanupDirectoryServiceSettings(entryPoint, ProxyAddressesFieldName)
                    End If
                Catch ex As LdapException
                    ' As above, only invalid credentials abort; any other LDAP error leaves this
                    ' source out of the list.
                    If ex.ErrorCode = NativeMethods.LDAP_INVALID_CREDENTIALS Then
                        Throw
                    End If
                End Try
            Next
        Else
            If Not (Settings.Instance.DirectoryServices IsNot Nothing AndAlso Settings.Instance.DirectoryServices.Count) Then
                ' Reached when no directory services are configured: each forest domain that no
                ' saved entry covers is offered with the proxyAddresses attribute.
                For Each domain In ActiveDirectorySource.GetForestDomains()
                    If Not directoryServiceSettings.ContainsKey(domain.Source.ID) Then
                        directoryServiceSettings(domain.Source.ID) = New MobileDeviceCleanupDirectoryServiceSettings(domain, ProxyAddressesFieldName)
                    End If
                Next
            End If
        End If

        ' Guarantees at least one entry point; this path has no exception handling, so a failure
        ' here reaches the callback as an error.
        If Not directoryServiceSettings.Any Then
            _currentSource = GetDefaultDirectoryService()
            Dim entryPoint = _currentSource.GetEntryPoint()
            directoryServiceSettings(entryPoint.Source.ID) = New MobileDeviceCleanupDirectoryServiceSettings(entryPoint, ProxyAddressesFieldName)
        End If

        Return directoryServiceSettings
    End Function

    ''' <summary>
    ''' Runs on the pool thread when the worker ends. Invalid credentials lead to a credentials
    ''' prompt and return without updating the grid; any other error is logged and shown, and the
    ''' grid is then refreshed with the empty dictionary, which adds nothing to the current
    ''' settings.
    ''' </summary>
    Private Sub RestoreDirectoryServiceSettingsCallback(ar As IAsyncResult)
        Dim result As AsyncResult = DirectCast(ar, AsyncResult)
        Dim restoreSettingsDelegate = DirectCast(result.AsyncDelegate, Func(Of Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings)))
        Dim settings As Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings) = New Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings)()

        Try
            Thread.Sleep(100)
            settings = restoreSettingsDelegate.EndInvoke(ar)
        Catch ex As LdapException
            ' Invalid credentials are an expected outcome handled by the prompt, so they are not
            ' logged.
            If ex.ErrorCode <> NativeMethods.LDAP_INVALID_CREDENTIALS Then
                Logger.Instance.Log(ex, "BD1D")
            End If
            If Me.IsHandleCreated Then
                If ex.ErrorCode = NativeMethods.LDAP_INVALID_CREDENTIALS Then
                    ' Invoke blocks this pool thread until the prompt, and a possible restart of
                    ' the restore, has been handled on the UI thread.
                    Invoke(New Action(AddressOf AskForOtherCredentials))
                    Return
                Else
                    ErrorDialog.ShowError(Me, ex)
                End If
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "2D6F")
            If Me.IsHandleCreated Then
                ErrorDialog.ShowError(Me, ex)
            End If
        End Try

        If Me.IsHandleCreated Then
            ' Marshals to the UI thread because the grid and the loading panel can only be touched
            ' there; True also saves the merged settings.
            Invoke(New Action(Of Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings), Boolean)(AddressOf UpdateCurrentDirectoryServiceSettings), settings, True)
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search for the entry point whose path equals selectedPath, descending only into
    ''' children whose path is a substring of it. For example, with root DC=example,DC=com and
    ''' selection OU=Staff,OU=Sales,DC=example,DC=com, the child OU=Sales,DC=example,DC=com is
    ''' entered and OU=IT,DC=example,DC=com is skipped. Returns Nothing when no match exists.
    ''' </summary>
    Private Shared Function GetSelectedEntryPoint(point As DirectoryService.EntryPoint, selectedPath As String) As DirectoryService.EntryPoint
        If point.Path.Equals(selectedPath) Then
            Return point
        Else
            For Each childPoint In point.GetChildren.Where(Function(ep) selectedPath.Contains(ep.Path))
                Dim selectedChild = GetSelectedEntryPoint(childPoint, selectedPath)
                If selectedChild IsNot Nothing Then
                    Return selectedChild
                End If
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Falls back to the Active Directory source of the current user when no directory services are
    ''' configured.
    ''' </summary>
    Private Shared Function GetDefaultDirectoryService() As IDirectoryServiceSource
        If Settings.Instance.DirectoryServices.Any Then
            Return Settings.Instance.DirectoryServices.GetDefault
        Else
            Return TemporarySettings.Instance.UserCurrentActiveDirectorySource
        End If
    End Function
    ''' <summary>
    ''' Runs on the UI thread after LDAP rejected the credentials for _currentSource. Accepted
    ''' credentials are stored per source in TemporarySettings and the whole restore starts again;
    ''' declining ends the restore with no new entries.
    ''' </summary>
    Private Sub AskForOtherCredentials()
        If Me.IsHandleCreated Then

            'When a connection to an Active Directory forest or to different directory services fails, try credentials
            If _currentSource IsNot Nothing Then
                Cursor = Cursors.Default
                Dim credentials As New frmDirectoryServiceCredentials(_currentSource)
                credentials.ShowDialog(Me)
                If credentials.DialogResult = DialogResult.OK Then
                    ' Replaces credentials already stored for this source instead of adding a
                    ' duplicate key.
                    If TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.ContainsKey(_currentSource) Then
                        TemporarySettings.Instance.AlternativeDirectoryServiceCredentials(_currentSource) = credentials.Credentials
                    Else
                        TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.Add(_currentSource, credentials.Credentials)
                    End If

                    'try once again
                    RestoreDirectoryServiceSettings()
                    Return
                End If
            End If

            'when a connection to an Active Directory forest or to different directory services fails
            Me.UpdateCurrentDirectoryServiceSettings(New Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings), True)
        End If

    End Sub
    ''' <summary>
    ''' Merges the given settings, optionally saves all current settings, then hides the loading
    ''' panel and redraws the grid; the order matters because FillDirectoryServicesList reads the
    ''' merged dictionary.
    ''' </summary>
    Private Sub UpdateCurrentDirectoryServiceSettings(directoryServiceSettings As Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings), saveEntries As Boolean)
        UpdateDirectoryServiceSettings(directoryServiceSettings)
        If saveEntries Then
            SaveDirectoryServiceSetting()
        End If
        lpLoadingDirectoryServices.Visible = False
        FillDirectoryServicesList()
    End Sub

    ''' <summary>
    ''' Replaces the entry for the same source ID, so a source has at most one entry point in the
    ''' list.
    ''' </summary>
    Private Sub UpdateDirectoryServiceSetting(directoryServiceSetting As MobileDeviceCleanupDirectoryServiceSettings)
        _currentDirectoryServiceSettings(directoryServiceSetting.EntryPoint.Source.ID) = directoryServiceSetting
    End Sub

    ''' <summary>
    ''' Merges instead of replacing, so entries already present stay unless the new dictionary has
    ''' the same source ID.
    ''' </summary>
    Private Sub UpdateDirectoryServiceSettings(directoryServiceSettings As Dictionary(Of String, MobileDeviceCleanupDirectoryServiceSettings))
        For Each setting In directoryServiceSettings
            _currentDirectoryServiceSettings(setting.Key) = setting.Value
        Next setting
    End Sub

    ''' <summary>
    ''' Persists every current entry point as its source ID, distinguished name and attribute, which
    ''' is the shape RestoreDirectoryServiceSettingsWorker reads back; a failed save is only logged.
    ''' </summary>
    Private Sub SaveDirectoryServiceSetting()
        Dim settingsList = New List(Of DirectoryServiceAttributeSearchSettings)
        For Each settings In _currentDirectoryServiceSettings.Values
            settingsList.Add(New DirectoryServiceAttributeSearchSettings() With {.Id = settings.EntryPoint.Source.ID, .DistinguishedName = settings.EntryPoint.Path, .Attribute = settings.EmailAttributeName})
        Next
        My.Settings.CleanUpMobileDevivesRegisteredByEmailAddressDirectoryServiceSettings = settingsList
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "53E6")
        End Try
    End Sub

    ''' <summary>
    ''' Sets buttons, help target and tab for the step. Entering the registration step also caches
    ''' the checked domains and entry points, and then starts loading, so going Back and Next again
    ''' reloads everything.
    ''' </summary>
    Private Sub GoToWizardStep(currentStep As WizardStep)
        Me._currentWizardStep = currentStep
        Select Case currentStep
            Case WizardStep.DomainSelection
                btnNext.Visible = True
                btnBack.Enabled = False
                btnRemove.Visible = False
                lnkHelp.Target = Help.HelpLinkType.CleanUpMobileDevicesRegisteredByMailDomainSelection
                wzcWizard.SelectTab(tabDomainSelection)
            Case WizardStep.DirectoryServiceSelection
                btnNext.Visible = True
                btnBack.Enabled = True
                btnRemove.Visible = False
                lnkHelp.Target = Help.HelpLinkType.CleanUpMobileDevicesRegisteredByMailDirectoryServiceSelection
                wzcWizard.SelectTab(tabDirectroyServicesSelection)
            Case WizardStep.RegistrationSelection
                btnNext.Visible = False
                ' Back stays disabled here until UpdateLoading sees both loading and verifying
                ' finished.
                btnBack.Enabled = False
                btnRemove.Visible = True
                lnkHelp.Target = Help.HelpLinkType.CleanUpMobileDevicesRegisteredByMailDeviceSelection
                wzcWizard.SelectTab(tabRegistrations)

                'Cache selected domains
                _selectedDomainRegistrations.Clear()
                For Each row As DataGridViewRow In dgvDomains.Rows
                    Dim selected = row.Cells(clmDomainSelected.Index).Value
                    ' Checkbox values arrive as objects, so they are compared by parsing their
                    ' text; unset cells are treated as unchecked.
                    If (selected IsNot Nothing) AndAlso (Boolean.Parse(selected.ToString)) Then
                        Dim domain = DirectCast(row.Tag, DomainRegistration)
                        _selectedDomainRegistrations(domain.Id) = domain
                    End If
                Next

                'Cache selected directory service settings
                _selectedDirectoryServiceSettings.Clear()
                For Each row As DataGridViewRow In dgvDirectoryServicesSelection.Rows
                    Dim selected = row.Cells(clmDirectoryServiceSelected.Index).Value
                    If (selected IsNot Nothing) AndAlso (Boolean.Parse(selected.ToString)) Then
                        Dim domain = DirectCast(row.Tag, MobileDeviceCleanupDirectoryServiceSettings)
                        _selectedDirectoryServiceSettings(domain.EntryPoint.Source.ID) = domain
                    End If
                    RestoreSortingSettings(_registrationsList.GetDataGrid, My.Settings.CleanUpMobileDevicesRegisteredByMailRegistrationSelectionSortingColumnSettings, 0, SortOrder.Ascending)
                Next

                ' Loading starts only after both caches are filled, since the pool threads read
                ' _selectedDomainRegistrations through _domainsToLoad and
                ' _selectedDirectoryServiceSettings during verification.
                StartLoadingMobileClientRegistrations()
        End Select
    End Sub

    ''' <summary>
    ''' Clears earlier results and queues every selected domain. The first domain is started with
    ''' isLastDomain True only if it is the only one; at least one domain must be selected, since
    ''' domain.Id is read without a null check.
    ''' </summary>
    Private Sub StartLoadingMobileClientRegistrations()
        _mobileClientRegistrations.Clear()
        _registrationsList.ClearRegistrations()
        Me.flpError.Visible = False
        Me.lblNoDevices.Visible = False

        _domainsToLoad = New Concurrent.ConcurrentDictionary(Of Guid, DomainRegistration)(_selectedDomainRegistrations.ToDictionary(Function(item) item.Key, Function(item) item.Value))
        Dim firstDomain = _domainsToLoad.FirstOrDefault.Value
        QueryMobileDeviceRegistrations(firstDomain, False, _domainsToLoad.Count <= 1)
    End Sub

    ''' <summary>
    ''' First pages remove the domain from the queue and reset its in-flight count to 1; following
    ''' pages add one to the count and use the next number after the last requested page. A
    ''' following page needs an earlier first page, since _domainsLoadingPage is read by indexer.
    ''' </summary>
    Private Sub QueryMobileDeviceRegistrations(domain As DomainRegistration, loadNextPage As Boolean, isLastDomain As Boolean)
        Dim pageNumber = 0
        If (loadNextPage) Then
            pageNumber = _domainsLoadingPage(domain.Id) + 1
        Else
            Dim dummy As DomainRegistration = Nothing
            _domainsToLoad.TryRemove(domain.Id, dummy)
        End If
        ' New key or first page gives 1; each following page adds one, so the count tracks how
        ' many page results of this domain are still outstanding.
        _domainsPagesInFlight.AddOrUpdate(domain.Id, 1, Function(key, count) If(loadNextPage, count + 1, 1))
        _domainsLoadingPage(domain.Id) = pageNumber
        LoadMobileDeviceRegistrationsAsync(domain, pageNumber, isLastDomain)
    End Sub

    ''' <summary>
    ''' When cancelling, no request is made and loading is reported as finished, which lets
    ''' UpdateLoading close the cancel dialog once verifying is idle too.
    ''' </summary>
    Private Sub LoadMobileDeviceRegistrationsAsync(domain As DomainRegistration, pageNumber As Integer, isLastDomain As Boolean)
        If Me._isCancelRequested Then
            UpdateLoadingRegistrations(False)
            Return
        End If
        Dim loadDevicesDelegate As New Func(Of Integer, DomainRegistration, Boolean, Nullable(Of MobileService.MobileDeviceSortInfo), RegistrationLoadingResult)(AddressOf LoadMobileDeviceRegistrations)
        loadDevicesDelegate.BeginInvoke(pageNumber, domain, isLastDomain, Nothing, AddressOf LoadMobileDeviceRegistrationsAsyncCallback, Nothing)
        UpdateLoadingRegistrations(True)
    End Sub

    ''' <summary>
    ''' Runs on a pool thread and asks the service for one page of the domain's devices.
    ''' </summary>
    Private Function LoadMobileDeviceRegistrations(pageNumber As Integer, domain As DomainRegistration, isLastDomain As Boolean, sortInfo As Nullable(Of MobileService.MobileDeviceSortInfo)) As RegistrationLoadingResult
        Dim searchResult = MobileService.Instance.LoadMobileDevices(_remarkGroup.PermissionToken, _remarkGroup.ID, domain.DomainName, Nothing, Nothing, sortInfo, ItemsPerPage, pageNumber)
        Return New RegistrationLoadingResult(searchResult, domain, isLastDomain)
    End Function

    ''' <summary>
    ''' Runs on a pool thread for each returned page. It decides whether to request further pages or
    ''' move to the next domain, then queues new devices for verification in batches of 15, and
    ''' finally reports to the UI thread.
    ''' </summary>
    Private Sub LoadMobileDeviceRegistrationsAsyncCallback(ar As IAsyncResult)
        Dim result As AsyncResult = DirectCast(ar, AsyncResult)
        Dim loadMobileDevicesDelegate = DirectCast(result.AsyncDelegate, Func(Of Integer, DomainRegistration, Boolean, Nullable(Of MobileService.MobileDeviceSortInfo), RegistrationLoadingResult))
        Try
            Dim loadingResult = loadMobileDevicesDelegate.EndInvoke(ar)

            If Not _isCancelRequested Then
                Dim hasMorePages As Boolean = False
                ' Without a total count, a page holding more than 99 devices means more exist;
                ' with a total, the latest requested page number decides. For example, a total of
                ' 250 after page 0 gives 250 >= 1 * 99, so more pages exist.
                If Not (loadingResult.SearchResult.FilteredDevicesTotalCount.HasValue) Then
                    hasMorePages = (loadingResult.SearchResult.Devices.Count > ItemsPerPage)
                Else
                    hasMorePages = (loadingResult.SearchResult.FilteredDevicesTotalCount.Value >= ((_domainsLoadingPage(loadingResult.Domain.Id) + 1) * ItemsPerPage))
                End If

                ' With two pages of the domain in flight, only the last one to come back moves on
                ' to the next domain or ends the loading.
                If Not hasMorePages AndAlso _domainsPagesInFlight.AddOrUpdate(loadingResult.Domain.Id, 0, Function(key, count) count - 1) = 0 Then
                    ' Computed before the next domain is started and removed, so one entry left
                    ' means that next domain is the final one.
                    Dim isLastDomain = (_domainsToLoad.Count <= 1)
                    Dim nextDoman = _domainsToLoad.FirstOrDefault.Value
                    If nextDoman IsNot Nothing Then
                        QueryMobileDeviceRegistrations(nextDoman, False, isLastDomain)
                    Else
                        ' With no domain left, loading ends only for the result of the last
                        ' domain, so earlier domains finishing do not end it.
                        If loadingResult.IsLastDomain Then
                            UpdateLoadingRegistrations(False)
                        End If
                    End If
                ElseIf hasMorePages Then
                    ' After the first page, up to two further pages are requested at once. With a
                    ' total of 250: 250 > 2 * 99, so pages 1 and 2 are requested and the count
                    ' goes from 1 to 3, then back to 2 below. Both later results read page 2 as
                    ' latest, find 250 < 3 * 99 and end; only the second brings the count to 0.
                    ' With 150, only page 1 is requested.
                    If _domainsLoadingPage(loadingResult.Domain.Id) = 0 Then
                        If (loadingResult.SearchResult.FilteredDevicesTotalCount.HasValue) Then
                            If loadingResult.SearchResult.FilteredDevicesTotalCount.Value > ((_domainsLoadingPage(loadingResult.Domain.Id) + 2) * ItemsPerPage) Then
                                QueryMobileDeviceRegistrations(loadingResult.Domain, True, loadingResult.IsLastDomain)
                            End If
                        End If
                    End If
                    QueryMobileDeviceRegistrations(loadingResult.Domain, True, loadingResult.IsLastDomain)
                    ' Accounts for this page's own result, which has now been handled.
                    _domainsPagesInFlight.AddOrUpdate(loadingResult.Domain.Id, 0, Function(key, count) count - 1)
                End If

                Dim registrationList As New List(Of MobileDevice)
                ' Devices past the page size are left for the following page, which is requested
                ' above.
                For Each registration In loadingResult.SearchResult.Devices.Take(ItemsPerPage)
                    If _isCancelRequested Then
                        CompleteLoadingRegistrations()
                        Exit For
                    ElseIf Not (_mobileClientRegistrations.ContainsKey(registration.Key)) Then
                        _mobileClientRegistrations.TryAdd(registration.Key, registration.Value)
                        _verifyingRegistrationIds.TryAdd(registration.Key, True)
                        registrationList.Add(registration.Value)
                        ' Registrations are verified in batches of 15 on pool threads. ToList
                        ' passes a copy because the list is cleared right after; a second copy
                        ' is the state, so that a failed batch is still reported per registration.
                        If registrationList.Count = 15 Then
                            UpdateVerifyingRegistrations(True)
                            Dim verifyRegistrationsDelegate As New Func(Of List(Of MobileDevice), List(Of DirectoryServiceRegistrationValidationResult))(AddressOf VerifyRegistrations)
                            verifyRegistrationsDelegate.BeginInvoke(registrationList.ToList(), AddressOf VerifyRegistrationsAsyncCallback, registrationList.ToList())
                            registrationList.Clear()
                        End If
                    End If
                Next
                If registrationList.Any Then
                    UpdateVerifyingRegistrations(True)
                    Dim verifyRegistrationsDelegate As New Func(Of List(Of MobileDevice), List(Of DirectoryServiceRegistrationValidationResult))(AddressOf VerifyRegistrations)
                    verifyRegistrationsDelegate.BeginInvoke(registrationList.ToList(), AddressOf VerifyRegistrationsAsyncCallback, registrationList.ToList())
                    registrationList.Clear()
                End If
            End If

            'complete operation
            If Me.IsHandleCreated Then
                Dim completeDelegate As New Action(Of MobileDeviceSearchResult, Exception)(AddressOf LoadMobileDeviceRegistrationsAsyncCompleted)
                Me.BeginInvoke(completeDelegate, loadingResult.SearchResult, Nothing)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "84E2")
            CompleteLoadingRegistrations()

            'complete operation
            If Me.IsHandleCreated Then
                Dim completeDelegate As New Action(Of MobileDeviceSearchResult, Exception)(AddressOf LoadMobileDeviceRegistrationsAsyncCompleted)
                Me.BeginInvoke(completeDelegate, Nothing, ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. A normal load needs nothing here, because the pool thread ends
    ''' loading itself; only an error, which shows the error link, or a cancellation ends loading
    ''' here.
    ''' </summary>
    Private Sub LoadMobileDeviceRegistrationsAsyncCompleted(searchResult As MobileDeviceSearchResult, ex As Exception)
        Dim hasError As Boolean = (ex IsNot Nothing)
        If (hasError) OrElse (_isCancelRequested) Then
            Me.flpError.Visible = hasError
            Me.lnkShowError.Tag = ex
            CompleteLoadingRegistrations()
        End If
    End Sub

    ''' <summary>
    ''' Emptying the queue stops any further domain from being started.
    ''' </summary>
    Private Sub CompleteLoadingRegistrations()
        _domainsToLoad.Clear()
        UpdateLoadingRegistrations(False)
    End Sub

    ''' <summary>
    ''' Builds the lowercased address and checks the cache first. Otherwise each selected entry
    ''' point is searched in turn, stopping at the first Valid or Disabled answer; the last answer,
    ''' NotFound if none was given, is cached and returned. When cancelling, the pending ids are
    ''' cleared and the structure's default value is returned.
    ''' </summary>
    Private Function VerifyRegistration(registrationId As Guid, emailOwner As String, emailDomain As String) As DirectoryServiceRegistrationValidationResult
        If _isCancelRequested Then
            _verifyingRegistrationIds.Clear()
            Return Nothing
        End If

        Dim emailAddress = $"{emailOwner}@{emailDomain}".ToLowerInvariant
        Dim validationResult As UserValidationResult = UserValidationResult.NotFound
        If _validatedEmailAddresses.ContainsKey(emailAddress) Then
            validationResult = _validatedEmailAddresses(emailAddress)
        Else
            Dim emailAddressPrefix As String = Nothing

            For Each directoryServiceSettings In _selectedDirectoryServiceSettings.Values
                emailAddressPrefix = If(directoryServiceSettings.EmailAttributeName = ProxyAddressesFieldName, "smtp:", Nothing)
                ' CheckCancel is passed so the directory search can stop once cancellation is
                ' requested.
                validationResult = directoryServiceSettings.EntryPoint.Source.CheckUser(directoryServiceSettings.EntryPoint.Path, New AttributeDefinition(directoryServiceSettings.EmailAttributeName, Attribute.AttributeType.String), New AttributeComparisonValueString($"{emailAddressPrefix}{emailOwner}@{emailDomain}"), AddressOf CheckCancel)
                If validationResult = UserValidationResult.Valid Then
                    Exit For
                ElseIf validationResult = UserValidationResult.Disabled Then
                    Exit For
                End If
            Next
            _validatedEmailAddresses(emailAddress) = validationResult
        End If

        Return New DirectoryServiceRegistrationValidationResult() With {
            .RegistrationId = registrationId,
            .UserValidationResult = validationResult
        }
    End Function

    ''' <summary>
    ''' Runs on a pool thread for one batch and keeps the batch's order; when cancelling, returns
    ''' Nothing, which VerifyRegistrationsAsyncCompleted skips.
    ''' </summary>
    Private Function VerifyRegistrations(registrations As List(Of MobileDevice)) As List(Of DirectoryServiceRegistrationValidationResult)
        If _isCancelRequested Then
            _verifyingRegistrationIds.Clear()
            Return Nothing
        End If

        Dim results As New List(Of DirectoryServiceRegistrationValidationResult)
        For Each registration In registrations
            results.Add(VerifyRegistration(registration.Id, registration.Owner, registration.Domain))
        Next
        Return results
    End Function

    Private Function CheckCancel() As Boolean
        Return _isCancelRequested
    End Function

    ''' <summary>
    ''' Runs on a pool thread. On success the results go to the UI thread; on failure the copy
    ''' passed as state gives one result per registration with only its id set, and the exception
    ''' makes each of them an error row.
    ''' </summary>
    Private Sub VerifyRegistrationsAsyncCallback(ar As IAsyncResult)
        Try
            Dim result As AsyncResult = DirectCast(ar, AsyncResult)
            Dim verifyRegistrationsDelegate = DirectCast(result.AsyncDelegate, Func(Of List(Of MobileDevice), List(Of DirectoryServiceRegistrationValidationResult)))
            Dim validationResults = verifyRegistrationsDelegate.EndInvoke(ar)
            If Me.IsHandleCreated Then
                Dim completeDelegate As New Action(Of List(Of DirectoryServiceRegistrationValidationResult), Exception)(AddressOf VerifyRegistrationsAsyncCompleted)
                Me.BeginInvoke(completeDelegate, validationResults, Nothing)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "7CF7")
            If Me.IsHandleCreated Then
                Dim completeDelegate As New Action(Of List(Of DirectoryServiceRegistrationValidationResult), Exception)(AddressOf VerifyRegistrationsAsyncCompleted)
                Me.BeginInvoke(completeDelegate, DirectCast(ar.AsyncState, List(Of MobileDevice)).Select(Function(registration) New DirectoryServiceRegistrationValidationResult() With {.RegistrationId = registration.Id}).ToList(), ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Each result becomes a list row with a status, message, icons and
    ''' local time texts, and its id leaves the pending set; when the set is empty, verifying is
    ''' reported as finished.
    ''' </summary>
    Private Sub VerifyRegistrationsAsyncCompleted(validationResults As List(Of DirectoryServiceRegistrationValidationResult), ex As Exception)
        If _isCancelRequested Then
            UpdateVerifyingRegistrations(False)
        ElseIf validationResults IsNot Nothing Then
            For Each item In validationResults
                Dim message As String = Nothing
                Dim status As DeviceRegistrationStatus
                ' An error marks every registration of the batch, whatever its validation value.
                If ex IsNot Nothing Then
                    status = DeviceRegistrationStatus.ErrorOccured
                    message = My.Resources.frmCleanUpMobileDevicesRegisteredByMail_ErrorOccured
                Else
                    Select Case item.UserValidationResult
                        Case UserValidationResult.NotFound
                            status = DeviceRegistrationStatus.UserNotFound
                            message = My.Resources.frmCleanUpMobileDevicesRegisteredByMail_UserNotFound
                        Case UserValidationResult.Disabled
                            status = DeviceRegistrationStatus.UserDisabled
                            message = My.Resources.frmCleanUpMobileDevicesRegisteredByMail_UserDisabled
                        Case UserValidationResult.Valid
                            status = DeviceRegistrationStatus.Valid
                            message = My.Resources.frmCleanUpMobileDevicesRegisteredByMail_RegistrationVerified
                    End Select
                End If

                ' The id must have been loaded earlier; the indexer throws for an unknown id.
                Dim registration = _mobileClientRegistrations(item.RegistrationId)

                Dim deviceOperatingSystem As MobileOperatingSystem
                Dim deviceOperatingSystemDisplay As String
                Select Case registration.OperatingSystem
                    Case MobileDevice.MobileOperatingSystem.Android
                        deviceOperatingSystem = MobileOperatingSystem.Android
                        deviceOperatingSystemDisplay = My.Resources.Common_OS_Android
                    Case MobileDevice.MobileOperatingSystem.Windows
                        deviceOperatingSystem = MobileOperatingSystem.Windows
                        deviceOperatingSystemDisplay = My.Resources.Common_OS_Windows
                    Case MobileDevice.MobileOperatingSystem.iOS
                        deviceOperatingSystem = MobileOperatingSystem.iOS
                        deviceOperatingSystemDisplay = My.Resources.Common_OS_iOS
                    Case Else
                        deviceOperatingSystem = MobileOperatingSystem.Unknown
                        deviceOperatingSystemDisplay = My.Resources.Common_OS_Unknown
                End Select

                ' The Boolean argument after the last activity text is True only for users not
                ' found or disabled and without an error, so only those rows start with it set.
                _registrationsList.AddRegistration(New SelectableMobileDeviceRegistrationViewModel(
                registration.Id,
                registration.ShortId,
                registration.Domain,
                registration.RegistrationCode,
                registration.Owner,
                registration.Model,
                deviceOperatingSystem,
                _operatingSystemImages(deviceOperatingSystem),
                deviceOperatingSystemDisplay,
                registration.RegistrationDate,
                registration.RegistrationDate.ToLocalTime.ToString("g"),
                registration.MobileClientVersion,
                registration.Description,
                registration.LastActivity,
                registration.LastActivity?.ToLocalTime.ToString("g"),
                ex Is Nothing AndAlso (item.UserValidationResult = UserValidationResult.Disabled OrElse item.UserValidationResult = UserValidationResult.NotFound),
                status,
                _statusImages(status),
                message))
                Dim dummy As Boolean = Nothing
                _verifyingRegistrationIds.TryRemove(item.RegistrationId, dummy)
            Next
            If _verifyingRegistrationIds.IsEmpty Then
                UpdateVerifyingRegistrations(False)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Stores the flag and refreshes the UI from both activity flags.
    ''' </summary>
    Private Sub UpdateLoadingRegistrations(isLoading As Boolean)
        _isLoadingRegistrations = isLoading
        UpdateLoading(_isLoadingRegistrations, _isVerifyingRegistrations)
    End Sub

    ''' <summary>
    ''' True keeps verifying on only while some ids are still pending; False always clears it.
    ''' </summary>
    Private Sub UpdateVerifyingRegistrations(isVerifying As Boolean)
        If (isVerifying) Then
            _isVerifyingRegistrations = isVerifying AndAlso _verifyingRegistrationIds.Any
        Else
            _isVerifyingRegistrations = isVerifying AndAlso Not (_verifyingRegistrationIds.Any)
        End If
        UpdateLoading(_isLoadingRegistrations, _isVerifyingRegistrations)
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread when needed. When cancelling and both activities are idle, it
    ''' resets the cancel flag and closes the loading dialog, which lets FormClosing continue;
    ''' otherwise it updates the controls.
    ''' </summary>
    Private Sub UpdateLoading(isLoadingRegistrations As Boolean, isVerifyingRegistrations As Boolean)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of Boolean, Boolean)(AddressOf UpdateLoading), isLoadingRegistrations, isVerifyingRegistrations)
        Else

            If (_isCancelRequested) AndAlso Not isLoadingRegistrations AndAlso Not isVerifyingRegistrations Then
                _isCancelRequested = False
                If _loadingForm IsNot Nothing Then
                    _loadingForm.Close()
                End If
            Else

                ehRegistrations.Enabled = Not isLoadingRegistrations
                flpError.Enabled = Not isLoadingRegistrations
                lblLoadingMore.Visible = (isLoadingRegistrations)
                ' The validating label only shows once loading is over, while the progress bar and
                ' duration warning show during either activity.
                lblValidating.Visible = If(isLoadingRegistrations, False, isVerifyingRegistrations)
                pgbQuery.Visible = If(isLoadingRegistrations, True, isVerifyingRegistrations)

                btnBack.Enabled = Not isLoadingRegistrations AndAlso Not isVerifyingRegistrations

                pbxWarning.Visible = If(isLoadingRegistrations, True, isVerifyingRegistrations)
                lblDurationWarning.Visible = If(isLoadingRegistrations, True, isVerifyingRegistrations)

                Dim hasRegistrations As Boolean = _mobileClientRegistrations.Any
                ' Removal and the selection links stay unavailable until both activities end and
                ' at least one registration was loaded.
                btnRemove.Enabled = If(isLoadingRegistrations OrElse isVerifyingRegistrations, False, hasRegistrations)
                tlpRegistrationSelectionActions.Visible = If(isLoadingRegistrations OrElse isVerifyingRegistrations, False, hasRegistrations)
                lblNoDevices.Visible = Not (hasRegistrations)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs on a pool thread and unregisters the devices one after another. Above 150 devices it
    ''' waits 301 ms after each call; for example, 200 devices add about 60 seconds of waiting.
    ''' </summary>
    Private Sub RemoveMobileDeviceRegistrations(registrationIdsToRemove As List(Of Guid))
        Dim delayMs = If(registrationIdsToRemove.Count > 150, 301, 0)
        For Each registrationId In registrationIdsToRemove
            MobileService.Instance.UnregisterDevice(_remarkGroup.PermissionToken, _remarkGroup.ID, registrationId)
            Threading.Thread.Sleep(delayMs)
        Next
    End Sub

    ''' <summary>
    ''' Runs on a pool thread; Invoke waits until the UI thread has handled completion, successful
    ''' or failed.
    ''' </summary>
    Private Sub RemoveMobileDeviceRegistrationsAsyncCallback(ar As IAsyncResult)
        Try
            Dim result As AsyncResult = DirectCast(ar, AsyncResult)
            Dim removeRegistrationDelegate As Action(Of List(Of Guid)) = DirectCast(result.AsyncDelegate, Action(Of List(Of Guid)))

            removeRegistrationDelegate.EndInvoke(ar)

            If Me.IsHandleCreated Then
                Dim completeDelegate As New Action(Of Exception)(AddressOf RemoveMobileDeviceRegistrationsAsyncCompleted)
                Me.Invoke(completeDelegate, New Object() {Nothing})
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "2C37")
            If Me.IsHandleCreated Then
                Me.Invoke(New Action(Of Exception)(AddressOf RemoveMobileDeviceRegistrationsAsyncCompleted), New Object() {ex})
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closes the loading dialog so the ShowDialog call in btnRemove_Click returns and allows
    ''' shutdown again. On success the dialog closes with OK; on error the form stays open and shows
    ''' the error.
    ''' </summary>
    Private Sub RemoveMobileDeviceRegistrationsAsyncCompleted(ex As Exception)

        'complete operation
        _loadingForm.Close()
        ApplicationSettings.IsShutdownBlocked = False

        If ex Is Nothing Then
            Me.DialogResult = DialogResult.OK
        Else
            ErrorDialog.ShowError(Me, ex)
        End If
    End Sub

    ''' <summary>
    ''' Called while the form closes; grid layouts and the list's sort order are stored and a failed
    ''' save is only logged.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        Me.dgvDomains.TransferColumnSettings(My.Settings.CleanUpMobileDevicesRegisteredByMailDomainSelectionColumnSettings)
        Me.dgvDirectoryServicesSelection.TransferColumnSettings(My.Settings.CleanUpMobileDevicesRegisteredByMailDirectoryServiceSelectionColumnSettings)
        SaveSortingSettings(Me._registrationsList.GetColumns(), My.Settings.CleanUpMobileDevicesRegisteredByMailRegistrationSelectionSortingColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "80E4")
        End Try
    End Sub

#Region " Event Handlers "

    ''' <summary>
    ''' Restores directory settings only when none are present, sets Next for the domain grid and
    ''' centers the loading and empty-list labels once the form has its size.
    ''' </summary>
    Private Sub frmCleanUpMobileDevicesRegisteredByMail_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        FillDomainList()

        If (_currentDirectoryServiceSettings Is Nothing) OrElse Not (_currentDirectoryServiceSettings.Any) Then
            RestoreDirectoryServiceSettings()
        Else
            UpdateCurrentDirectoryServiceSettings(_currentDirectoryServiceSettings, False)
        End If

        ' Called directly so Next reflects the preselected domains before the user clicks
        ' anything.
        dgvDomains_CellValueChanged(Me.dgvDomains, Nothing)
        frpRegistrations_SizeChanged(Me, EventArgs.Empty)
        frpDirectoryServicesSelection_SizeChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' While loading or verifying, closing needs confirmation. Confirming sets the cancel flag and
    ''' blocks on a loading dialog until UpdateLoading finds both activities idle and closes it; the
    ''' form then closes.
    ''' </summary>
    Private Sub frmCleanUpMobileDevicesRegisteredByMail_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If _isLoadingRegistrations OrElse _isVerifyingRegistrations Then
            Dim confirmation As New frmEntryConfirmation(My.Resources.frmCleanUpMobileDevicesRegisteredByMail_CancelQuestion, My.Resources.Common_CancelOperation, My.Resources.Common_CancelOperation, Nothing, Nothing)
            If confirmation.ShowDialog() <> DialogResult.OK Then
                e.Cancel = True
            Else
                _isCancelRequested = True
                _loadingForm = New frmLoading(Me)
                _loadingForm.Text = My.Resources.Common_Canceling
                _loadingForm.ShowDialog()
                _loadingForm = Nothing
            End If
        End If
    End Sub

    Private Sub frmCleanUpMobileDevicesRegisteredByMail_Closing() Handles Me.Closing
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Keeps the empty-list label centered in the panel.
    ''' </summary>
    Private Sub frpRegistrations_SizeChanged(sender As Object, e As EventArgs) Handles frpRegistrations.SizeChanged
        lblNoDevices.Location = New System.Drawing.Point(CInt((frpRegistrations.Width - lblNoDevices.Width) / 2), CInt((frpRegistrations.Height - lblNoDevices.Height) / 2))
    End Sub

    Private Sub RegistrationsList_SelectedDevicesChanged(sender As Object, selectedDevicesCount As Integer) Handles _registrationsList.SelectedDevicesChanged
        ' Picks the singular or plural format so the button shows how many devices will be
        ' removed.
        btnRemove.Text = String.Format(If(selectedDevicesCount = 1, My.Resources.frmCleanUpMobileDevicesRegisterdByMail_btnRemove_Singular, My.Resources.frmCleanUpMobileDevicesRegisterdByMail_btnRemove_Plural), selectedDevicesCount)
    End Sub

    ''' <summary>
    ''' Keeps the directory loading panel centered in the panel.
    ''' </summary>
    Private Sub frpDirectoryServicesSelection_SizeChanged(sender As Object, e As EventArgs) Handles frpDirectoryServicesSelection.SizeChanged
        lpLoadingDirectoryServices.Location = New System.Drawing.Point(CInt((frpDirectoryServicesSelection.Width - lpLoadingDirectoryServices.Width) / 2), CInt((frpDirectoryServicesSelection.Height - lpLoadingDirectoryServices.Height) / 2))
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Select Case _currentWizardStep
            Case WizardStep.DomainSelection
                GoToWizardStep(WizardStep.DirectoryServiceSelection)
            Case WizardStep.DirectoryServiceSelection
                GoToWizardStep(WizardStep.RegistrationSelection)
        End Select
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Select Case _currentWizardStep
            Case WizardStep.DirectoryServiceSelection
                GoToWizardStep(WizardStep.DomainSelection)
            Case WizardStep.RegistrationSelection
                GoToWizardStep(WizardStep.DirectoryServiceSelection)
        End Select
    End Sub

    ''' <summary>
    ''' Commits a checkbox click at once so CellValueChanged fires and Next is updated without
    ''' leaving the cell.
    ''' </summary>
    Private Sub dgvDomains_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDomains.CellContentClick
        Me.dgvDomains.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    ''' <summary>
    ''' Next is enabled when any domain row is checked; e may be Nothing, as when called from Shown,
    ''' and is not read.
    ''' </summary>
    Private Sub dgvDomains_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDomains.CellValueChanged
        For Each row As DataGridViewRow In dgvDomains.Rows
            Dim selected = row.Cells(clmDomainSelected.Index).Value
            If (selected IsNot Nothing) AndAlso (Boolean.Parse(selected.ToString)) Then
                btnNext.Enabled = True
                Return
            End If
        Next
        btnNext.Enabled = False
    End Sub

    Private Sub dgvDirectoryServicesSelection_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDirectoryServicesSelection.CellContentClick
        Me.dgvDirectoryServicesSelection.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    ''' <summary>
    ''' Uses the same button as the domain grid: on this step Next is enabled when any entry point
    ''' is checked.
    ''' </summary>
    Private Sub dgvDirectoryServicesSelection_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDirectoryServicesSelection.CellValueChanged
        For Each row As DataGridViewRow In dgvDirectoryServicesSelection.Rows
            Dim selected = row.Cells(clmDirectoryServiceSelected.Index).Value
            If (selected IsNot Nothing) AndAlso (Boolean.Parse(selected.ToString)) Then
                btnNext.Enabled = True
                Return
            End If
        Next
        btnNext.Enabled = False
    End Sub

    Private Sub dgvDirectoryServicesSelection_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDirectoryServicesSelection.SelectionChanged
        tmiEditDirectoryServiceSettings.Enabled = (dgvDirectoryServicesSelection.SelectedRows.Count > 0)
    End Sub

    ''' <summary>
    ''' Edits the first selected entry point; on OK the new setting replaces the old one by source
    ''' ID, all settings are saved and the row is redrawn and checked.
    ''' </summary>
    Private Sub tmiEditDirectoryServiceSettings_Click(sender As Object, e As EventArgs) Handles tmiEditDirectoryServiceSettings.Click
        Dim settings = DirectCast(dgvDirectoryServicesSelection.SelectedRows(0).Tag, MobileDeviceCleanupDirectoryServiceSettings)
        Dim directoryServiceSettingsDialog As New frmCleanUpMobileDevicesRegisteredByMailDirectoryServiceSettings(settings)
        If directoryServiceSettingsDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            UpdateDirectoryServiceSetting(directoryServiceSettingsDialog.Settings)
            SaveDirectoryServiceSetting()
            EditDirectoryServiceRow(dgvDirectoryServicesSelection.SelectedRows(0), directoryServiceSettingsDialog.Settings)
        End If
    End Sub

    Private Sub lnkDeselectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDeselectAll.LinkClicked
        _registrationsList.UpdateRegistrationSelection(Function(status) False)
    End Sub

    ''' <summary>
    ''' Selects exactly the rows whose owner was not found, clearing every other selection.
    ''' </summary>
    Private Sub lnkSelectUsersNotFound_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSelectUsersNotFound.LinkClicked
        _registrationsList.UpdateRegistrationSelection(Function(status) status = DeviceRegistrationStatus.UserNotFound)
    End Sub

    Private Sub lnkSelectNotFoundAndDisabled_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSelectNotFoundAndDisabled.LinkClicked
        _registrationsList.UpdateRegistrationSelection(Function(status) status = DeviceRegistrationStatus.UserNotFound OrElse status = DeviceRegistrationStatus.UserDisabled)
    End Sub

    ''' <summary>
    ''' Removes the devices the list reports as chosen; with none chosen, the dialog just closes
    ''' with OK. Shutdown stays blocked until completion, and the modal loading dialog keeps the
    ''' user waiting until RemoveMobileDeviceRegistrationsAsyncCompleted closes it.
    ''' </summary>
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Dim registrationIdsToRemove = _registrationsList.GetRegistrationIdsToRemove
        If Not registrationIdsToRemove.Any Then
            Me.DialogResult = DialogResult.OK
            Return
        End If

        Dim question As String = Nothing
        If registrationIdsToRemove.Count = 1 Then
            ' For a single device the question names its short id, found in the list's view model.
            question = String.Format(My.Resources.MobileDeviceList_MessageBox_DeleteDevice, _registrationsList.ViewModel.Registrations.First(Function(currentRegistration) (currentRegistration.Id = registrationIdsToRemove(0))).ShortId)
        Else
            question = String.Format(My.Resources.MobileDeviceList_MessageBox_DeleteDevices, registrationIdsToRemove.Count)

        End If
        Dim confirmation As New frmEntryConfirmation(question, Nothing, Nothing, Nothing, Nothing)
        ' Any answer other than Cancel starts the removal.
        If confirmation.ShowDialog <> DialogResult.Cancel Then
            'block any shutdown
            ApplicationSettings.IsShutdownBlocked = True
            _loadingForm = New frmLoading(Me)
            _loadingForm.Text = My.Resources.frmCleanUpMobileDevicesRegisteredByMail_RemovingDevices

            Dim removeRegistrationDelegate As New Action(Of List(Of Guid))(AddressOf RemoveMobileDeviceRegistrations)
            removeRegistrationDelegate.BeginInvoke(registrationIdsToRemove, AddressOf RemoveMobileDeviceRegistrationsAsyncCallback, Nothing)
            _loadingForm.ShowDialog()
            _loadingForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shows the exception stored on the link by LoadMobileDeviceRegistrationsAsyncCompleted;
    ''' nothing happens if none is stored.
    ''' </summary>
    Private Sub lnkShowError_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowError.LinkClicked
        Dim ex = TryCast(Me.lnkShowError.Tag, Exception)
        If (ex IsNot Nothing) Then
            ErrorDialog.ShowError(Me, ex, ex.Message)
        End If
    End Sub

#End Region

End Class
