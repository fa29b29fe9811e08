Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' Shows one device's subscribed categories, loaded page by page from the server. Every add, lock
''' change and removal runs on a worker while a modal loading dialog holds the UI.
''' </summary>
Public Class frmMobileDeviceSubscriptions

#Region "Private members"

    ''' <summary>
    ''' Page size for every query and for the "show more" check.
    ''' </summary>
    Private Const ITEMS_PER_PAGE As Integer = 20

    Private _currentPage As Integer = 0
    ''' <summary>
    ''' True once the current page has loaded successfully. It blocks repeated loads until
    ''' ReloadSubscriptions resets it.
    ''' </summary>
    Private _itemsLoadedOnce As Boolean = False

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _mobileDevice As MobileDevice
    Private _loadingForm As frmLoading
    ''' <summary>
    ''' Holds every page loaded so far and is the source InitializeGrid rebuilds the grid from.
    ''' </summary>
    Private ReadOnly _subscribedCategories As New SubscriptionByDeviceCollection
    ''' <summary>
    ''' Nothing when the grid is not sorted by a tagged column.
    ''' </summary>
    Private _currentSortOrder As MobileService.SubscriptionByDeviceSortInfo?

#End Region

#Region "Constructors"

    Public Sub New(ByVal remarkGroup As MobileRemarkGroup, ByVal mobileDevice As MobileDevice)
        ' Set before InitializeComponent because SetupUI reads both.
        _remarkGroup = remarkGroup
        _mobileDevice = mobileDevice

        Me.InitializeComponent()

        Me.SetupUI()
    End Sub

#End Region

#Region "UI initialization methods"

    Private Sub SetupUI()
        Me.Text = String.Format(My.Resources.frmMobileDeviceSubscriptions_Title, _mobileDevice.ShortId)
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.MobileDeviceSubscriptions)

        ' These tags map grid columns to server sort fields. A column without a tag never triggers
        ' a server-side sort.
        Me.clmForced.Tag = MobileService.SubscribedCategoryField.Forced
        Me.clmCategory.Tag = MobileService.SubscribedCategoryField.Caption
        Me.clmDescription.Tag = MobileService.SubscribedCategoryField.CategoryDescription
        Me.clmPath.Tag = MobileService.SubscribedCategoryField.Path

        Me.dgvSubscribedCategories.Sort(Me.clmCategory, System.ComponentModel.ListSortDirection.Ascending)
        ' Saved column settings are applied in their stored order.
        Me.dgvSubscribedCategories.RestoreColumnSettings(My.Settings.SubscribedCategoriesColumnSettings.OrderBy(Function(c) c.Order))

        ' Runs after the default sort and the restored column settings, so the first query uses
        ' whatever sort the grid ends up with.
        SynchronizeCurrentSortOrder()

        Dim registrationMethod As String
        Dim registrationCode As String

        ' Check if the device is registered with an email
        If Not String.IsNullOrWhiteSpace(_mobileDevice.Domain) Then
            registrationMethod = My.Resources.frmMobileDeviceSubscriptions_RegistrationMethod_Email
            registrationCode = String.Format("{0}@{1}", _mobileDevice.Owner, _mobileDevice.Domain)
        Else
            registrationMethod = My.Resources.frmMobileDeviceSubscriptions_RegistrationMethod_Code
            registrationCode = _mobileDevice.RegistrationCode
        End If

        Me.lblRegistrationId.Text = _mobileDevice.ShortId
        Me.lblAppVersion.Text = If(String.IsNullOrWhiteSpace(_mobileDevice.MobileClientVersion), My.Resources.Common_NotAvailable, _mobileDevice.MobileClientVersion)
        Me.lblDeviceDescription.Text = If(String.IsNullOrWhiteSpace(_mobileDevice.Description), My.Resources.Common_NotAvailable, _mobileDevice.Description)
        ' Left empty when no activity is recorded. Otherwise shown as local time.
        Me.lblLastActivity.Text = If(_mobileDevice.LastActivity.HasValue, _mobileDevice.LastActivity.Value.ToLocalTime.ToLiteralDateTime(True, "d"), Nothing)
        Me.lblRegistrationdate.Text = _mobileDevice.RegistrationDate.ToLocalTime.ToLiteralDateTime(True, "d")
        Me.lblRegistrationMethod.Text = registrationCode
        Me.lblRegistrationMethodCaption.Text = registrationMethod

        Me.lblDeviceModel.Text = _mobileDevice.Model

        ' Set OS icon
        Select Case _mobileDevice.OperatingSystem
            Case MobileDevice.MobileOperatingSystem.Android
                Me.pbxPlatform.Image = My.Resources.DeviceAndroid
                Me.pbxPlatform.Text = My.Resources.Common_OS_Android

            Case MobileDevice.MobileOperatingSystem.iOS
                Me.pbxPlatform.Image = My.Resources.DeviceApple
                Me.pbxPlatform.Text = My.Resources.Common_OS_iOS

            Case MobileDevice.MobileOperatingSystem.Windows
                Me.pbxPlatform.Image = My.Resources.DeviceWindows
                Me.pbxPlatform.Text = My.Resources.Common_OS_Windows

            Case Else
                Me.pbxPlatform.Image = My.Resources.DeviceUnknown
                Me.pbxPlatform.Text = My.Resources.Common_OS_Unknown
        End Select
    End Sub

    ''' <summary>
    ''' Only columns tagged with a SubscribedCategoryField in SetupUI can be sorted on the server.
    ''' Untagged columns such as clmID leave the sort order at Nothing.
    ''' </summary>
    Private Sub SynchronizeCurrentSortOrder()
        ' Sync the current sort order of the grid with the sort order of the last query. Needed in cases where
        ' the sort order was changed by clicking the grid header before the query results came in. Do not overwrite
        ' the current sort order that was applied in the grid.
        ' Nothing will be set if the grid sort order is not based on some columns
        If Me.dgvSubscribedCategories.SortedColumn Is Nothing OrElse Not TypeOf Me.dgvSubscribedCategories.SortedColumn.Tag Is MobileService.SubscribedCategoryField Then
            _currentSortOrder = Nothing
            Return
        End If

        ' The TypeOf check above guarantees this cast.
        Dim sortColumn As MobileService.SubscribedCategoryField = DirectCast(Me.dgvSubscribedCategories.SortedColumn.Tag, MobileService.SubscribedCategoryField)
        _currentSortOrder = New MobileService.SubscriptionByDeviceSortInfo With {
            .Column = sortColumn,
            .SortDirection = If(Me.dgvSubscribedCategories.SortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending, MobileService.SortOrder.Ascending, MobileService.SortOrder.Descending)
        }
    End Sub

#End Region

#Region "Data loading methods"

    Private Sub LoadSubscribedCategoriesAsync()
        ' Only start the process if another loading operation is not active
        If _loadingForm IsNot Nothing OrElse _itemsLoadedOnce Then
            Return
        End If

        Me.flpError.Visible = False

        ' Clear the grid because it is the first page
        If _currentPage = 0 Then
            _subscribedCategories.Clear()
            ' Only the first page starts from scratch. Later pages add to the cache and the grid.
            Me.dgvSubscribedCategories.ClearRows()
        End If

        ' Assigned before the worker starts so the completion handler always finds the dialog to
        ' close. The handler reaches the UI thread through Invoke, which can only run once
        ' ShowDialog below pumps messages.
        _loadingForm = New frmLoading(Me)
        _loadingForm.Text = My.Resources.frmMobileDeviceSubscriptions_LoadingCategories

        Dim worker = New Func(Of SubscriptionByDeviceCollection)(AddressOf LoadSubscribedCategories)
        worker.BeginInvoke(AddressOf LoadSubscribedCategoriesCallback, Nothing)

        ' ShowDialog will block the UI thread until worker signals it has completed.
        _loadingForm.ShowDialog()
        ' Clearing this lifts the guard in LoadSubscribedCategoriesAsync, so no second load can
        ' start while any loading or saving dialog is open.
        _loadingForm = Nothing
    End Sub

    ''' <summary>
    ''' Runs on a pool thread. The search text, sort order and page are read when the worker runs.
    ''' </summary>
    Private Function LoadSubscribedCategories() As SubscriptionByDeviceCollection
        Dim subscribedCategories As SubscriptionByDeviceCollection = MobileService.Instance.LoadSubscribedCategoriesForDevice(_remarkGroup.PermissionToken, _remarkGroup.ID, _mobileDevice.Id, Me.sbxSearch.Text, _currentSortOrder, ITEMS_PER_PAGE, _currentPage)
        ' Adds a fixed 200 ms before the loading dialog can close.
        System.Threading.Thread.Sleep(200)

        Return subscribedCategories
    End Function

    Private Sub LoadSubscribedCategoriesCallback(ByVal ar As IAsyncResult)
        Try
            ' EndInvoke rethrows any exception from the worker, so service failures end up in the
            ' Catch block below.
            Dim worker As Func(Of SubscriptionByDeviceCollection) = DirectCast(CType(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of SubscriptionByDeviceCollection))
            Dim subscribedCategories As SubscriptionByDeviceCollection = worker.EndInvoke(ar)

            ' The handle may not be created if the form has been closed by the user
            If Me.IsHandleCreated Then
                Dim updateProc = New Action(Of SubscriptionByDeviceCollection, Exception)(AddressOf LoadSubscribedCategoriesCompleted)
                Me.Invoke(updateProc, subscribedCategories, Nothing)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "E2F0")

            ' The handle may not be created if the form has been closed by the user
            If Me.IsHandleCreated Then
                Dim updateProc = New Action(Of SubscriptionByDeviceCollection, Exception)(AddressOf LoadSubscribedCategoriesCompleted)
                Me.Invoke(updateProc, Nothing, ex)
            End If
        End Try
    End Sub

    Private Sub LoadSubscribedCategoriesCompleted(ByVal subscribedCategories As SubscriptionByDeviceCollection, ByVal ex As Exception)
        ' Closing the dialog ends the ShowDialog call in LoadSubscribedCategoriesAsync.
        _loadingForm.Close()

        Dim errorOccured As Boolean = ex IsNot Nothing
        Me.flpError.Visible = errorOccured
        ' The link shows the stored exception on demand. It is Nothing after a success.
        Me.lnkShowError.Tag = ex

        If Not errorOccured Then
            ' Set only on success, so a failed load can be retried.
            _itemsLoadedOnce = True

            ' Show the link to load the next page if the query returned more categories than the page size.
            Me.lnkShowMore.Visible = subscribedCategories.Count > ITEMS_PER_PAGE

            ' A result larger than the page size only signals that a further page exists. For
            ' example, 21 entries with a page size of 20 show the link and keep 20.
            For Each subscription In subscribedCategories.Take(ITEMS_PER_PAGE)
                ' Skips keys already held, so an entry returned again on a later page is not
                ' listed twice.
                If Not _subscribedCategories.ContainsKey(subscription.Key) Then
                    _subscribedCategories.Add(subscription.Value)
                End If
            Next

            Me.lblNoSubscriptions.Visible = Not _subscribedCategories.Any

            ' Re-initialize the grid
            Me.InitializeGrid()
        Else
            ' On failure only the error panel is shown, not the empty notice.
            Me.lblNoSubscriptions.Visible = False
        End If
    End Sub

    Private Sub InitializeGrid()
        ' Must be paired with EndGridUpdate, or the toolbar stops following the selection.
        Me.BeginGridUpdate()

        Me.dgvSubscribedCategories.ClearRows()

        ' Add a row for every new category not already found in the grid
        ' Existing subscribed categories that would have been modified would have already been updated automatically
        For Each subscription In _subscribedCategories.Values
            If Not Me.dgvSubscribedCategories.ContainsRowIdentifier(subscription.Category.Id) Then
                ' The row gets a clone, so edits to a row's subscription leave the cached entry
                ' untouched.
                Me.dgvSubscribedCategories.AddRow(subscription.Category.Id, CreateSubscribedCategoryRow(subscription.Clone))
            End If
        Next

        Me.EndGridUpdate()
        Me.dgvSubscribedCategories.ClearSelection()
        ' Called by hand because SelectionChanged events raised while the handler was detached
        ' were missed, and the toolbar buttons must match the cleared selection.
        dgvSubscribedCategories_SelectionChanged(Me.dgvSubscribedCategories, System.EventArgs.Empty)
    End Sub

