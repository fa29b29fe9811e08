Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' The code registrations of a mobile group, loaded from the mobile service, in the style of
''' DomainRegistrationList: create and edit through frmCodeRegistration, delete, copy the code or
''' its ID.
''' </summary>
Friend Class CodeRegistrationList
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' These values are the option IDs given to RegisterOptions. CheckItem casts option.ID back to
    ''' them, and any ID without its own case, Help included, is disabled there.
    ''' </summary>
    Private Enum OptionKeys
        Reload
        Create
        Edit
        Delete
        CopyCode
        CopyId
        Help
    End Enum

    ''' <summary>
    ''' This group's CodeRegistrations dictionary is the grid's only data source and is what add,
    ''' edit and delete change. Its PermissionToken and ID go to the mobile service on delete.
    ''' </summary>
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    ''' <summary>
    ''' These are the code IDs to select after the next FillGrid. AddCode and EditCode queue the
    ''' code they changed; otherwise FillGrid queues the current selection itself. FillGrid clears
    ''' the list when it ends.
    ''' </summary>
    Private ReadOnly _codesToSelect As New List(Of Guid)

    Public Sub New(remarkGroup As MobileRemarkGroup)
        MyBase.New(My.Resources.CodeRegistrationList_FormTitle, My.Resources.CodeBig)
        _remarkGroup = remarkGroup
    End Sub

#Region "Options"

    Private Sub RegisterOptions()
        ' Create's last argument is the same admin-mode flag that CheckItem later tests for it.
        OptionsManager.RegisterOption(OptionKeys.Reload, New ContentOption(My.Resources.MobileDeviceList_Option_Reload, My.Resources.Refresh, True, AddressOf LoadCodesAsync, Nothing, True))
        OptionsManager.RegisterOption(OptionKeys.Create, New ContentOption(My.Resources.CodeRegistrationList_Option_Create, My.Resources.Add, True, AddressOf AddCode, Nothing, ApplicationSettings.IsAdminModeEnabled))
        ' Edit, Delete and both copy options receive Me, the IChangeableOptions implementation, so
        ' their enabled state follows CheckItem.
        OptionsManager.RegisterOption(OptionKeys.Edit, New ItemOption(My.Resources.CodeRegistrationList_Option_Edit, My.Resources.Edit, AddressOf EditCode, Me))
        OptionsManager.RegisterOption(OptionKeys.Delete, New ItemOption(My.Resources.CodeRegistrationList_Option_Delete, My.Resources.Delete, AddressOf RemoveCodes, Me))
        OptionsManager.RegisterOption(OptionKeys.CopyCode, New ItemOption(My.Resources.CodeRegistrationList_Option_CopyCodeToClipboard, My.Resources.Copy, Sub() CopyToClipboard(True), Me))
        OptionsManager.RegisterOption(OptionKeys.CopyId, New ItemOption(My.Resources.CodeRegistrationList_Option_CopyId, My.Resources.Copy, Sub() CopyToClipboard(False), Me))
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
    End Sub

    Private Sub RegisterShortcuts()
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddCode))
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, Sub() sbxFilter.Focus()))
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Refresh, AddressOf LoadCodesAsync))
    End Sub

    ''' <summary>
    ''' The enabled state comes from the selected row count. Edit and both copy options need exactly
    ''' one row, Delete needs at least one, and Create, Edit and Delete also need admin mode. With
    ''' two rows selected in admin mode, Delete is enabled but Edit and the copy options are not.
    ''' </summary>
    Private Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        Dim count = dgvCodes.SelectedRows.Count
        Select Case CType([option].ID, OptionKeys)
            Case OptionKeys.Reload
                [option].Enabled = True
            Case OptionKeys.Create
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled
            Case OptionKeys.Edit
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso count = 1
            Case OptionKeys.Delete
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso count > 0
            Case OptionKeys.CopyCode, OptionKeys.CopyId
                [option].Enabled = count = 1
            Case Else
                [option].Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' This event is raised with Nothing at the end of every FillGrid and on every grid selection
    ''' change.
    ''' </summary>
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged

#End Region

#Region "Actions"

    ''' <summary>
    ''' Each selected row is mapped through its ID cell to the group's dictionary. A row whose ID is
    ''' no longer in the dictionary is dropped, so the list can be shorter than SelectedRows.
    ''' </summary>
    Private Function SelectedCodes() As List(Of CodeRegistration)
        Return (From row As DataGridViewRow In dgvCodes.SelectedRows
                Let id = CType(row.Cells(clmID.Index).Value, Guid)
                Where _remarkGroup.CodeRegistrations.ContainsKey(id)
                Select _remarkGroup.CodeRegistrations(id)).ToList
    End Function

    Private Sub AddCode()
        ' The admin check is repeated here because the New shortcut calls this directly, bypassing
        ' CheckItem.
        If Not ApplicationSettings.IsAdminModeEnabled Then Return
        Using dlg As New frmCodeRegistration(_remarkGroup)
            ' Only an OK result with a non-null CodeRegistration queues the new ID for selection.
            ' The grid is refilled even on cancel.
            If dlg.ShowDialog(ParentForm) = DialogResult.OK AndAlso dlg.CodeRegistration IsNot Nothing Then _codesToSelect.Add(dlg.CodeRegistration.ID)
        End Using
        FillGrid()
    End Sub

    Private Sub EditCode()
        ' This runs from the Edit option, the context menu and the grid's ItemSelectionRequest, so
        ' the one-row and admin checks live here.
        If Not ApplicationSettings.IsAdminModeEnabled OrElse dgvCodes.SelectedRows.Count <> 1 Then Return
        Dim code = SelectedCodes().FirstOrDefault
        If code Is Nothing Then Return
        Using dlg As New frmCodeRegistration(_remarkGroup, code)
            ' The code object from the dictionary is handed to the dialog, and on OK its ID is
            ' queued so the edited row stays selected.
            If dlg.ShowDialog(ParentForm) = DialogResult.OK Then _codesToSelect.Add(code.ID)
        End Using
        FillGrid()
    End Sub

    ''' <summary>
    ''' The codes are removed at the mobile service and then from the group.
    ''' </summary>
    Private Sub RemoveCodes()
        If Not ApplicationSettings.IsAdminModeEnabled OrElse dgvCodes.SelectedRows.Count = 0 Then Return
        Dim codes = SelectedCodes()
        ' One code is named by its text in the message; more are given as a count.
        Dim message = If(codes.Count = 1,
                         String.Format(My.Resources.CodeRegistrationList_MessageBox_DeleteCode, codes(0).Code),
                         String.Format(My.Resources.CodeRegistrationList_MessageBox_DeleteCodes, codes.Count))
        If New frmEntryConfirmation(message).ShowDialog() = DialogResult.Cancel Then Return

        Try
            ' Each code is removed at the service before it leaves the dictionary. An exception
            ' ends the loop, so earlier codes stay removed while the failing one and the rest stay
            ' in the group. FillGrid runs either way and shows what is left.
            For Each code In codes
                MobileService.Instance.RemoveCode(_remarkGroup.PermissionToken, _remarkGroup.ID, code.ID)
                _remarkGroup.CodeRegistrations.Remove(code.ID)
            Next
        Catch ex As Exception
            Logger.Instance.Log(ex, "C0D3")
            ErrorDialog.ShowError(ParentForm, ex)
        End Try
        FillGrid()
    End Sub

    Private Sub CopyToClipboard(copyCode As Boolean)
        Dim code = SelectedCodes().FirstOrDefault
        If code Is Nothing Then Return
        ' False copies the GUID in its default hyphenated string form.
        System.Windows.Forms.Clipboard.SetText(If(copyCode, code.Code, code.ID.ToString))
    End Sub

