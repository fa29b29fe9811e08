' Shows the domain registrations of one remark group in a sortable, filterable grid, and lets the
' user add, inspect, verify and delete them or copy their IDs through host options, shortcuts, a
' context menu and grid requests. Showing, refreshing and reload requests refresh the group's
' registrations on a worker thread, and the callback marshals completion back to the UI thread. On
' success, completion rebuilds the grid in InitializeGrid, which snapshots the selection and
' restores it afterwards by ID or by name. Two pieces of state are shared:
' _domainRegistrationsToSelect carries the selection across a reload, and LoadingMessage doubles
' as a guard against overlapping loads. Actions that open dialogs queue the rows to select and
' then refresh, unless the container already has a refresh pending. Selection changes raise
' ItemChanged with Nothing.
Imports PRIRADEX.aws.Admin.Core

Friend Class DomainRegistrationList
    Inherits ContentBase
    Implements IChangeableOptions

#Region " Private constants "

    ''' <summary>
    ''' These values are the option IDs registered with OptionsManager and matched in
    ''' IChangeableOptions_CheckItem. Any ID that has no case of its own there is disabled by Case
    ''' Else.
    ''' </summary>
    Private Enum OptionKeys
        Reload
        Create
        Details
        Verify
        Delete
        CopyId
        Help
    End Enum

#End Region

#Region " Private members "

    ''' <summary>
    ''' Its DomainRegistrations dictionary, keyed by registration Guid, backs every grid row. The
    ''' same group is also passed to each dialog.
    ''' </summary>
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    ''' <summary>
    ''' Holds the (Id, DomainName) pairs to select after the next grid rebuild. It is filled from
    ''' the current selection or after a dialog, and RestoreRowSelection consumes and clears it. The
    ''' name is kept as a fallback match in case the ID differs after the reload.
    ''' </summary>
    Private ReadOnly _domainRegistrationsToSelect As List(Of KeyValuePair(Of Guid, String))

#End Region

#Region " Constructors & destructors "

    ''' <summary>
    ''' The base receives the title and icon. Controls are created later, in the Load handler, not
    ''' here.
    ''' </summary>
    Public Sub New(remarkGroup As MobileRemarkGroup)

        MyBase.New(My.Resources.DomainRegistrationList_FormTitle, My.Resources.DomainBig)

        _domainRegistrationsToSelect = New List(Of KeyValuePair(Of Guid, String))

        Me._remarkGroup = remarkGroup

    End Sub

#End Region