#End Region

#Region "Grid row creation methods"

    Private Function CreateSubscribedCategoryRow(ByVal subscription As SubscriptionByDevice) As DataGridViewRow
        Dim row = New DataGridViewRow()
        row.CreateCells(Me.dgvSubscribedCategories)

        EditSubscribedCategoryRow(row, subscription)
        Return row
    End Function

    Private Function EditSubscribedCategoryRow(row As DataGridViewRow, subscription As SubscriptionByDevice) As DataGridViewRow
        row.Tag = subscription

        row.Cells(Me.clmID.Index).Value = subscription.Category.Id
        row.Cells(Me.clmCategory.Index).Value = If(subscription.Category IsNot Nothing AndAlso subscription.Category.Caption IsNot Nothing, subscription.Category.Caption, String.Empty)
        row.Cells(Me.clmPath.Index).Value = My.Resources.Categories_RootCategoryGroupName & subscription.Category.Path
        ' Line breaks become spaces so each description stays on a single grid line.
        row.Cells(Me.clmDescription.Index).Value = If(subscription.Category IsNot Nothing AndAlso subscription.Category.Description IsNot Nothing AndAlso Not String.IsNullOrEmpty(subscription.Category.Description), subscription.Category.Description.Replace(Environment.NewLine, " "), String.Empty)

        If subscription.IsForced Then
            Dim forcedCell = row.Cells(Me.clmForced.Index)
            forcedCell.Value = My.Resources.Lock
            forcedCell.ToolTipText = My.Resources.Common_Locked

            ' Text copy of the lock state, kept in step with the icon in both branches.
            row.Cells(Me.clmForcedValue.Index).Value = My.Resources.Common_Locked
        Else
            Dim forcedCell = row.Cells(Me.clmForced.Index)
            ' Here a differently colored lock was set to indicate that this is the opposite of the forced lock.
            ' For easy sorting, the value of the cell is set to the translated text of "Unlocked" and not some image reference.
            forcedCell.Value = My.Resources.LockOpenGrayscale
            forcedCell.ToolTipText = My.Resources.Common_NotLocked

            row.Cells(Me.clmForcedValue.Index).Value = My.Resources.Common_NotLocked
        End If

        Return row
    End Function

