' A WinForms user control that lists a remark group's mobile devices, fetched from MobileService
' one page at a time, with a search box, a grouped registration filter and server-side sorting.
' Loading runs in a fixed order: StartLoading or RefreshView reads the code registrations off the
' UI thread, fills the filter, and the filter selection then triggers ReloadDevices, which fetches
' devices in the background and rebuilds the grid on the UI thread. The visibility of the loading
' panel doubles as the busy flag that stops overlapping loads. Page number, sort order and the
' device cache are shared between the UI thread and the worker delegates. Selection, deletion,
' subscription and open requests are passed to the host through events.
Imports System.ComponentModel
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.aws.Admin.Core.Services.MobileService
Imports PRIRADEX.aws.Admin.UI.WPF
Imports System.Windows.Data
Imports PRIRADEX.Utils.UI.Forms

Public Class MobileDeviceSearch

#Region "Member variables"

    Public Event SelectionChanged(sender As Object, e As EventArgs)
    Public Event ItemDeletionRequest(sender As Object, e As EventArgs)
    Public Event ItemSelectionRequest(sender As Object, e As EventArgs)
    Public Event ItemSubscriptionsRequest(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Page size sent to the service; a result with more devices than this means another page
    ''' exists.
    ''' </summary>
    Private Const ITEMS_PER_PAGE = 20

#End Region

#Region "Member variables"

    Private _remarkGroup As MobileRemarkGroup

    Private WithEvents _cmbRegistrationOptions As GroupedComboBox

    ''' <summary>
    ''' Nothing when the grid is not sorted by a column tagged with a MobileDeviceField, so the
    ''' service gets no sort info.
    ''' </summary>
    Private _currentSortOrder As MobileDeviceSortInfo?

    ''' <summary>
    ''' Zero-based page index; LoadDevices reads it on the worker thread when the request is sent.
    ''' </summary>
    Private _currentPage As Integer = 0
    ''' <summary>
    ''' Set after a successful load and cleared by ReloadDevices; while set, LoadDevicesAsync does
    ''' nothing.
    ''' </summary>
    Private _itemsLoadedOnce As Boolean = False
    ''' <summary>
    ''' Cache of every device fetched since the last page-0 load; the grid is always rebuilt from
    ''' this cache.
    ''' </summary>
    Private ReadOnly _devices As New MobileDeviceCollection

    Private _showContextMenuOptionSubscriptions As Boolean
    Private _showContextMenuOptionRemove As Boolean
    Private _showNoDevicesInformation As Boolean
    Private _readOnly As Boolean
    ''' <summary>
    ''' Total matching devices as reported by the service; Nothing hides the count label.
    ''' </summary>
    Private _currentlyFilteredTotalDevicesCount As Integer?
    Private _currentlyShownDevicesCount As Integer
    ''' <summary>
    ''' Shared "all" entry whose Guid is created once per process; its Item is Nothing, so choosing
    ''' it sends neither a domain nor a code filter.
    ''' </summary>
    Private Shared ReadOnly RegistrationOptionSelectAll As New GroupedComboBoxItem(Guid.NewGuid, My.Resources.Resources.MobileDeviceList_Filter_All, Nothing, My.Resources.Resources.RegistrationOptionsView_FormTitle)
#End Region

#Region "Properties"

    <DefaultValue(False)>
    <Category("Behavior")>
    <Browsable(True)>
    Public Property ShowContextMenuOptionSubscriptions As Boolean
        Get
            Return _showContextMenuOptionSubscriptions
        End Get
        Set(value As Boolean)
            _showContextMenuOptionSubscriptions = value
            ' The menu items update at once, even while the control is shown.
            RefreshContextMenuOptionsVisibility()
        End Set
    End Property

    <DefaultValue(False)>
    <Category("Behavior")>
    <Browsable(True)>
    Public Property ShowContextMenuOptionRemove As Boolean
        Get
            Return _showContextMenuOptionRemove
        End Get
        Set(value As Boolean)
            _showContextMenuOptionRemove = value
            RefreshContextMenuOptionsVisibility()
        End Set
    End Property

    <Category("Behavior")>
    <DefaultValue(False)>
    <Browsable(True)>
    Public Property ShowNoDevicesInformation As Boolean
        Get
            Return _showNoDevicesInformation
        End Get
        Set(value As Boolean)
            ' Read only when a load completes, so a change shows after the next load.
            _showNoDevicesInformation = value
        End Set
    End Property

    <Category("Behavior")>
    <DefaultValue(False)>
    <Browsable(True)>
    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(value As Boolean)
            ' Checked when the context menu opens and on grid deletion requests; it does not block
            ' searching or paging.
            _readOnly = value
        End Set
    End Property

    <Browsable(False)>
    Public Property RemarkGroup As MobileRemarkGroup
        Get
            Return _remarkGroup
        End Get
        Set(value As MobileRemarkGroup)
            ' Must be set before StartLoading or RefreshView; without it those calls do nothing
            ' and no devices load.
            _remarkGroup = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property SelectedDevices As List(Of MobileDevice)
        Get
            ' Builds a new list on each call from the devices stored in row tags by EditDeviceRow;
            ' it is empty when no row is selected.
            Dim devices As New List(Of MobileDevice)
            For Each row As DataGridViewRow In dgvMobileDeviceList.SelectedRows
                devices.Add(DirectCast(row.Tag, MobileDevice))
            Next
            Return devices
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
        ' The filter is a WPF combo hosted in an ElementHost by SetupUI; its selection handler is
        ' attached only by EndRegistrationOptionFilterUpdate, so nothing reloads before the filter
        ' is first filled.
        _cmbRegistrationOptions = New GroupedComboBox
        SetupUI()
    End Sub

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Starts the chain: code registrations, then the filter, then the first device page.
    ''' </summary>
    Public Sub StartLoading()
        dgvMobileDeviceList.ClearSelection()
        LoadCodeRegistrationsAsync()
    End Sub

    Public Sub RefreshView()
        ' Saves the user's column layout before the reload.
        SaveGridColumnSettings()
        LoadCodeRegistrationsAsync()
    End Sub

    Public Sub CloseView()
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Next page keeps the cache and adds to it; otherwise page 0 is loaded, which clears the cache
    ''' and grid first.
    ''' </summary>
    Public Sub ReloadDevices(Optional loadNextPage As Boolean = False)
        If loadNextPage Then
            _currentPage += 1
        Else
            _currentPage = 0
        End If
        ' Clears the guard so LoadDevicesAsync will run again.
        _itemsLoadedOnce = False
        LoadDevicesAsync()
    End Sub

    ''' <summary>
    ''' Removes rows and cached devices without a server call; the selection handler is detached so
    ''' SelectionChanged does not fire once per row.
    ''' </summary>
    Public Sub RemoveRows(mobileDeviceIds As List(Of Guid))
        BeginGridUpdate()
        For Each mobileDeviceId In mobileDeviceIds
            dgvMobileDeviceList.RemoveRow(mobileDeviceId)
            _devices.Remove(mobileDeviceId)
        Next
        ' Both counts drop by the number of ids passed in, e.g. shown 20 of 57 minus 2 gives 18 of
        ' 55.
        SubtractFromDeviceCount(mobileDeviceIds.Count)
        EndGridUpdate()
    End Sub

    Public Sub FocusSearch()
        sbxSearch.Focus()
    End Sub

#End Region

#Region "Private methods"

#Region "General methods"

    Private Sub SetupUI()
        ' Column tags map grid columns to the service's sort fields; untagged columns such as
        ' clmID and clmTypeValue never trigger a server sort.
        clmDeviceId.Tag = MobileDeviceField.Id
        clmOwner.Tag = MobileDeviceField.Owner
        clmDeviceDescription.Tag = MobileDeviceField.DeviceDescription
        clmDeviceModel.Tag = MobileDeviceField.Model
        clmRegistrationDate.Tag = MobileDeviceField.RegistrationDate
        clmRegisteredWith.Tag = MobileDeviceField.Domain
        clmType.Tag = MobileDeviceField.OperatingSystem
        clmAppVersion.Tag = MobileDeviceField.MobileClientVersion
        clmLastActivity.Tag = MobileDeviceField.LastActivity
        ElementHostCmbRegistrationOptionsFilter.Child = _cmbRegistrationOptions
        ' Default sort is device id ascending, which the restored column settings may then change.
        dgvMobileDeviceList.Sort(clmDeviceId, ListSortDirection.Ascending)
        dgvMobileDeviceList.RestoreColumnSettings(My.Settings.MobileDeviceColumnSettings.OrderBy(Function(c) c.Order))
        ' Reads back whichever sort the grid ends up showing, so the first request matches the
        ' visible glyph.
        SynchronizeCurrentSortOrder()
        RefreshContextMenuOptionsVisibility()
    End Sub

    Private Sub SynchronizeCurrentSortOrder()
        If dgvMobileDeviceList.SortedColumn Is Nothing OrElse Not TypeOf dgvMobileDeviceList.SortedColumn.Tag Is MobileDeviceField Then
            _currentSortOrder = Nothing
        Else
            Dim deviceField = DirectCast(dgvMobileDeviceList.SortedColumn.Tag, MobileDeviceField)
            ' Maps the WinForms sort glyph onto the service's SortOrder; any glyph other than
            ' Ascending maps to Descending.
            _currentSortOrder = New MobileDeviceSortInfo With {.Column = deviceField,
                                                               .SortDirection = If(dgvMobileDeviceList.SortedColumn.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.Ascending, MobileService.SortOrder.Ascending, MobileService.SortOrder.Descending)}
        End If
    End Sub

#End Region

#Region "Registration options"

    Private Sub LoadCodeRegistrationsAsync()
        ' Skips the call while any load is shown as running, so a second StartLoading or
        ' RefreshView during a load is dropped.
        If _remarkGroup Is Nothing OrElse lpLoading.Visible Then Exit Sub
        Dim loadCodeRegistrations As Action = AddressOf Me.LoadCodeRegistrations
        ' Runs on a thread-pool thread; the callback sends the result back to the UI thread.
        loadCodeRegistrations.BeginInvoke(AddressOf LoadCodeRegistrationsAsyncCallback, Nothing)
        ' Runs after BeginInvoke, but the completion is sent back to this UI thread and so cannot
        ' run before the panel is shown.
        UpdateLoading(My.Resources.MobileDeviceList_Message_LoadingDevices)
    End Sub

    Private Sub LoadCodeRegistrations()
        ' Reads the remark group's code registrations off the UI thread, then waits 200 ms before
        ' returning.
        Dim hasCodeRegistrations = _remarkGroup.CodeRegistrations.Any
        Thread.Sleep(200)
    End Sub

    Private Sub LoadCodeRegistrationsAsyncCallback(ar As IAsyncResult)
        Try
            ' EndInvoke rethrows any exception from the worker, so it reaches the Catch below.
            DirectCast(DirectCast(ar, Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Action).EndInvoke(ar)
            ' Without a window handle, Invoke would throw, so the result is dropped when the
            ' control has no handle.
            If Me.IsHandleCreated Then
                Dim asyncCompleted As Action(Of Exception) = AddressOf LoadCodeRegistrationsAsyncCompleted
                ' Invoke blocks this worker thread until the UI thread has handled the completion.
                Me.Invoke(asyncCompleted, New Object() {Nothing})
            End If
        Catch ex As Exception
            If Me.IsHandleCreated Then
                Dim asyncCompleted As Action(Of Exception) = AddressOf LoadCodeRegistrationsAsyncCompleted
                Me.Invoke(asyncCompleted, ex)
            End If
        End Try
    End Sub

    Private Sub LoadCodeRegistrationsAsyncCompleted(ex As Exception)
        UpdateLoading(Nothing)
        If ex Is Nothing Then
            ' Success goes straight on to the filter, which triggers the first device load.
            InitializeRegistrationOptionFilter()
        Else
            ' On failure the filter is not filled, so no device load starts; the link keeps the
            ' exception for the error dialog.
            flpError.Visible = True
            lnkShowError.Tag = ex
            RaiseSelectionChanged()
        End If
    End Sub

    Private Sub InitializeRegistrationOptionFilter()
        BeginRegistrationOptionFilterUpdate()
        ' Defaults to the "all" entry; a previous selection is kept by id only if a matching
        ' registration still exists after the rebuild.
        Dim selectedItemId As Guid = RegistrationOptionSelectAll.Id
        Dim selectedItem As GroupedComboBoxItem = RegistrationOptionSelectAll
        If _cmbRegistrationOptions.SelectedItem IsNot Nothing Then
            selectedItemId = DirectCast(_cmbRegistrationOptions.SelectedItem, GroupedComboBoxItem).Id
        End If
        Dim comboSource As New List(Of GroupedComboBoxItem)
        comboSource.Add(RegistrationOptionSelectAll)
        Dim item As GroupedComboBoxItem
        For Each domainRegistration In _remarkGroup.DomainRegistrations.Values
            ' Only verified domain registrations are offered; every code registration is offered.
            If domainRegistration.Status = DomainRegistration.RegistrationStatus.Verified Then
                item = New GroupedComboBoxItem(domainRegistration.Id, domainRegistration.GetCaption, domainRegistration, My.Resources.Resources.DomainRegistrationList_FormTitle)
                comboSource.Add(item)
                If item.Id = selectedItemId Then selectedItem = item
            End If
        Next
        For Each codeRegistration In _remarkGroup.CodeRegistrations.Values
            item = New GroupedComboBoxItem(codeRegistration.Id, codeRegistration.GetCaption, codeRegistration, My.Resources.Resources.CodeRegistrationList_FormTitle)
            comboSource.Add(item)
            If item.Id = selectedItemId Then selectedItem = item
        Next
        ' The grouping is added only once because this method runs on every refresh.
        If Not _cmbRegistrationOptions.Items.GroupDescriptions.Any Then _cmbRegistrationOptions.Items.GroupDescriptions.Add(New PropertyGroupDescription("GroupName"))
        _cmbRegistrationOptions.Items.Source = comboSource
        _cmbRegistrationOptions.SelectedItem = selectedItem
        ' Hidden unless there are at least two registrations: "all" plus one gives 2 and stays
        ' hidden, "all" plus two gives 3 and is shown.
        ElementHostCmbRegistrationOptionsFilter.Visible = comboSource.Count > 2
        EndRegistrationOptionFilterUpdate()
        ' Selection events were detached while the list was filled, so the reload is started here
        ' exactly once.
        cmbRegistrationOptions_SelectedItemChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub BeginRegistrationOptionFilterUpdate()
        RemoveRegistrationOptionFilterSelectionHandler()
    End Sub

    Private Sub EndRegistrationOptionFilterUpdate()
        AddRegistrationOptionFilterSelectionHandler()
    End Sub

    Private Sub RemoveRegistrationOptionFilterSelectionHandler()
        RemoveHandler _cmbRegistrationOptions.SelectedItemChanged, AddressOf cmbRegistrationOptions_SelectedItemChanged
    End Sub

    Private Sub AddRegistrationOptionFilterSelectionHandler()
        AddHandler _cmbRegistrationOptions.SelectedItemChanged, AddressOf cmbRegistrationOptions_SelectedItemChanged
    End Sub

#End Region

#Region "Load devices"

    Private Sub LoadDevicesAsync()
        ' Drops the request while a load is running or after this page has already loaded.
        If lpLoading.Visible OrElse _itemsLoadedOnce Then Exit Sub
        flpError.Visible = False
        ' Page 0 starts a fresh list; later pages add to the cache.
        If _currentPage = 0 Then
            _devices.Clear()
            dgvMobileDeviceList.ClearRows()
        End If
        Dim loadDevice As Func(Of String, String, String, MobileDeviceSortInfo?, MobileDeviceSearchResult) = AddressOf LoadDevices
        Dim domainName As String = Nothing
        Dim codeRegistration As String = Nothing
        ' At most one of domain and code is sent, taken from the selected filter item; the "all"
        ' item leaves both Nothing.
        If _cmbRegistrationOptions.SelectedItem IsNot Nothing Then
            Dim item = DirectCast(_cmbRegistrationOptions.SelectedItem, GroupedComboBoxItem)
            If TypeOf item.Item Is DomainRegistration Then
                domainName = DirectCast(item.Item, DomainRegistration).DomainName
            ElseIf TypeOf item.Item Is CodeRegistration Then
                codeRegistration = DirectCast(item.Item, CodeRegistration).Code
            End If
        End If
        ' Search text, filters and sort order are captured now; the page index is read later on
        ' the worker thread.
        loadDevice.BeginInvoke(sbxSearch.Text, domainName, codeRegistration, _currentSortOrder, AddressOf LoadDevicesAsyncCallback, Nothing)
        UpdateLoading(My.Resources.MobileDeviceList_Message_LoadingDevices)
    End Sub

    Private Function LoadDevices(searchText As String, domain As String, codeRegistration As String, sortInfo As MobileDeviceSortInfo?) As MobileDeviceSearchResult
        ' Runs on the worker thread and passes the remark group's permission token and ID with
        ' each request.
        Dim result = MobileService.Instance.LoadMobileDevices(_remarkGroup.PermissionToken, _remarkGroup.ID, domain, codeRegistration, searchText, sortInfo, ITEMS_PER_PAGE, _currentPage)
        ' Waits 200 ms after the service call before returning the result.
        Thread.Sleep(200)
        Return result
    End Function

    Private Sub LoadDevicesAsyncCallback(ar As IAsyncResult)
        Try
            ' The delegate type must match the one in LoadDevicesAsync, or the cast throws and the
            ' call is treated as failed.
            Dim result = DirectCast(DirectCast(ar, Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of String, String, String, MobileDeviceSortInfo?, MobileDeviceSearchResult)).EndInvoke(ar)
            ' Without a window handle the result is dropped, because Invoke would throw.
            If Me.IsHandleCreated Then
                Dim asyncCompleted As Action(Of MobileDeviceSearchResult, Exception) = AddressOf LoadDevicesAsyncCompleted
                Me.Invoke(asyncCompleted, result, Nothing)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "1F9E")
            If Me.IsHandleCreated Then
                Dim asyncCompleted As Action(Of MobileDeviceSearchResult, Exception) = AddressOf LoadDevicesAsyncCompleted
                Me.Invoke(asyncCompleted, Nothing, ex)
            End If
        End Try
    End Sub

    Private Sub LoadDevicesAsyncCompleted(searchResult As MobileDeviceSearchResult, ex As Exception)
        UpdateLoading(Nothing)
        Dim hasError = ex IsNot Nothing
        flpError.Visible = hasError
        lnkShowError.Tag = ex
        If Not hasError Then
            _itemsLoadedOnce = True
            ' The "show more" link appears only when the service returns more than a page, e.g. 21
            ' devices: the link shows and only 20 are kept.
            lnkShowMore.Visible = searchResult.Devices.Count > ITEMS_PER_PAGE
            For Each device In searchResult.Devices.Take(ITEMS_PER_PAGE)
                ' Devices already cached from an earlier page are skipped, so overlapping pages do
                ' not create duplicates.
                If _devices.ContainsKey(device.Key) Then Continue For
                _devices.Add(device.Key, device.Value)
            Next
            lblNoDevices.Visible = Not _devices.Any AndAlso _showNoDevicesInformation
            _currentlyFilteredTotalDevicesCount = searchResult.FilteredDevicesTotalCount
            ' The shown count is the whole cache, so after two full pages it is 40, not 20.
            _currentlyShownDevicesCount = _devices.Count
            UpdateDeviceCount(_currentlyShownDevicesCount, _currentlyFilteredTotalDevicesCount)
            InitializeGrid()
        Else
            Logger.Instance.Log(ex, "91EE")
            ' A failed load leaves the cache and grid as they were and only shows the error link.
            ExceptionHandler.CheckExceptionSeverity(ex, True)
            lblNoDevices.Visible = False
        End If
    End Sub

    Private Sub InitializeGrid()
        BeginGridUpdate()
        ' Rows are rebuilt from the whole cache, so later pages show earlier rows as well.
        dgvMobileDeviceList.ClearRows()
        Dim domainName As String = Nothing
        Dim codeRegistration As String = Nothing
        If _cmbRegistrationOptions.SelectedItem IsNot Nothing Then
            Dim item = DirectCast(_cmbRegistrationOptions.SelectedItem, GroupedComboBoxItem)
            If TypeOf item.Item Is DomainRegistration Then
                domainName = DirectCast(item.Item, DomainRegistration).DomainName
            ElseIf TypeOf item.Item Is CodeRegistration Then
                codeRegistration = DirectCast(item.Item, CodeRegistration).Code
            End If
        End If
        For Each device In _devices.Values
            ' The grid keys rows by device id, so a second row for the same device is never added.
            If dgvMobileDeviceList.ContainsRowIdentifier(device.Id) Then Continue For
            ' Filters the cache again on the client, ignoring case, so cached devices that do not
            ' match the current domain or code are hidden.
            If domainName IsNot Nothing AndAlso Not String.Equals(domainName, device.Domain, StringComparison.InvariantCultureIgnoreCase) Then Continue For
            If codeRegistration IsNot Nothing AndAlso Not String.Equals(codeRegistration, device.RegistrationCode, StringComparison.InvariantCultureIgnoreCase) Then Continue For
            dgvMobileDeviceList.AddRow(device.Id, CreateDeviceRow(device))
        Next
        EndGridUpdate()
        dgvMobileDeviceList.ClearSelection()
        ' SelectionChanged fired nowhere during the rebuild, so it is raised once here after the
        ' selection is cleared.
        dgvMobileDeviceList_SelectionChanged(dgvMobileDeviceList, EventArgs.Empty)
    End Sub

    Private Sub BeginGridUpdate()
        RemoveGridSelectionHandler()
    End Sub

    Private Sub EndGridUpdate()
        AddGridSelectionHandler()
    End Sub

    Private Sub RemoveGridSelectionHandler()
        RemoveHandler dgvMobileDeviceList.SelectionChanged, AddressOf dgvMobileDeviceList_SelectionChanged
    End Sub

    Private Sub AddGridSelectionHandler()
        AddHandler dgvMobileDeviceList.SelectionChanged, AddressOf dgvMobileDeviceList_SelectionChanged
    End Sub

    Private Sub dgvMobileDeviceList_SelectionChanged(sender As Object, e As EventArgs)
        RaiseSelectionChanged()
    End Sub

    Private Function CreateDeviceRow(device As MobileDevice) As DataGridViewRow
        Dim row As New DataGridViewRow()
        row.CreateCells(dgvMobileDeviceList)
        EditDeviceRow(row, device)
        Return row
    End Function

    Private Function EditDeviceRow(row As DataGridViewRow, device As MobileDevice) As DataGridViewRow
        ' The tag holds the device that SelectedDevices returns.
        row.Tag = device
        row.Cells(clmID.Index).Value = device.Id
        row.Cells(clmDeviceId.Index).Value = device.ShortId
        row.Cells(clmOwner.Index).Value = If(String.IsNullOrWhiteSpace(device.Owner), My.Resources.Common_NotAvailable, device.Owner)
        row.Cells(clmDeviceDescription.Index).Value = device.Description
        row.Cells(clmDeviceModel.Index).Value = device.Model
        ' Dates are shown in local time, and a DateTime value type lets the column sort and format
        ' them as dates.
        row.Cells(clmRegistrationDate.Index).Value = device.RegistrationDate.ToLocalTime
        row.Cells(clmRegistrationDate.Index).ValueType = GetType(DateTime)
        ' Shows the domain first, then the registration code, then "not available" when both are
        ' blank.
        row.Cells(clmRegisteredWith.Index).Value = If(String.IsNullOrWhiteSpace(device.Domain), If(String.IsNullOrWhiteSpace(device.RegistrationCode), My.Resources.Common_NotAvailable, device.RegistrationCode), device.Domain)
        row.Cells(clmAppVersion.Index).Value = If(Not String.IsNullOrEmpty(device.MobileClientVersion), device.MobileClientVersion, My.Resources.Common_NotAvailable)
        ' A device with no recorded activity leaves the cell empty.
        row.Cells(clmLastActivity.Index).Value = device.LastActivity?.ToLocalTime
        row.Cells(clmLastActivity.Index).ValueType = GetType(DateTime)
        ' Each system sets an icon with a tooltip in clmType and the same name as text in
        ' clmTypeValue; any other value gets the unknown icon.
        Select Case device.OperatingSystem
            Case MobileDevice.MobileOperatingSystem.Android
                With row.Cells(clmType.Index)
                    .Value = My.Resources.DeviceAndroid
                    .ToolTipText = My.Resources.Common_OS_Android
                End With
                row.Cells(clmTypeValue.Index).Value = My.Resources.Common_OS_Android
            Case MobileDevice.MobileOperatingSystem.iOS
                With row.Cells(clmType.Index)
                    .Value = My.Resources.DeviceApple
                    .ToolTipText = My.Resources.Common_OS_iOS
                End With
                row.Cells(clmTypeValue.Index).Value = My.Resources.Common_OS_iOS
            Case MobileDevice.MobileOperatingSystem.Windows
                With row.Cells(clmType.Index)
                    .Value = My.Resources.DeviceWindows
                    .ToolTipText = My.Resources.Common_OS_Windows
                End With
                row.Cells(clmTypeValue.Index).Value = My.Resources.Common_OS_Windows
            Case Else
                With row.Cells(clmType.Index)
                    .Value = My.Resources.DeviceUnknown
                    .ToolTipText = My.Resources.Common_OS_Unknown
                End With
                row.Cells(clmTypeValue.Index).Value = My.Resources.Common_OS_Unknown
        End Select
        Return row
    End Function

#End Region

#Region "Context menu"
    Private Sub RefreshContextMenuOptionsVisibility()
        tsmDeviceSubscriptions.Visible = _showContextMenuOptionSubscriptions
        tsmRemoveDevice.Visible = _showContextMenuOptionRemove
    End Sub

#End Region

#Region "Grid column settings"

    Private Sub SaveGridColumnSettings()
        ' Copies the grid's current layout into the settings before saving.
        dgvMobileDeviceList.TransferColumnSettings(My.Settings.MobileDeviceColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is logged and not rethrown, so closing or refreshing still goes on.
            Logger.Instance.Log(ex, "CB25")
        End Try
    End Sub

#End Region

#Region "UI update"

    Private Sub UpdateLoading(loadingText As String)
        ' Nothing or blank text hides the panel; its visibility is the busy flag checked by both
        ' async loaders.
        lpLoading.Text = If(loadingText, String.Empty)
        lpLoading.Visible = Not String.IsNullOrWhiteSpace(loadingText)
        ' Grid, menu, header, footer and error area are disabled while loading, so no new load can
        ' be started from them.
        dgvMobileDeviceList.Enabled = Not lpLoading.Visible
        cmsActions.Enabled = Not lpLoading.Visible
        tlpListHeader.Enabled = Not lpLoading.Visible
        tlpListFooter.Enabled = Not lpLoading.Visible
        flpError.Enabled = Not lpLoading.Visible
    End Sub

#End Region

#Region "Event"

    Private Sub RaiseSelectionChanged()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub RaiseItemSelectionRequest()
        RaiseEvent ItemSelectionRequest(Me, EventArgs.Empty)
    End Sub

    Private Sub RaiseItemDeletionRequest()
        RaiseEvent ItemDeletionRequest(Me, EventArgs.Empty)
    End Sub

    Private Sub RaiseItemSubscriptionsRequest()
        RaiseEvent ItemSubscriptionsRequest(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Device count"

    Private Sub UpdateDeviceCount(shownDevicesCount As Integer, totalDevicesCount As Integer?)
        ' The label is hidden when the service gave no total.
        lblDevicesCount.Visible = totalDevicesCount.HasValue
        lblDevicesCount.Text = String.Format(My.Resources.Common_X_From_Y, shownDevicesCount, totalDevicesCount)
    End Sub

    Private Sub SubtractFromDeviceCount(numberToSubtract As Integer)
        _currentlyShownDevicesCount -= numberToSubtract
        If _currentlyFilteredTotalDevicesCount.HasValue Then _currentlyFilteredTotalDevicesCount -= numberToSubtract
        UpdateDeviceCount(_currentlyShownDevicesCount, _currentlyFilteredTotalDevicesCount)
    End Sub

#End Region

#End Region

#Region "Event handlers"

    Private Sub MobileDeviceSearch_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The / operator yields a Double, which is rounded into the Integer position, keeping the
        ' panel centred.
        lpLoading.Left = (Me.Size.Width - lpLoading.Size.Width) / 2
        lpLoading.Top = (Me.Size.Height - lpLoading.Size.Height) / 2
        lblNoDevices.Location = New Point((Me.Width - lblNoDevices.Width) / 2, (Me.Height - lblNoDevices.Height) / 2)
    End Sub

#Region "Context menu"

    Private Sub cmsActions_Opening(sender As Object, e As CancelEventArgs) Handles cmsActions.Opening
        ' Removing needs at least one selected row; subscriptions need exactly one; both are
        ' disabled in read-only mode.
        tsmRemoveDevice.Enabled = Not _readOnly AndAlso dgvMobileDeviceList.SelectedRows.Count > 0
        tsmDeviceSubscriptions.Enabled = Not _readOnly AndAlso dgvMobileDeviceList.SelectedRows.Count = 1
    End Sub

    Private Sub tsmRemoveDevice_Click(sender As Object, e As EventArgs) Handles tsmRemoveDevice.Click
        RaiseItemDeletionRequest()
    End Sub

    Private Sub tsmDeviceSubscriptions_Click(sender As Object, e As EventArgs) Handles tsmDeviceSubscriptions.Click
        RaiseItemSubscriptionsRequest()
    End Sub

#End Region

#Region "Grid events"

    Private Sub dgvMobileDeviceList_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvMobileDeviceList.CellFormatting
        If e.ColumnIndex = clmRegistrationDate.Index AndAlso TypeOf e.Value Is Date Then
            ' Shows only the date part of the registration date using the "d" pattern; last
            ' activity is not formatted here.
            e.Value = DirectCast(e.Value, Date).ToLiteralDateTime(True, "d")
        End If
    End Sub

    Private Sub dgvMobileDeviceList_ContextMenuRequested(sender As Object, e As MouseEventArgs) Handles dgvMobileDeviceList.ContextMenuRequest
        cmsActions.Show(dgvMobileDeviceList, New Point(e.X, e.Y))
    End Sub

    Private Sub dgvMobileDeviceList_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvMobileDeviceList.ItemDeletionRequest
        ' Deletion requests from the grid are dropped in read-only mode, matching the disabled
        ' menu item.
        If _readOnly Then Exit Sub
        RaiseItemDeletionRequest()
    End Sub

    Private Sub dgvMobileDeviceList_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvMobileDeviceList.ItemSelectionRequest
        RaiseItemSelectionRequest()
    End Sub

#End Region

#Region "Search"

    Private Sub cmbRegistrationOptions_SelectedItemChanged(sender As Object, e As EventArgs)
        ' Every filter change restarts at page 0.
        ReloadDevices()
    End Sub

    Private Sub sbxSearch_SearchButtonClicked(sender As Object, e As EventArgs) Handles sbxSearch.Executed
        ReloadDevices()
    End Sub

#End Region

#Region "Show links"

    Private Sub lnkShowMore_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowMore.LinkClicked
        ReloadDevices(True)
    End Sub

    Private Sub lnkShowError_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowError.LinkClicked
        ' Holds the exception from the last failed load; the dialog opens only when one is stored.
        Dim ex = TryCast(lnkShowError.Tag, Exception)
        If ex IsNot Nothing Then
            ErrorDialog.ShowError(Me.ParentForm, ex, ex.Message)
        End If
    End Sub

#End Region

#Region "Buttons"

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        ReloadDevices()
    End Sub

#End Region

#Region "Grid sorting"

    Private Sub dgvMobileDeviceList_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvMobileDeviceList.ColumnHeaderMouseClick
        Dim column = dgvMobileDeviceList.Columns(e.ColumnIndex)
        ' Headers without a MobileDeviceField tag, or showing no sort glyph, do not re-query the
        ' server.
        If Not TypeOf column.Tag Is MobileDeviceField OrElse column.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.None Then Exit Sub
        Dim deviceField = DirectCast(column.Tag, MobileDeviceField)
        _currentSortOrder = New MobileDeviceSortInfo With {.Column = deviceField,
                                                           .SortDirection = If(column.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.Ascending, MobileService.SortOrder.Ascending, MobileService.SortOrder.Descending)}
        ' Sorting runs on the server, so the list reloads from page 0 in the new order.
        ReloadDevices()
    End Sub

#End Region

#End Region

End Class