#Region " Private methods "

    ''' <summary>
    ''' Sets the initial sort to ascending by domain name.
    ''' </summary>
    Private Sub SetupUI()

        dgvDomainRegistrationList.Sort(clmName, System.ComponentModel.ListSortDirection.Ascending)

    End Sub

    Private Sub RegisterOptions()

        ' Each item option receives Me, the IChangeableOptions implementation whose CheckItem sets
        ' the option's Enabled state. The Help option is registered only when the ShowTutorial
        ' setting is on.
        Me.OptionsManager.RegisterOption(OptionKeys.Reload, New ContentOption(My.Resources.MobileDeviceList_Option_Reload, My.Resources.Refresh, True, AddressOf ReloadDomains, Nothing, True))
        Me.OptionsManager.RegisterOption(OptionKeys.Create, New ContentOption(My.Resources.DomainRegistrationList_Option_Create, My.Resources.Add, True, AddressOf AddDomainRegistration, Nothing, ApplicationSettings.IsAdminModeEnabled))
        Me.OptionsManager.RegisterOption(OptionKeys.Details, New ItemOption(My.Resources.DomainRegistrationList_Option_Details, My.Resources.Edit, AddressOf ViewDomainRegistrationDetails, Me))
        Me.OptionsManager.RegisterOption(OptionKeys.Verify, New ItemOption(My.Resources.DomainRegistrationList_Option_Verify, My.Resources.BulletGreen, AddressOf VerifyDomainRegistration, Me))
        Me.OptionsManager.RegisterOption(OptionKeys.Delete, New ItemOption(My.Resources.DomainRegistrationList_Option_Delete, My.Resources.Delete, AddressOf RemoveDomainRegistration, Me))
        Me.OptionsManager.RegisterOption(OptionKeys.CopyId, New ItemOption(My.Resources.DomainRegistrationList_Option_CopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
        If My.Settings.ShowTutorial Then Me.OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))

    End Sub

    Private Sub RegisterShortcuts()

        ' The refresh shortcut calls ReloadDomains, not ContentRefreshing, so it does not save
        ' column settings first.
        Dim newScript As New ShortcutAction(Shortcut.New, AddressOf AddDomainRegistration)
        Dim searchScript As New ShortcutAction(Shortcut.Search, Sub()
                                                                    Me.sbxFilter.Focus()
                                                                End Sub)
        Dim refreshScript As New ShortcutAction(Shortcut.Refresh, AddressOf ReloadDomains)

        Me.ShortcutManager.RegisterShortcut(newScript)
        Me.ShortcutManager.RegisterShortcut(searchScript)
        Me.ShortcutManager.RegisterShortcut(refreshScript)

    End Sub

    ''' <summary>
    ''' Enabling rules: Details and CopyId need exactly one selected row. Verify needs one row,
    ''' admin mode and Pending status. Delete needs at least one row and admin mode. For example,
    ''' with three rows selected in admin mode, only Delete is enabled.
    ''' </summary>
    Private Sub IChangeableOptions_CheckItem(ByVal [option] As OptionBase, ByVal item As Object) Implements IChangeableOptions.CheckItem

        Select Case [option].ID

            Case OptionKeys.Details

                If Me.dgvDomainRegistrationList.SelectedRows.Count = 1 Then
                    [option].Enabled = True
                Else
                    [option].Enabled = False
                End If

            Case OptionKeys.Verify

                If dgvDomainRegistrationList.SelectedRows.Count = 1 Then
                    ' The hidden ID cell is the key into the group's DomainRegistrations
                    ' dictionary.
                    Dim domainRegistrationId As Guid = DirectCast(dgvDomainRegistrationList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
                    [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso Me._remarkGroup.DomainRegistrations(domainRegistrationId).Status = DomainRegistration.RegistrationStatus.Pending
                Else
                    [option].Enabled = False
                End If

            Case OptionKeys.Delete

                [option].Enabled = dgvDomainRegistrationList.SelectedRows.Count > 0 AndAlso ApplicationSettings.IsAdminModeEnabled

            Case OptionKeys.CopyId

                If Me.dgvDomainRegistrationList.SelectedRows.Count = 1 Then
                    [option].Enabled = True
                Else
                    [option].Enabled = False
                End If

            Case Else
                [option].Enabled = False

        End Select

    End Sub

    ''' <summary>
    ''' Only starts the asynchronous load; the grid is filled later, when
    ''' LoadDomainRegistrationsAsyncCompleted runs.
    ''' </summary>
    Private Sub ContentShowing() Handles Me.Showing

        LoadDomainRegistrationsAsync()

    End Sub

    Private Sub ContentRefreshing() Handles Me.Refreshing

        ' Saving the layout first means the RestoreColumnSettings call in InitializeGrid reapplies
        ' the current column order and widths rather than older stored ones.
        SaveGridColumnSettings()

        ContentShowing()

    End Sub

    Private Sub ContentClosing() Handles Me.Closing

        SaveGridColumnSettings()

    End Sub

    ''' <summary>
    ''' The Guid in the hidden ID cell is placed on the clipboard in its default string form.
    ''' </summary>
    Private Sub CopyIdToClipboard()

        If Me.dgvDomainRegistrationList.SelectedRows.Count = 1 Then
            System.Windows.Forms.Clipboard.SetText(DirectCast(dgvDomainRegistrationList.SelectedRows(0).Cells(clmID.Name).Value, Guid).ToString())
        End If

    End Sub

    Private Sub InitializeGrid()

        ' Detaching the SelectionChanged handler keeps the clearing and adding of rows from
        ' raising ItemChanged once per change.
        BeginGridUpdate()

        ' The current selection is snapshotted only when nothing is queued, so a registration
        ' queued by a dialog takes precedence over whatever was selected before.
        If Not _domainRegistrationsToSelect.Any Then
            For Each selectedRow As DataGridViewRow In dgvDomainRegistrationList.SelectedRows
                _domainRegistrationsToSelect.Add(
                    New KeyValuePair(Of Guid, String)(CType(selectedRow.Cells(clmID.Index).Value, Guid),
                                                      CType(selectedRow.Cells(clmName.Index).Value, String)))
            Next
        End If

        dgvDomainRegistrationList.ClearRows()

        'Add domain regs that are not yet in the grid. Update existing domain regs in grid.
        For Each domainRegistration As DomainRegistration In _remarkGroup.DomainRegistrations.Values
            ' Each registration in the group is looked up by its Id as the row identifier; a new
            ' row is added for it, or the existing row is updated in place.
            If Not dgvDomainRegistrationList.ContainsRowIdentifier(domainRegistration.Id) Then
                dgvDomainRegistrationList.AddRow(domainRegistration.Id, CreateDomainRegistrationRow(domainRegistration))
            Else
                EditDomainRegistrationRow(dgvDomainRegistrationList.GetRow(domainRegistration.Id), domainRegistration)
            End If
        Next

        EndGridUpdate()

        ' Saved column settings are applied in ascending Order so the columns come back in their
        ' stored sequence.
        Me.dgvDomainRegistrationList.RestoreColumnSettings(My.Settings.DomainRegistrationColumnSettings.OrderBy(Function(c) c.Order))

        ' This runs after the handler is reattached, and RestoreRowSelection raises the selection
        ' notification itself.
        RestoreRowSelection()

    End Sub

    Private Sub RestoreRowSelection()

        Try
            dgvDomainRegistrationList.ClearSelection()
            ' With nothing queued, the grid is left with no selection, but the Finally block still
            ' notifies the host.
            If Not _domainRegistrationsToSelect.Any Then Return
            For Each ToSelect In _domainRegistrationsToSelect
                Dim row As DataGridViewRow = dgvDomainRegistrationList.TryGetRow(ToSelect.Key)
                ' The name scan keeps the last row whose name matches, so with duplicate names the
                ' later row is the one selected.
                If row Is Nothing Then ' Try another match, in case the ID changes (i.e. because a domain becomes verified)
                    For Each r As DataGridViewRow In dgvDomainRegistrationList.Rows
                        If DirectCast(r.Cells(clmName.Index).Value, String) = ToSelect.Value Then row = r
                    Next
                End If
                If row IsNot Nothing Then row.Selected = True
            Next
            ' The list is cleared only after every entry is processed; if an exception occurs, the
            ' entries stay queued for the next rebuild.
            _domainRegistrationsToSelect.Clear()
        Finally
            ' Runs on success, on early return and on exception, so the host always re-evaluates
            ' its options after a rebuild.
            dgvDomainRegistrationList_SelectionChanged(Me.dgvDomainRegistrationList, EventArgs.Empty)
        End Try

    End Sub

    Private Function CreateDomainRegistrationRow(domainRegistration As DomainRegistration) As DataGridViewRow

        Dim row As New DataGridViewRow()

        ' CreateCells gives the row one cell per grid column before EditDomainRegistrationRow
        ' writes to them by column index.
        row.CreateCells(dgvDomainRegistrationList)

        Return EditDomainRegistrationRow(row, domainRegistration)

    End Function

    ''' <summary>
    ''' New rows and existing rows are filled through this one method, so both stay consistent.
    ''' </summary>
    Private Function EditDomainRegistrationRow(row As DataGridViewRow, domainRegistration As DomainRegistration) As DataGridViewRow

        Dim icons As IconContainer = domainRegistration.GetStatusImage()

        row.Cells(clmStatus.Index).Value = icons.Icon
        row.Cells(clmStatus.Index).ToolTipText = icons.ToolTip

        ' Stores the icon container's SortIndex beside the icon, which gives the status a
        ' comparable value.
        row.Cells(clmStatusValue.Index).Value = icons.SortIndex
        row.Cells(clmID.Index).Value = domainRegistration.Id
        row.Cells(clmName.Index).Value = domainRegistration.DomainName
        ' A registration with no region shows DefaultRegionName.
        row.Cells(clmRegion.Index).Value = If(domainRegistration.Region, DomainRegistration.DefaultRegionName)
        ' The device count appears only for Verified registrations, formatted with N0 in the
        ' current culture; for example, 1234 becomes "1,234" under en-US. Every other status shows
        ' the Not available text.
        row.Cells(clmDeviceRegistrationsCount.Index).Value = If(domainRegistration.Status = DomainRegistration.RegistrationStatus.Verified, domainRegistration.DeviceRegistrationsCount.ToString("N0", System.Globalization.CultureInfo.CurrentCulture), My.Resources.Common_NotAvailable)

        ' Applying the current filter text here means a rebuilt grid keeps the active filter.
        row.Visible = domainRegistration.MatchesSearch(Me.sbxFilter.Text)

        Return row

    End Function

    Private Sub BeginGridUpdate()

        ' The grid handler is wired with AddHandler and RemoveHandler rather than Handles, so
        ' BeginGridUpdate and EndGridUpdate must be called in pairs.
        RemoveGridSelectionHandler()

    End Sub

    Private Sub EndGridUpdate()

        AddGridSelectionHandler()

    End Sub

    Private Sub RemoveGridSelectionHandler()

        RemoveHandler Me.dgvDomainRegistrationList.SelectionChanged, AddressOf dgvDomainRegistrationList_SelectionChanged

    End Sub

    Private Sub AddGridSelectionHandler()

        AddHandler Me.dgvDomainRegistrationList.SelectionChanged, AddressOf dgvDomainRegistrationList_SelectionChanged

    End Sub

    Private Sub AddDomainRegistration()

        ' The same admin check guards the shortcut and context-menu paths, not only the host
        ' option.
        If Not ApplicationSettings.IsAdminModeEnabled Then Return

        Dim createDomainRegForm As New frmDomainRegistration(Me._remarkGroup)
        ' The new registration is queued for selection only when the dialog returns OK, but the
        ' refresh below runs either way.
        If createDomainRegForm.ShowDialog(Me.ParentForm) = DialogResult.OK Then _domainRegistrationsToSelect.Add(
                 New KeyValuePair(Of Guid, String)(createDomainRegForm.DomainRegistration.Id,
                 createDomainRegForm.DomainRegistration.DomainName))

        ' Skips the reload when the container already has a refresh pending, so a second load does
        ' not start.
        If Not ContentContainer.IsRefreshPending Then ContentRefreshing()

    End Sub

    Private Sub ViewDomainRegistrationDetails()

        ' Details open only with exactly one row selected. Afterwards the list refreshes so that
        ' edits made in the dialog appear.
        If Me.dgvDomainRegistrationList.SelectedRows.Count <> 1 Then Return

        Dim domainRegistrationId As Guid = DirectCast(dgvDomainRegistrationList.SelectedRows(0).Cells(clmID.Name).Value, Guid)

        Dim domainRegistrationDetailsForm As New frmDomainRegistrationDetails(domainRegistrationId, Me._remarkGroup)
        domainRegistrationDetailsForm.ShowDialog(Me.ParentForm)

        If Not ContentContainer.IsRefreshPending Then ContentRefreshing()

    End Sub

    Private Sub VerifyDomainRegistration()

        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub

        If dgvDomainRegistrationList.SelectedRows.Count <> 1 Then Exit Sub

        Dim domainRegistrationId As Guid = DirectCast(dgvDomainRegistrationList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
        Dim domainRegistration As DomainRegistration = Me._remarkGroup.DomainRegistrations(domainRegistrationId)

        ' Only Verified registrations are rejected here, while CheckItem enables Verify for
        ' Pending ones only.
        If domainRegistration.Status = DomainRegistration.RegistrationStatus.Verified Then
            Exit Sub
        End If

        Dim domainVerificationForm As New frmDomainVerification(Me._remarkGroup, Me._remarkGroup.DomainRegistrations(domainRegistrationId))
        ' Queues the ID returned by the dialog together with the old domain name; if that ID has
        ' no row, RestoreRowSelection falls back to matching the name.
        If domainVerificationForm.ShowDialog(Me.ParentForm) = DialogResult.OK Then _domainRegistrationsToSelect.Add(
                 New KeyValuePair(Of Guid, String)(domainVerificationForm.VerifiedDomainId, domainRegistration.DomainName))

        If Not ContentContainer.IsRefreshPending Then ContentRefreshing()

    End Sub

    Private Sub RemoveDomainRegistration()

        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub

        Try
            If dgvDomainRegistrationList.SelectedRows.Count <= 0 Then Exit Sub

            Dim dialogResult As DialogResult

            ' A single selection names the domain in the confirmation text; a multiple selection
            ' shows the count instead, for example "3".
            If dgvDomainRegistrationList.SelectedRows.Count = 1 Then
                Dim domainRegName As String = dgvDomainRegistrationList.SelectedRows(0).Cells(clmName.Name).Value.ToString()
                dialogResult = New frmEntryConfirmation(String.Format(
                                                            My.Resources.DomainRegistrationList_MessageBox_DeleteDomain,
                                                            domainRegName)).ShowDialog()
            Else
                dialogResult = New frmEntryConfirmation(String.Format(My.Resources.DomainRegistrationList_MessageBox_DeleteDomains, dgvDomainRegistrationList.SelectedRows.Count.ToString())).ShowDialog()
            End If

            ' Only Cancel aborts; any other dialog result goes ahead with deregistration.
            If dialogResult = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim domainRegsToDelete As New List(Of DomainRegistration)

            ' The registrations are collected from the group before the deregistration dialog
            ' runs.
            For Each selectedRow As DataGridViewRow In dgvDomainRegistrationList.SelectedRows
                Dim domainRegId As Guid = CType(selectedRow.Cells(clmID.Name).Value, Guid)
                Dim domainRegToDelete As DomainRegistration = Me._remarkGroup.DomainRegistrations(domainRegId)
                domainRegsToDelete.Add(domainRegToDelete)
            Next

            Dim removeDomainRegForm As New frmDomainDeregistration(Me._remarkGroup, domainRegsToDelete)
            removeDomainRegForm.ShowDialog()

            If Not ContentContainer.IsRefreshPending Then ContentRefreshing()

        Catch ex As Exception
            ' Failures anywhere in removal are logged under this code and shown to the user in an
            ' error dialog.
            Logger.Instance.Log(ex, "60E2")
            Utils.UI.Forms.ErrorDialog.ShowError(Me.ParentForm, ex)
        End Try

    End Sub

    Private Sub SaveGridColumnSettings()

        ' Copies the grid's column layout into the settings object; a failing Save is only logged,
        ' never shown.
        Me.dgvDomainRegistrationList.TransferColumnSettings(My.Settings.DomainRegistrationColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "0CE6")
        End Try

    End Sub

    ''' <summary>
    ''' Only changes row visibility against the current group data; no reload happens. Each row must
    ''' still exist in DomainRegistrations, because the lookup is by ID.
    ''' </summary>
    Private Sub FilterGrid()

        Dim searchText As String = Me.sbxFilter.Text

        For Each row As DataGridViewRow In Me.dgvDomainRegistrationList.Rows
            Dim domainRegistrationId As Guid = DirectCast(row.Cells(clmID.Index).Value, Guid)
            Dim domainregistration As DomainRegistration = Me._remarkGroup.DomainRegistrations(domainRegistrationId)
            row.Visible = domainregistration.MatchesSearch(searchText)
            row.DeselectWhenInvisible()
        Next

    End Sub

    Private Sub ReloadDomains()

        LoadDomainRegistrationsAsync()

    End Sub

    Private Sub LoadDomainRegistrationsAsync()

        ' Not an efficient solution but will have to do. Otherwise the invoke on LoadDomainRegistrationsAsyncCompleted
        ' does not happen on the same thread and the user interface completely locks up.
        If LoadingMessage IsNot Nothing Then Exit Sub

        LoadingMessage = My.Resources.Common_Message_LoadingDomains

        Dim asyncMethod As New Action(AddressOf LoadDomainRegistrations)
        ' The delegate's BeginInvoke runs LoadDomainRegistrations on a thread-pool thread, and the
        ' callback also runs on that worker thread.
        asyncMethod.BeginInvoke(AddressOf LoadDomainRegistrationsAsyncCallback, Nothing)

    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so it reaches no controls; it only refreshes the group's data.
    ''' </summary>
    Private Sub LoadDomainRegistrations()

        ' Load domain registrations.
        Me._remarkGroup.RefreshDomainRegistrations()

        ' Adds a fixed 100 ms pause after the refresh, before the callback fires.
        System.Threading.Thread.Sleep(100)

    End Sub

    Private Sub LoadDomainRegistrationsAsyncCallback(ByVal ar As IAsyncResult)

        Try
            ' EndInvoke rethrows any exception from the refresh, which routes worker failures into
            ' the Catch block below.
            DirectCast(DirectCast(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Action).EndInvoke(ar)

            If IsHandleCreated Then
                Dim asyncCompleted As New Action(Of Exception)(AddressOf LoadDomainRegistrationsAsyncCompleted)
                ' The explicit one-element array passes Nothing as the single Exception argument,
                ' so completion takes the success path.
                BeginInvoke(asyncCompleted, New Object() {Nothing})
            Else
                ' Handle no longer exists; just reset flag.
                LoadingMessage = Nothing
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "1879")
            ' On failure the exception is forwarded to the UI thread, where completion shows the
            ' error panel.
            If IsHandleCreated Then
                Dim asyncCompleted As New Action(Of Exception)(AddressOf LoadDomainRegistrationsAsyncCompleted)
                BeginInvoke(asyncCompleted, ex)
            Else
                ' Don't deref handles on the worker thread!
                ' It causes invalid cross thread op
                LoadingMessage = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Clearing the flag first lets a later reload start even if the rebuild
    ''' below throws.
    ''' </summary>
    Private Sub LoadDomainRegistrationsAsyncCompleted(ByVal ex As Exception)

        LoadingMessage = Nothing

        Dim showError As Boolean = ex IsNot Nothing

        Me.flpError.Visible = showError
        ' The exception is kept in the link's Tag so lnkShowError_LinkClicked can display it
        ' later; on success the Tag becomes Nothing.
        Me.lnkShowError.Tag = ex

        If Not showError Then

            Me.dgvDomainRegistrationList.Visible = True

            InitializeGrid()

        Else
            Logger.Instance.Log(ex, "FB4B")

            ' After a failure the grid is not rebuilt, and ItemChanged lets the host re-evaluate
            ' its options.
            ExceptionHandler.CheckExceptionSeverity(ex, True)

            RaiseEvent ItemChanged(Nothing)
        End If

    End Sub

    Private Sub cmsActions_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsActions.Opening

        Dim selectedRowCount As Integer = dgvDomainRegistrationList.SelectedRows.Count

        ' Edit, Verify and CopyId follow the same single-row rules as CheckItem.
        If selectedRowCount = 1 Then

            Me.tsmEdit.Enabled = True
            Me.tsmCopyId.Enabled = True
            Dim domainRegistrationId As Guid = DirectCast(dgvDomainRegistrationList.SelectedRows(0).Cells(clmID.Name).Value, Guid)
            Me.tsmVerify.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso Me._remarkGroup.DomainRegistrations(domainRegistrationId).Status = DomainRegistration.RegistrationStatus.Pending

        Else

            Me.tsmEdit.Enabled = False
            Me.tsmVerify.Enabled = False
            Me.tsmCopyId.Enabled = False

        End If

        Me.tsmAdd.Enabled = ApplicationSettings.IsAdminModeEnabled

        ' Items are hidden rather than just disabled when nothing is selected; Add stays visible.
        Me.tsmEdit.Visible = (selectedRowCount <> 0)
        Me.tsmVerify.Visible = (selectedRowCount <> 0)
        Me.tsmRemove.Visible = (selectedRowCount > 0)
        ' Remove is shown whenever rows are selected, but it is enabled only in admin mode.
        Me.tsmRemove.Enabled = ApplicationSettings.IsAdminModeEnabled
        Me.tsmCopyId.Visible = (selectedRowCount > 0)
        Me.ToolStripSeparator2.Visible = (selectedRowCount > 0)

    End Sub

    Private Sub tsmAdd_Click(sender As Object, e As EventArgs) Handles tsmAdd.Click

        AddDomainRegistration()

    End Sub

    Private Sub tsmEdit_Click(sender As Object, e As System.EventArgs) Handles tsmEdit.Click

        ViewDomainRegistrationDetails()

    End Sub

    Private Sub tsmVerify_Click(sender As Object, e As EventArgs) Handles tsmVerify.Click

        VerifyDomainRegistration()

    End Sub

    Private Sub tsmRemove_Click(sender As Object, e As System.EventArgs) Handles tsmRemove.Click

        RemoveDomainRegistration()

    End Sub

    Private Sub tsmCopyId_Click(sender As Object, e As EventArgs) Handles tsmCopyId.Click

        CopyIdToClipboard()

    End Sub

    Private Sub dgvDomainRegistrationList_ContextMenuRequested(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvDomainRegistrationList.ContextMenuRequest

        ' The menu opens at the mouse coordinates reported by the grid, relative to the grid
        ' itself.
        cmsActions.Show(dgvDomainRegistrationList, New Drawing.Point(e.X, e.Y))

    End Sub

    Private Sub dgvDomainRegistrationList_ItemSelectionRequest(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvDomainRegistrationList.ItemSelectionRequest

        ' The action applies to the first selected row.
        Dim domainRegistrationId As Guid = DirectCast(dgvDomainRegistrationList.SelectedRows(0).Cells(clmID.Name).Value, Guid)

        Dim domainRegistration As DomainRegistration = Me._remarkGroup.DomainRegistrations(domainRegistrationId)

        ' In admin mode, a pending registration opens verification. Every other case opens
        ' the details.
        If ApplicationSettings.IsAdminModeEnabled AndAlso domainRegistration.Status = DomainRegistration.RegistrationStatus.Pending Then
            VerifyDomainRegistration()
        Else
            ViewDomainRegistrationDetails()
        End If

    End Sub

    Private Sub dgvDomainRegistrationList_ItemDeletionRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDomainRegistrationList.ItemDeletionRequest

        RemoveDomainRegistration()

    End Sub

    ''' <summary>
    ''' Wired only by AddGridSelectionHandler and called directly by RestoreRowSelection.
    ''' ItemChanged prompts the host to re-run CheckItem.
    ''' </summary>
    Private Sub dgvDomainRegistrationList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        RaiseEvent ItemChanged(Nothing)

    End Sub

    Private Sub lnkShowError_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShowError.LinkClicked

        ' The Tag holds the exception from the last failed load, or Nothing after a successful
        ' one.
        Dim ex As Exception = TryCast(lnkShowError.Tag, Exception)
        If ex IsNot Nothing Then
            Utils.UI.Forms.ErrorDialog.ShowError(Me.ParentForm, ex, ex.Message)
        End If

    End Sub

    Private Sub sbxFilter_Filter(sender As Object, e As EventArgs) Handles sbxFilter.Executed

        ' Filtering only changes row visibility and does not reload.
        FilterGrid()

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click

        ' Reloads without saving column settings, unlike ContentRefreshing.
        ReloadDomains()

    End Sub

#End Region

#Region " Base form overrides "

    ''' <summary>
    ''' Designer controls are created here, in Load, not in the constructor. Options and shortcuts
    ''' are registered before SetupUI applies the initial sort.
    ''' </summary>
    Private Sub DomainRegistrationList_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        InitializeComponent()

        'When admin mode is disabled - prevent all add/edit/remove operations
        Me.ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled

        Me.RegisterOptions()
        Me.RegisterShortcuts()
        Me.SetupUI()

    End Sub

#End Region

    ''' <summary>
    ''' Raised with Nothing as the sender, both on selection changes and after a failed load.
    ''' </summary>
    Public Event ItemChanged(sender As Object) Implements IChangeableOptions.ItemChanged

End Class