#End Region

#Region "Grid selection handle methods"

    Private Sub BeginGridUpdate()
        ' Stop the row selection processing until all the rows are removed. Every selection change will fire
        ' the same event, but at the end the result is identical, performance is less. That's why we need to
        ' shutoff the handler and restart it after, because we have to do a removeentries, then add. Otherwise,
        ' user will see a flash between the remove and add, as the grid will temporarily be empty.
        Me.RemoveGridSelectionHandler()
    End Sub

    Private Sub EndGridUpdate()
        Me.AddGridSelectionHandler()
    End Sub

    Private Sub RemoveGridSelectionHandler()
        RemoveHandler Me.dgvSubscribedCategories.SelectionChanged, AddressOf Me.dgvSubscribedCategories_SelectionChanged
    End Sub

    Private Sub AddGridSelectionHandler()
        AddHandler Me.dgvSubscribedCategories.SelectionChanged, AddressOf Me.dgvSubscribedCategories_SelectionChanged
    End Sub

#End Region

#Region "Subscription modification methods"

    Private Sub RemoveSubscribedCategories()
        ' No entry was selected from the list
        If Me.dgvSubscribedCategories.SelectedRows.Count <= 0 Then Return

        ' The confirmation shows how many rows will be removed. Anything other than OK cancels.
        If Windows.Forms.DialogResult.OK <> New frmEntryConfirmation(Me.dgvSubscribedCategories.SelectedRows.Count, Nothing, Nothing).ShowDialog Then
            Return
        End If

        Dim subscriptionsToRemove = New SubscriptionByDeviceCollection

        For Each subscriptionRow As DataGridViewRow In Me.dgvSubscribedCategories.SelectedRows
            ' Each row's Tag holds the SubscriptionByDevice set by EditSubscribedCategoryRow.
            subscriptionsToRemove.Add(CType(subscriptionRow.Tag, SubscriptionByDevice))
        Next

        RemoveSubscriptionsAsync(subscriptionsToRemove)
    End Sub

    Private Sub AddSubscriptionsAsync(ByVal subscriptions As SubscriptionByDeviceCollection)
        ' Track asynchronous operation so that application won't be closed.
        ApplicationSettings.IsShutdownBlocked = True

        _loadingForm = New frmLoading(Me)
        _loadingForm.Text = My.Resources.frmMobileDeviceSubscriptions_SavingSubscriptions

        Dim worker = New Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection)(AddressOf SubmitAddedSubscriptionsToServerAndStore)
        worker.BeginInvoke(subscriptions, AddressOf AddSubscriptionsAsyncCallback, Nothing)

        ' ShowDialog will block the UI thread until worker signals it has completed.
        _loadingForm.ShowDialog()
        _loadingForm = Nothing
    End Sub

    Private Function SubmitAddedSubscriptionsToServerAndStore(ByVal subscriptions As SubscriptionByDeviceCollection) As SubscriptionByDeviceCollection
        MobileService.Instance.AddSubscribedCategoriesForDevice(_remarkGroup.PermissionToken, _remarkGroup.ID, _mobileDevice.Id, subscriptions)
        Threading.Thread.Sleep(200)

        Return subscriptions
    End Function

    Private Sub AddSubscriptionsAsyncCallback(ByVal ar As IAsyncResult)
        Try
            Dim worker As Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection) = DirectCast(CType(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate,
                                                                                                                              Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection))
            Dim subscriptions As SubscriptionByDeviceCollection = worker.EndInvoke(ar)

            ' The handle may not be created if the form has been closed by the user
            If Me.IsHandleCreated Then
                Dim updateProc = New Action(Of SubscriptionByDeviceCollection, Exception)(AddressOf AddSubscriptionsCompleted)
                Me.Invoke(updateProc, subscriptions, Nothing)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "B4BF")

            ' The handle may not be created if the form has been closed by the user
            If Me.IsHandleCreated Then
                Dim updateProc = New Action(Of SubscriptionByDeviceCollection, Exception)(AddressOf AddSubscriptionsCompleted)
                Me.Invoke(updateProc, Nothing, ex)
            End If
        End Try
    End Sub

    Private Sub AddSubscriptionsCompleted(ByVal subscriptions As SubscriptionByDeviceCollection, ex As Exception)
        ' Close the loading form
        _loadingForm.Close()

        ' Cleared on both success and failure once the loading dialog closes.
        ApplicationSettings.IsShutdownBlocked = False

        Dim errorOccured As Boolean = ex IsNot Nothing
        Me.flpError.Visible = errorOccured
        Me.lnkShowError.Tag = ex

        If Not errorOccured Then
            ' An empty batch, for example when every conflict was skipped, is still sent to the
            ' server but changes no rows.
            If subscriptions.Any Then
                For Each subscription In subscriptions.Values
                    ' The cache is updated too, because InitializeGrid rebuilds the grid from it.
                    _subscribedCategories(subscription.Category.Id) = subscription.Clone
                    If Not Me.dgvSubscribedCategories.ContainsRowIdentifier(subscription.Category.Id) Then
                        Dim newRow As DataGridViewRow = Me.CreateSubscribedCategoryRow(subscription)

                        ' Add a row for every new category not already found in the grid
                        ' Existing subscribed categories that would have been modified would have already been updated automatically
                        Me.dgvSubscribedCategories.AddRow(subscription.Category.Id, newRow)
                        ' Selects added and changed rows so the result of the add stays visible.
                        newRow.Selected = True
                    Else
                        Dim row As DataGridViewRow = Me.dgvSubscribedCategories.GetRow(subscription.Category.Id)
                        EditSubscribedCategoryRow(row, subscription)
                        row.Selected = True
                    End If
                Next

                Me.lblNoSubscriptions.Visible = False
                ' New rows are appended at the end, so the grid sort is applied again.
                Me.dgvSubscribedCategories.RestoreGridSort()
            End If
        End If
    End Sub

    Private Sub ModifySubscriptionsAsync(ByVal subscriptions As SubscriptionByDeviceCollection)
        ' Track asynchronous operation so that application won't be closed.
        ApplicationSettings.IsShutdownBlocked = True

        _loadingForm = New frmLoading(Me)
        _loadingForm.Text = My.Resources.frmMobileDeviceSubscriptions_SavingSubscriptions

        Dim worker = New Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection)(AddressOf SubmitModifiedSubscriptionsToServerAndStore)
        worker.BeginInvoke(subscriptions, AddressOf ModifySubscriptionsAsyncCallback, Nothing)

        ' ShowDialog will block the UI thread until worker signals it has completed.
        _loadingForm.ShowDialog()
        _loadingForm = Nothing
    End Sub

    Private Function SubmitModifiedSubscriptionsToServerAndStore(subscriptions As SubscriptionByDeviceCollection) As SubscriptionByDeviceCollection
        MobileService.Instance.ModifySubscribedCategoriesForDevice(_remarkGroup.PermissionToken, _remarkGroup.ID, _mobileDevice.Id, subscriptions)
        Threading.Thread.Sleep(200)

        Return subscriptions
    End Function

    Private Sub ModifySubscriptionsAsyncCallback(ByVal ar As IAsyncResult)
        Try
            Dim worker As Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection) = DirectCast(CType(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection))
            Dim subscriptions As SubscriptionByDeviceCollection = worker.EndInvoke(ar)

            ' The handle may not be created if the form has been closed by the user
            If Me.IsHandleCreated Then
                Dim updateProc = New Action(Of SubscriptionByDeviceCollection, Exception)(AddressOf ModifySubscriptionsCompleted)
                Me.Invoke(updateProc, subscriptions, Nothing)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "F1F8")

            ' The handle may not be created if the form has been closed by the user
            If Me.IsHandleCreated Then
                Dim updateProc = New Action(Of SubscriptionByDeviceCollection, Exception)(AddressOf ModifySubscriptionsCompleted)
                Me.Invoke(updateProc, Nothing, ex)
            End If
        End Try
    End Sub

    Private Sub ModifySubscriptionsCompleted(ByVal subscriptions As SubscriptionByDeviceCollection, ex As Exception)
        ' Close the loading form
        _loadingForm.Close()

        ApplicationSettings.IsShutdownBlocked = False

        Dim errorOccured As Boolean = ex IsNot Nothing
        Me.flpError.Visible = errorOccured
        Me.lnkShowError.Tag = ex

        If Not errorOccured Then
            If subscriptions.Any Then
                For Each subscription In subscriptions.Values
                    ' Modifications only come from selected rows, so each category is expected to
                    ' have a row.
                    Dim row As DataGridViewRow = Me.dgvSubscribedCategories.GetRow(subscription.Category.Id)
                    EditSubscribedCategoryRow(row, subscription)
                    _subscribedCategories(subscription.Category.Id) = subscription.Clone
                Next
            End If
        End If
    End Sub

    Private Sub RemoveSubscriptionsAsync(ByVal subscriptions As SubscriptionByDeviceCollection)
        ' Track asynchronous operation so that application won't be closed.
        ApplicationSettings.IsShutdownBlocked = True

        _loadingForm = New frmLoading(Me)
        _loadingForm.Text = My.Resources.frmMobileDeviceSubscriptions_RemovingSubscriptions

        Dim worker = New Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection)(AddressOf SubmitRemovedSubscriptionsToServerAndStore)
        worker.BeginInvoke(subscriptions, AddressOf RemoveSubscriptionsAsyncCallback, Nothing)

        ' ShowDialog will block the UI thread until worker signals it has completed.
        _loadingForm.ShowDialog()
        _loadingForm = Nothing
    End Sub

    Private Function SubmitRemovedSubscriptionsToServerAndStore(ByVal subscriptions As SubscriptionByDeviceCollection) As SubscriptionByDeviceCollection
        MobileService.Instance.RemoveSubscribedCategoriesForDevice(_remarkGroup.PermissionToken, _remarkGroup.ID, _mobileDevice.Id, subscriptions)
        Threading.Thread.Sleep(200)

        Return subscriptions
    End Function

    Private Sub RemoveSubscriptionsAsyncCallback(ByVal ar As IAsyncResult)
        Try
            Dim worker As Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection) = DirectCast(CType(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of SubscriptionByDeviceCollection, SubscriptionByDeviceCollection))
            Dim subscriptions As SubscriptionByDeviceCollection = worker.EndInvoke(ar)

            ' The handle may not be created if the form has been closed by the user
            If Me.IsHandleCreated Then
                Dim updateProc = New Action(Of SubscriptionByDeviceCollection, Exception)(AddressOf RemoveSubscriptionsCompleted)
                Me.Invoke(updateProc, subscriptions, Nothing)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "8E30")

            ' The handle may not be created if the form has been closed by the user
            If Me.IsHandleCreated Then
                Dim updateProc = New Action(Of SubscriptionByDeviceCollection, Exception)(AddressOf RemoveSubscriptionsCompleted)
                Me.Invoke(updateProc, Nothing, ex)
            End If
        End Try
    End Sub

    Private Sub RemoveSubscriptionsCompleted(ByVal subscriptions As SubscriptionByDeviceCollection, ex As Exception)
        ' Close the loading form
        _loadingForm.Close()

        ApplicationSettings.IsShutdownBlocked = False

        Dim errorOccured As Boolean = ex IsNot Nothing
        Me.flpError.Visible = errorOccured
        Me.lnkShowError.Tag = ex

        If Not errorOccured Then
            If subscriptions.Any Then
                For Each subscription In subscriptions.Values
                    Me.dgvSubscribedCategories.RemoveRow(subscription.Category.Id)
                    ' The cache is removed from as well, because InitializeGrid rebuilds the grid
                    ' from it after every load. Without this, removed categories would come back.
                    _subscribedCategories.Remove(subscription.Category.Id)
                Next
            End If
        End If

        ' The empty notice appears only when no rows are left and no further page can be loaded.
        ' It is checked after failures too.
        Me.lblNoSubscriptions.Visible = Me.dgvSubscribedCategories.RowCount = 0 AndAlso Not Me.lnkShowMore.Visible
    End Sub

    Private Sub ReloadSubscriptions(Optional ByVal loadNextPage As Boolean = False)
        ' Moves to the next page only when rows are shown. Otherwise it starts over at page 0. For
        ' example, page 0 shows 20 rows, and the link then requests page 1.
        If loadNextPage AndAlso Me.dgvSubscribedCategories.RowCount > 0 Then
            _currentPage += 1
        Else
            _currentPage = 0
        End If

        ' Must be reset, or the guard in LoadSubscribedCategoriesAsync skips the load.
        _itemsLoadedOnce = False
        LoadSubscribedCategoriesAsync()
    End Sub

    Private Sub SaveGridColumnSettings()
        Dim columnSettings = My.Settings.SubscribedCategoriesColumnSettings
        Me.dgvSubscribedCategories.TransferColumnSettings(columnSettings)

        ' Assigned back so the settings object records the change before saving.
        My.Settings.SubscribedCategoriesColumnSettings = columnSettings

        Try
            My.Settings.Save()
        Catch ex As Exception
            ' Some user settings can't be saved, eat this unimportant error
            Logger.Instance.Log(ex, "CACA")
        End Try
    End Sub