#End Region

#Region "Loading and grid"

    ''' <summary>
    ''' The codes are loaded from the mobile service in the background.
    ''' </summary>
    Private Sub LoadCodesAsync()
        ' A non-null LoadingMessage means a load is running, so a reload or refresh that arrives
        ' meanwhile is ignored.
        If LoadingMessage IsNot Nothing Then Return
        LoadingMessage = My.Resources.Common_Message_Loading
        ' The refresh runs on a thread-pool thread. When the handle exists, the result is
        ' marshalled back to the UI thread with BeginInvoke; otherwise LoadingMessage is simply
        ' cleared so later loads are not blocked.
        Task.Run(Sub()
                     Try
                         _remarkGroup.RefreshCodeRegistrations()
                         ' The array wrapper passes one null argument. Passing Nothing alone would
                         ' be taken as a null argument array, which does not match the one
                         ' parameter of LoadCodesAsyncCompleted.
                         If IsHandleCreated Then BeginInvoke(New Action(Of Exception)(AddressOf LoadCodesAsyncCompleted), New Object() {Nothing}) Else LoadingMessage = Nothing
                     Catch ex As Exception
                         If IsHandleCreated Then BeginInvoke(New Action(Of Exception)(AddressOf LoadCodesAsyncCompleted), ex) Else LoadingMessage = Nothing
                     End Try
                 End Sub)
    End Sub

    ''' <summary>
    ''' This runs on the UI thread. It clears the loading state first, and after an error it still
    ''' fills the grid with whatever the group holds.
    ''' </summary>
    Private Sub LoadCodesAsyncCompleted(ex As Exception)
        LoadingMessage = Nothing
        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "C0D4")
            ErrorDialog.ShowError(ParentForm, ex)
        End If
        FillGrid()
    End Sub

    Private Sub FillGrid()
        ' When add or edit has queued nothing, the current selection is captured so that a plain
        ' reload keeps it.
        If _codesToSelect.Count = 0 Then
            For Each row As DataGridViewRow In dgvCodes.SelectedRows
                _codesToSelect.Add(CType(row.Cells(clmID.Index).Value, Guid))
            Next
        End If
        dgvCodes.ClearRows()
        For Each code In _remarkGroup.CodeRegistrations.Values
            Dim row As New DataGridViewRow
            row.CreateCells(dgvCodes)
            Dim type = code.GetTypeImage()
            row.Cells(clmType.Index).Value = type.Icon
            row.Cells(clmType.Index).ToolTipText = type.ToolTip
            row.Cells(clmTypeValue.Index).Value = type.SortIndex
            row.Cells(clmID.Index).Value = code.ID
            row.Cells(clmName.Index).Value = code.Code
            row.Cells(clmContent.Index).Value = If(code.Label, String.Empty)
            ' A code valid until a date with the notice "a" and "b" on two lines gives the short
            ' date followed by "a b". No ValidTo and a null notice give an empty string.
            row.Cells(clmDescription.Index).Value = If(code.ValidTo.HasValue, code.ValidTo.Value.ToShortDateString & " ", String.Empty) & If(code.Notice, String.Empty).Replace(Environment.NewLine, " ")
            ' The current filter text is applied so that a refill keeps the filtered view.
            row.Visible = code.MatchesSearch(sbxFilter.Text)
            ' Rows are keyed by code ID so that TryGetRow below, and FilterGrid's lookups, can
            ' find them.
            dgvCodes.AddRow(code.ID, row)
        Next
        ' The sort is restored before reselection. Queued IDs whose row is missing or hidden are
        ' dropped.
        dgvCodes.RestoreGridSort()
        dgvCodes.ClearSelection()
        For Each id As Guid In _codesToSelect
            Dim row = dgvCodes.TryGetRow(id)
            If row IsNot Nothing AndAlso row.Visible Then row.Selected = True
        Next
        _codesToSelect.Clear()
        RaiseEvent ItemChanged(Nothing)
    End Sub

    ''' <summary>
    ''' Visibility is recomputed without rebuilding the rows. A row whose ID has left the dictionary
    ''' is hidden.
    ''' </summary>
    Private Sub FilterGrid()
        For Each row As DataGridViewRow In dgvCodes.Rows
            Dim id = CType(row.Cells(clmID.Index).Value, Guid)
            row.Visible = _remarkGroup.CodeRegistrations.ContainsKey(id) AndAlso _remarkGroup.CodeRegistrations(id).MatchesSearch(sbxFilter.Text)
            row.DeselectWhenInvisible()
        Next
    End Sub

    Private Sub dgvCodes_SelectionChanged(sender As Object, e As EventArgs) Handles dgvCodes.SelectionChanged
        RaiseEvent ItemChanged(Nothing)
    End Sub

    Private Sub dgvCodes_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvCodes.ItemSelectionRequest
        EditCode()
    End Sub

    Private Sub dgvCodes_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvCodes.ItemDeletionRequest
        RemoveCodes()
    End Sub

    Private Sub dgvCodes_ContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvCodes.ContextMenuRequest
        ' These rules match CheckItem. The menu has a copy-ID item but no copy-code item.
        Dim count = dgvCodes.SelectedRows.Count
        tsmAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmEdit.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso count = 1
        tsmRemove.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso count > 0
        tsmCopyId.Enabled = count = 1
        cmsCodes.Show(dgvCodes, New Point(e.X, e.Y))
    End Sub

    Private Sub tsmAdd_Click(sender As Object, e As EventArgs) Handles tsmAdd.Click
        AddCode()
    End Sub
    Private Sub tsmEdit_Click(sender As Object, e As EventArgs) Handles tsmEdit.Click
        EditCode()
    End Sub
    Private Sub tsmRemove_Click(sender As Object, e As EventArgs) Handles tsmRemove.Click
        RemoveCodes()
    End Sub
    Private Sub tsmCopyId_Click(sender As Object, e As EventArgs) Handles tsmCopyId.Click
        CopyToClipboard(False)
    End Sub

    Private Sub sbxFilter_Executed(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

    Private Sub CodeRegistrationList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        ' This follows InitializeComponent, so the grid and filter box exist before the options
        ' and shortcuts that act on them are registered.
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        RegisterOptions()
        RegisterShortcuts()
    End Sub

    Private Sub ContentShowing() Handles Me.Showing
        ' Showing and refreshing both start a background load; the LoadingMessage guard ignores
        ' one that overlaps a running load.
        LoadCodesAsync()
    End Sub

    Private Sub ContentRefreshing() Handles Me.Refreshing
        LoadCodesAsync()
    End Sub

#End Region

End Class