#End Region

#Region "Event handlers"

    Private Sub frmMobileDeviceSubscriptions_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ReloadSubscriptions()
        ' Centers the empty notice once the form has its final size.
        frpSubscribedCategories_SizeChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Column layout and sort are stored when the form closes.
    ''' </summary>
    Private Sub frmMobileDeviceSubscriptions_Closing() Handles Me.Closing
        SaveGridColumnSettings()
    End Sub

    Private Sub frpSubscribedCategories_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles frpSubscribedCategories.SizeChanged
        ' VB's / divides as Double and the result is rounded to Integer. For example, a 401 wide
        ' panel and a 100 wide label give 150.5, which rounds to 150.
        Me.lblNoSubscriptions.Location = New Point((Me.frpSubscribedCategories.Width - Me.lblNoSubscriptions.Width) / 2, (Me.frpSubscribedCategories.Height - Me.lblNoSubscriptions.Height) / 2)
    End Sub

    Private Sub dgvSubscribedCategories_SelectionChanged(sender As Object, e As EventArgs)
        ' Both removing and converting need at least one selected row.
        Me.tmiRemoveCategory.Enabled = Me.dgvSubscribedCategories.SelectedRows.Count > 0
        Me.tmiConvert.Enabled = Me.dgvSubscribedCategories.SelectedRows.Count > 0
    End Sub

    Private Sub tmiAdd_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tmiAdd.DropDownItemClicked
#Region "Add categories to list"

        ' Check which item was clicked: locked or unlocked
        Dim isForced = e.ClickedItem Is Me.tmiAddLocked

        ' Select list of categories to add to the current device
        Dim categoryBrowser As New frmCategoryBrowser(Me._remarkGroup)

        ' verify the user confirmed the selection
        If (categoryBrowser.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

            ' Clear selected categories so that new ones can be pre-selected for edition
            Me.dgvSubscribedCategories.ClearSelection()
            ' One instance serves the whole loop, so a "same action for all" choice applies to
            ' every remaining conflict.
            Dim replaceEntryForm As New frmReplaceEntry

            Dim subscribedCategories As New SubscriptionByDeviceCollection

            ' loop through selected categories and insert into the list
            For Each selectedCategory In categoryBrowser.SelectedCategories
                ' A category already listed with the same lock state is left out and not sent
                ' again.
                If Not Me.dgvSubscribedCategories.ContainsRowIdentifier(selectedCategory.Id) Then
                    ' New entries are built from the cached hierarchy of this remark group, using
                    ' the default caption and description.
                    Dim category = TemporarySettings.Instance.CategorizationHierarchyCache(Me._remarkGroup.ID).FindCategory(selectedCategory.Id)
                    subscribedCategories.Add(New SubscriptionByDevice(isForced, New SubscribedCategory(category.Id, category.Caption.Default, category.Description.Default, category.Path)))
                Else
                    Dim currentCategory = CType(Me.dgvSubscribedCategories.GetRow(selectedCategory.Id).Tag, SubscriptionByDevice)

                    ' If category is currently forced and we are adding an unforced one or vice-versa, ask what
                    ' action the user want to apply: replace the forced status with the new one or keep it as is
                    If currentCategory.IsForced <> isForced Then
                        If Not replaceEntryForm.SameActionForAll Then
                            ' Cancel aborts the whole add. Nothing is sent, not even the
                            ' categories collected before it.
                            If replaceEntryForm.ShowDialog(selectedCategory.Caption, isForced, SourceType.MobileDevice) <> Windows.Forms.DialogResult.OK Then
                                ' Abort the import if the user clicked "cancel"
                                Return
                            End If
                        End If

                        If replaceEntryForm.ResultAction = ResultAction.Replace Then
                            ' Keeps the listed category data and only changes the lock state.
                            ' AddSubscriptionsCompleted then edits the existing row instead of
                            ' adding one.
                            subscribedCategories.Add(New SubscriptionByDevice(isForced, currentCategory.Category))
                        ElseIf replaceEntryForm.ResultAction = ResultAction.Skip Then
                            ' Nothing to do
                        End If
                    End If
                End If
            Next

            'add selected categories to the list
            AddSubscriptionsAsync(subscribedCategories)
        End If
#End Region
    End Sub

    Private Sub tmiRemoveCategory_Click(sender As Object, e As EventArgs) Handles tmiRemoveCategory.Click
        RemoveSubscribedCategories()
    End Sub

    Private Sub dgvSubscribedCategories_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvSubscribedCategories.ItemDeletionRequest
        RemoveSubscribedCategories()
    End Sub

    Private Sub tmiConvert_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tmiConvert.DropDownItemClicked
        Dim subscriptionsToModify = New SubscriptionByDeviceCollection

        For Each subscriptionRow As DataGridViewRow In Me.dgvSubscribedCategories.SelectedRows
            ' Works on a clone, so the row keeps its old lock state unless the server call
            ' succeeds and ModifySubscriptionsCompleted writes the new value.
            Dim subscription = CType(subscriptionRow.Tag, SubscriptionByDevice).Clone
            If e.ClickedItem Is Me.tmiConvertToLocked Then
                ' User selected to convert into lock categories
                subscription.IsForced = True
            ElseIf e.ClickedItem Is Me.tmiConvertToUnlocked Then
                ' User selected to convert into unlock categories
                subscription.IsForced = False
            End If

            subscriptionsToModify.Add(subscription)
        Next

        ModifySubscriptionsAsync(subscriptionsToModify)
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        ReloadSubscriptions()
    End Sub

    Private Sub lnkShowMore_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowMore.LinkClicked
        ReloadSubscriptions(True)
    End Sub

    Private Sub lnkShowError_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowError.LinkClicked
        Dim ex As Exception = TryCast(Me.lnkShowError.Tag, Exception)

        If ex Is Nothing Then
            Return
        End If

        ErrorDialog.ShowError(Me.ParentForm, ex, ex.Message)
    End Sub

    Private Sub dgvSubscribedCategories_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvSubscribedCategories.ColumnHeaderMouseClick
        Dim column As DataGridViewColumn = Me.dgvSubscribedCategories.Columns(e.ColumnIndex)
        ' Set sort order only on columns we want to be sortable and if already sorted
        If TypeOf column.Tag Is MobileService.SubscribedCategoryField AndAlso column.HeaderCell.SortGlyphDirection <> SortOrder.None Then
            Dim sortColumn As MobileService.SubscribedCategoryField = DirectCast(column.Tag, MobileService.SubscribedCategoryField)
            _currentSortOrder = New MobileService.SubscriptionByDeviceSortInfo With {
                .Column = sortColumn,
                .SortDirection = If(column.HeaderCell.SortGlyphDirection = SortOrder.Ascending, MobileService.SortOrder.Ascending, MobileService.SortOrder.Descending)
            }

            ' Reload the subscriptions with new sort order
            ReloadSubscriptions()
        End If
    End Sub

    Private Sub sbxSearch_SearchButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sbxSearch.Executed
        ReloadSubscriptions()
    End Sub

#End Region

End Class
