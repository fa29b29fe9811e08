Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' The application pool: one control serves applications and application groups, as
''' RegistryList does for registry entries and groups. The category is fixed at construction.
''' </summary>
Friend Class ApplicationList
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' Option IDs. CheckItem casts each option's ID back to this enum to decide whether it is
    ''' enabled. Any key not named in its cases, Help included, falls to Case Else.
    ''' </summary>
    Private Enum OptionKeys
        ApplicationCreate
        WebApplicationCreate
        ApplicationEdit
        ApplicationDelete
        ApplicationCopyId
        GroupCreate
        GroupEdit
        GroupDelete
        GroupCopyId
        Help
    End Enum

    ''' <summary>
    ''' Chosen once in the constructor. It decides which collection, dialogs, options, shortcuts and
    ''' title this control uses.
    ''' </summary>
    Public Enum ListCategory
        Applications
        ApplicationGroups
    End Enum

    Private ReadOnly _listCategory As ListCategory
    ''' <summary>
    ''' Filled on a background thread by LoadDataAsync and Nothing until the first load finishes.
    ''' ContentRefreshing tests it to know whether a grid can be built yet.
    ''' </summary>
    Private _applications As Applications
    ''' <summary>
    ''' Loaded together with _applications whatever the category, so both are Nothing or both are
    ''' set after a load.
    ''' </summary>
    Private _applicationGroups As ApplicationGroups
    ''' <summary>
    ''' IDs to reselect after InitializeGrid rebuilds the rows. It is filled from the current
    ''' selection only when empty, and cleared at the end of each rebuild.
    ''' </summary>
    Private ReadOnly _itemsToSelect As New List(Of Guid)

    Public Sub New(ByVal listCategory As ListCategory)
        ' The title and the large icon both follow the category, e.g. ApplicationGroups gives the
        ' group title and the package icon.
        MyBase.New(If(listCategory = ListCategory.Applications, My.Resources.ApplicationList_FormTitle_Applications, My.Resources.ApplicationList_FormTitle_ApplicationGroups),
                   If(listCategory = ListCategory.Applications, My.Resources.ApplicationList, My.Resources.ApplicationPackageListBig))
        _listCategory = listCategory
    End Sub

    ''' <summary>
    ''' Only the current category's options are registered. The create options get the admin flag at
    ''' registration, and CheckItem later re-evaluates it. Edit, delete and copy are ItemOptions
    ''' that receive this control, which implements IChangeableOptions.
    ''' </summary>
    Private Sub RegisterOptions()
        Dim admin = ApplicationSettings.IsAdminModeEnabled
        Select Case _listCategory
            Case ListCategory.Applications
                OptionsManager.RegisterOption(OptionKeys.ApplicationCreate, New ContentOption(My.Resources.ApplicationList_Option_ApplicationCreate, My.Resources.ApplicationAdd, True, Sub() AddApplication(False), Nothing, admin))
                ' Same dialog as the plain create option, but with the web-application flag set to
                ' True.
                OptionsManager.RegisterOption(OptionKeys.WebApplicationCreate, New ContentOption(My.Resources.ApplicationList_Option_WebApplicationCreate, My.Resources.ApplicationWindowTitle, True, Sub() AddApplication(True), Nothing, admin))
                OptionsManager.RegisterOption(OptionKeys.ApplicationEdit, New ItemOption(My.Resources.ApplicationList_Option_ApplicationEdit, My.Resources.ApplicationEdit, AddressOf EditApplication, Me))
                OptionsManager.RegisterOption(OptionKeys.ApplicationDelete, New ItemOption(My.Resources.ApplicationList_Option_ApplicationDelete, My.Resources.ApplicationDelete, AddressOf RemoveApplications, Me))
                ' Both categories share CopyIdToClipboard, because SelectedId reads the ID cell
                ' whatever kind of entity the row holds.
                OptionsManager.RegisterOption(OptionKeys.ApplicationCopyId, New ItemOption(My.Resources.ApplicationList_Option_CopyApplicationId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
            Case ListCategory.ApplicationGroups
                OptionsManager.RegisterOption(OptionKeys.GroupCreate, New ContentOption(My.Resources.ApplicationList_Option_GroupCreate, My.Resources.ApplicationPackageAdd, True, AddressOf AddApplicationGroup, Nothing, admin))
                OptionsManager.RegisterOption(OptionKeys.GroupEdit, New ItemOption(My.Resources.ApplicationList_Option_GroupEdit, My.Resources.ApplicationPackageEdit, AddressOf EditApplicationGroup, Me))
                OptionsManager.RegisterOption(OptionKeys.GroupDelete, New ItemOption(My.Resources.ApplicationList_Option_GroupDelete, My.Resources.ApplicationPackageDelete, AddressOf RemoveApplicationGroups, Me))
                OptionsManager.RegisterOption(OptionKeys.GroupCopyId, New ItemOption(My.Resources.ApplicationList_Option_CopyApplicationGroupId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
        End Select
        ' The tutorial option exists only while the ShowTutorial user setting is on; it is read
        ' once, when the control loads.
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
    End Sub

    ''' <summary>
    ''' The New shortcut calls the create action directly. Because AddApplication and
    ''' AddApplicationGroup check admin mode themselves, the shortcut does nothing outside admin
    ''' mode.
    ''' </summary>
    Private Sub RegisterShortcuts()
        If _listCategory = ListCategory.Applications Then
            ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], Sub() AddApplication(False)))
        Else
            ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddApplicationGroup))
        End If
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, Sub() sbxFilter.Focus()))
    End Sub

#Region "IChangeableOptions"

    ''' <summary>
    ''' Create needs admin mode, edit exactly one row, delete one or more, copy ID exactly one row.
    ''' </summary>
    Public Sub CheckItem(ByVal [option] As OptionBase, ByVal item As Object) Implements IChangeableOptions.CheckItem
        ' Admin mode is read on every check, so switching it takes effect at the next call.
        Dim admin = ApplicationSettings.IsAdminModeEnabled
        Select Case CType([option].ID, OptionKeys)
            Case OptionKeys.ApplicationCreate, OptionKeys.WebApplicationCreate, OptionKeys.GroupCreate
                [option].Enabled = admin
            Case OptionKeys.ApplicationEdit, OptionKeys.GroupEdit
                ' Edit needs exactly one row, because the edit actions read the ID of
                ' SelectedRows(0) through SelectedId.
                [option].Enabled = admin AndAlso dgvApplicationList.SelectedRows.Count = 1
            Case OptionKeys.ApplicationDelete, OptionKeys.GroupDelete
                [option].Enabled = admin AndAlso dgvApplicationList.SelectedRows.Count > 0
            Case OptionKeys.ApplicationCopyId, OptionKeys.GroupCopyId
                ' Copying an ID needs no admin mode, only a single selected row.
                [option].Enabled = dgvApplicationList.SelectedRows.Count = 1
            Case Else
                [option].Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Raised with Nothing from the selection-changed handler, which InitializeGrid also calls once
    ''' after a rebuild.
    ''' </summary>
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged

#End Region

#Region "Actions"

    ''' <summary>
    ''' Precondition: at least one selected row. Every caller first checks that exactly one row is
    ''' selected.
    ''' </summary>
    Private Function SelectedId() As Guid
        Return CType(dgvApplicationList.SelectedRows(0).Cells(clmID.Index).Value, Guid)
    End Function

    ''' <summary>
    ''' Admin mode is checked again because the shortcut and context-menu paths reach here without
    ''' going through CheckItem. The Nothing entity makes the dialog create a new application.
    ''' </summary>
    Private Sub AddApplication(isWebApplication As Boolean)
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        Using dlg As New frmApplication(Nothing, isWebApplication)
            If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
                ' The new entry is added and the whole collection stored before the row appears,
                ' so the grid never shows an unsaved application.
                _applications.Add(dlg.Application.ID, dlg.Application)
                _applications.Store()
                ' selectRow True clears the old selection, so only the new row ends up selected.
                AddOrUpdateRow(dlg.Application.ID, CreateRow(dlg.Application), True)
            End If
        End Using
    End Sub

    Private Sub AddApplicationGroup()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        Using dlg As New frmApplicationGroup(Nothing)
            If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
                _applicationGroups.Add(dlg.ApplicationGroup.ID, dlg.ApplicationGroup)
                _applicationGroups.Store()
                AddOrUpdateRow(dlg.ApplicationGroup.ID, CreateRow(dlg.ApplicationGroup), True)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The web flag is always False here. The existing application is handed to the dialog, and on
    ''' OK the collection entry under the same ID is replaced.
    ''' </summary>
    Private Sub EditApplication()
        If Not ApplicationSettings.IsAdminModeEnabled OrElse dgvApplicationList.SelectedRows.Count <> 1 Then Exit Sub
        Dim id = SelectedId()
        Using dlg As New frmApplication(_applications(id), False)
            If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
                _applications(id) = dlg.Application
                _applications.Store()
                ' The row is refreshed from the stored collection entry, then the grid is
                ' re-sorted because the name or type may have moved the row.
                EditRow(dgvApplicationList.SelectedRows(0), _applications(id))
                dgvApplicationList.RestoreGridSort()
            End If
        End Using
    End Sub

    Private Sub EditApplicationGroup()
        If Not ApplicationSettings.IsAdminModeEnabled OrElse dgvApplicationList.SelectedRows.Count <> 1 Then Exit Sub
        Dim id = SelectedId()
        Using dlg As New frmApplicationGroup(_applicationGroups(id))
            If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
                _applicationGroups(id) = dlg.ApplicationGroup
                _applicationGroups.Store()
                EditRow(dgvApplicationList.SelectedRows(0), _applicationGroups(id))
                dgvApplicationList.RestoreGridSort()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' An application still referenced is removed only after the reference editor returns OK.
    ''' </summary>
    Private Sub RemoveApplications()
        If Not ApplicationSettings.IsAdminModeEnabled OrElse dgvApplicationList.SelectedRows.Count = 0 Then Exit Sub
        ' The confirmation gets the selection count and the first selected row's name. Only Cancel
        ' aborts; any other result goes on to removal.
        Dim dialog As New frmEntryConfirmation(dgvApplicationList.SelectedRows.Count, dgvApplicationList.SelectedRows(0).Cells(clmName.Index).Value.ToString, Nothing)
        If dialog.ShowDialog = DialogResult.Cancel Then Exit Sub

        ' ToList takes a snapshot because RemoveRow changes SelectedRows while the loop runs.
        For Each row As DataGridViewRow In dgvApplicationList.SelectedRows.Cast(Of DataGridViewRow).ToList
            Dim application As Application = _applications(CType(row.Cells(clmID.Index).Value, Guid))
            ' The referencing groups are found first and passed to the other queries, so
            ' references through those groups are found as well.
            Dim groups = application.GetReferencingApplicationGroups()
            Dim remarks = application.GetReferencingRemarks(groups)
            Dim archivedRemarks = application.GetReferencingArchivedRemarks(groups)
            Dim removedRemarks = application.GetReferencingRemovedRemarks(groups)
            Dim templates = application.GetReferencingRemarkTemplates(groups)
            ' The reference editor opens only when something still refers to the application. A
            ' result other than OK skips this one application, and the loop goes on with the rest.
            If (groups.Count > 0 OrElse remarks.Count > 0 OrElse archivedRemarks.Count > 0 OrElse removedRemarks.Count > 0 OrElse templates.Count > 0) AndAlso
               New frmPoolEntryReferenceEditor(application, remarks, archivedRemarks, removedRemarks, templates, groups).ShowDialog(Me) <> DialogResult.OK Then
                Continue For
            End If
            _applications.Remove(application.ID)
            dgvApplicationList.RemoveRow(application.ID)
        Next
        ' Stored once after the loop, even when every application was skipped.
        _applications.Store()
    End Sub

    Private Sub RemoveApplicationGroups()
        If Not ApplicationSettings.IsAdminModeEnabled OrElse dgvApplicationList.SelectedRows.Count = 0 Then Exit Sub
        Dim dialog As New frmEntryConfirmation(dgvApplicationList.SelectedRows.Count, dgvApplicationList.SelectedRows(0).Cells(clmName.Index).Value.ToString, Nothing)
        If dialog.ShowDialog = DialogResult.Cancel Then Exit Sub

        For Each row As DataGridViewRow In dgvApplicationList.SelectedRows.Cast(Of DataGridViewRow).ToList
            Dim group As ApplicationGroup = _applicationGroups(CType(row.Cells(clmID.Index).Value, Guid))
            Dim remarks = group.GetReferencingRemarks()
            Dim archivedRemarks = group.GetReferencingArchivedRemarks()
            Dim removedRemarks = group.GetReferencingRemovedRemarks()
            Dim templates = group.GetReferencingRemarkTemplates()
            ' Groups have no parent groups, so only remarks and templates are checked, and Nothing
            ' is passed where the application version passes the groups.
            If (remarks.Count > 0 OrElse archivedRemarks.Count > 0 OrElse removedRemarks.Count > 0 OrElse templates.Count > 0) AndAlso
               New frmPoolEntryReferenceEditor(group, remarks, archivedRemarks, removedRemarks, templates, Nothing).ShowDialog(Me) <> DialogResult.OK Then
                Continue For
            End If
            _applicationGroups.Remove(group.ID)
            dgvApplicationList.RemoveRow(group.ID)
        Next
        ' As with applications, one Store call covers all removals in this batch.
        _applicationGroups.Store()
    End Sub

    ''' <summary>
    ''' Outside admin mode the rows open their read-only details.
    ''' </summary>
    Private Sub ShowDetails()
        ' Exactly one row is needed; the read-only dialog matching the category is then shown for
        ' the selected ID.
        If dgvApplicationList.SelectedRows.Count <> 1 Then Exit Sub
        Dim id = SelectedId()
        If _listCategory = ListCategory.Applications Then
            Using dlg As New frmApplicationDetails With {.Application = _applications(id)}
                dlg.ShowDialog(ParentForm)
            End Using
        Else
            Using dlg As New frmApplicationGroupDetails With {.ApplicationGroup = _applicationGroups(id)}
                dlg.ShowDialog(ParentForm)
            End Using
        End If
    End Sub

    Private Sub CopyIdToClipboard()
        If dgvApplicationList.SelectedRows.Count <> 1 Then Exit Sub
        ' Guid.ToString uses the default hyphenated 32-digit format.
        System.Windows.Forms.Clipboard.SetText(SelectedId().ToString())
    End Sub

    Private Sub FilterGrid()
        ' Each row's visibility comes from its entity's MatchesSearch against the filter text. The
        ' entity is looked up by the row's ID cell in the collection for the current category.
        For Each row As DataGridViewRow In dgvApplicationList.Rows
            Dim id = CType(row.Cells(clmID.Index).Value, Guid)
            row.Visible = If(_listCategory = ListCategory.Applications,
                             _applications(id).MatchesSearch(sbxFilter.Text),
                             _applicationGroups(id).MatchesSearch(sbxFilter.Text))
            row.DeselectWhenInvisible()
        Next
    End Sub

#End Region

#Region "Grid"

    ''' <summary>
    ''' Clearing the selection first only when selecting keeps an unselected add from disturbing the
    ''' user's selection. RestoreGridSort then moves the new row to its sorted place.
    ''' </summary>
    Private Sub AddOrUpdateRow(id As Guid, row As DataGridViewRow, selectRow As Boolean)
        If selectRow Then dgvApplicationList.ClearSelection()
        dgvApplicationList.AddRow(id, row)
        row.Selected = selectRow
        dgvApplicationList.RestoreGridSort()
    End Sub

    Private Function CreateRow(entity As ApplicationPoolEntity) As DataGridViewRow
        Dim row As New DataGridViewRow
        ' CreateCells gives the detached row one cell per grid column, so the column indexes used
        ' by EditRow are valid before the row is added.
        row.CreateCells(dgvApplicationList)
        EditRow(row, entity)
        Return row
    End Function

    ''' <summary>
    ''' Fills every cell from the entity. For example, an application with executables a.exe and
    ''' b.exe shows "a.exe, b.exe". A description of "x" + NewLine + "y" shows "x y", and a missing
    ''' description shows empty.
    ''' </summary>
    Private Sub EditRow(row As DataGridViewRow, entity As ApplicationPoolEntity)
        Dim type As IconContainer
        If TypeOf entity Is Application Then
            Dim application = DirectCast(entity, Application)
            type = application.GetTypeImage()
            row.Cells(clmName.Index).Value = application.Name
            row.Cells(clmContent.Index).Value = String.Join(", ", application.Executables.Values.Select(Function(e) e.File.Value))
            row.Cells(clmDescription.Index).Value = If(application.Description, String.Empty).Replace(Environment.NewLine, " ")
            ' Visibility is recomputed from the current filter text, so new and edited rows obey
            ' an active filter without calling FilterGrid.
            row.Visible = application.MatchesSearch(sbxFilter.Text)
        Else
            Dim group = DirectCast(entity, ApplicationGroup)
            type = group.GetTypeImage()
            row.Cells(clmName.Index).Value = group.Name
            row.Cells(clmContent.Index).Value = group.GetContentNames()
            row.Cells(clmDescription.Index).Value = If(group.Description, String.Empty).Replace(Environment.NewLine, " ")
            row.Visible = group.MatchesSearch(sbxFilter.Text)
        End If
        row.Cells(clmType.Index).Value = type.Icon
        row.Cells(clmType.Index).ToolTipText = type.ToolTip
        ' The type's SortIndex is stored beside the icon, giving the type column a value that can
        ' be ordered.
        row.Cells(clmTypeValue.Index).Value = type.SortIndex
        ' The ID cell is the key that SelectedId, FilterGrid and the removal loops read back.
        row.Cells(clmID.Index).Value = entity.ID
    End Sub

    ''' <summary>
    ''' Rows are diffed against the collection, so existing rows are updated in place and the
    ''' selection survives a reload.
    ''' </summary>
    Private Sub InitializeGrid()
        ' The handler is detached so the many row changes during a rebuild raise no ItemChanged.
        ' It is reattached, and called once explicitly, at the end.
        RemoveHandler dgvApplicationList.SelectionChanged, AddressOf dgvApplicationList_SelectionChanged
        If Not _itemsToSelect.Any Then
            For Each row As DataGridViewRow In dgvApplicationList.SelectedRows
                _itemsToSelect.Add(CType(row.Cells(clmID.Index).Value, Guid))
            Next
        End If

        Dim entities As IEnumerable(Of ApplicationPoolEntity) = If(_listCategory = ListCategory.Applications,
                                                                     _applications.Values.Cast(Of ApplicationPoolEntity),
                                                                     _applicationGroups.Values.Cast(Of ApplicationPoolEntity))
        ' Rows whose IDs are gone from the collection are removed first. For example, rows A, B, C
        ' against entities B, C, D: A is removed, B and C are updated in place, and D is added.
        For Each key In dgvApplicationList.RowIdentifier.Except(entities.Select(Function(e) e.ID)).ToList()
            dgvApplicationList.RemoveRow(key)
        Next
        For Each entity In entities
            If dgvApplicationList.ContainsRowIdentifier(entity.ID) Then
                EditRow(dgvApplicationList.GetRow(entity.ID), entity)
            Else
                dgvApplicationList.AddRow(entity.ID, CreateRow(entity))
            End If
        Next
        dgvApplicationList.RestoreGridSort()

        AddHandler dgvApplicationList.SelectionChanged, AddressOf dgvApplicationList_SelectionChanged
        ' The selection is cleared and rebuilt from the saved IDs; IDs that no longer have a row
        ' are skipped.
        dgvApplicationList.ClearSelection()
        For Each id As Guid In _itemsToSelect
            Dim row = dgvApplicationList.TryGetRow(id)
            If row IsNot Nothing Then row.Selected = True
        Next
        _itemsToSelect.Clear()
        ' Called explicitly so ItemChanged fires once even if the selection ended up unchanged.
        dgvApplicationList_SelectionChanged(dgvApplicationList, EventArgs.Empty)
    End Sub

    Private Sub dgvApplicationList_SelectionChanged(sender As Object, e As EventArgs)
        RaiseEvent ItemChanged(Nothing)
    End Sub

    ''' <summary>
    ''' Edit is shown for any selection but enabled only for one row in admin mode. Remove is hidden
    ''' outside admin mode. Copy ID is shown for any selection but enabled only for one row.
    ''' </summary>
    Private Sub dgvApplicationList_ContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvApplicationList.ContextMenuRequest
        Dim admin = ApplicationSettings.IsAdminModeEnabled
        Dim count = dgvApplicationList.SelectedRows.Count
        tsmAdd.Enabled = admin
        tsmEdit.Visible = count <> 0
        tsmEdit.Enabled = admin AndAlso count = 1
        tsmRemove.Visible = admin AndAlso count > 0
        tsmCopyId.Visible = count > 0
        tsmCopyId.Enabled = count = 1
        cmsApplications.Show(dgvApplicationList, New Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Outside admin mode a row request opens read-only details; in admin mode it opens the
    ''' category's editor.
    ''' </summary>
    Private Sub dgvApplicationList_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvApplicationList.ItemSelectionRequest
        If Not ApplicationSettings.IsAdminModeEnabled Then
            ShowDetails()
        ElseIf _listCategory = ListCategory.Applications Then
            EditApplication()
        Else
            EditApplicationGroup()
        End If
    End Sub

    ''' <summary>
    ''' Routed to the category's remove action, which does nothing outside admin mode or with no
    ''' selection.
    ''' </summary>
    Private Sub dgvApplicationList_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvApplicationList.ItemDeletionRequest
        If _listCategory = ListCategory.Applications Then RemoveApplications() Else RemoveApplicationGroups()
    End Sub

    Private Sub tsmAdd_Click(sender As Object, e As EventArgs) Handles tsmAdd.Click
        If _listCategory = ListCategory.Applications Then AddApplication(False) Else AddApplicationGroup()
    End Sub

    Private Sub tsmEdit_Click(sender As Object, e As EventArgs) Handles tsmEdit.Click
        If _listCategory = ListCategory.Applications Then EditApplication() Else EditApplicationGroup()
    End Sub

    Private Sub tsmRemove_Click(sender As Object, e As EventArgs) Handles tsmRemove.Click
        If _listCategory = ListCategory.Applications Then RemoveApplications() Else RemoveApplicationGroups()
    End Sub

    Private Sub tsmCopyId_Click(sender As Object, e As EventArgs) Handles tsmCopyId.Click
        CopyIdToClipboard()
    End Sub

    Private Sub sbxFilter_Executed(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

#End Region

#Region "Content"

    ''' <summary>
    ''' The designer controls are created here rather than in the constructor, so option, shortcut
    ''' and grid setup must run after this call.
    ''' </summary>
    Private Sub ApplicationList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        ' The read-only notice is shown whenever admin mode is off at load time.
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        RegisterOptions()
        RegisterShortcuts()
        ' The first sort is by name, ascending.
        dgvApplicationList.Sort(clmName, ListSortDirection.Ascending)
    End Sub

    Private Sub ContentShowing() Handles Me.Showing
        ' Every Showing starts a load; LoadDataAsync ignores the call while a load is already
        ' running.
        LoadDataAsync()
    End Sub

    Private Sub LoadDataAsync()
        ' LoadingMessage doubles as the busy flag: while it is set, a load is in progress and
        ' further calls return at once.
        If LoadingMessage IsNot Nothing Then Return
        LoadingMessage = My.Resources.Common_Message_Loading
        Task.Run(Sub()
                     Try
                         ' The data source health check runs first; any exception from it or from
                         ' the list loads goes to the Catch.
                         DataSource.Current.CheckHealth()
                         _applications = Applications.List
                         _applicationGroups = ApplicationGroups.List
                         ' Results are passed to the UI thread only when a window handle exists.
                         ' Otherwise only the busy flag is cleared and no grid is built.
                         If IsHandleCreated Then
                             ' The Nothing is cast to Exception so it matches the Action(Of
                             ' Exception) delegate.
                             BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), CType(Nothing, Exception))
                         Else
                             LoadingMessage = Nothing
                         End If
                     Catch ex As Exception
                         If IsHandleCreated Then
                             BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), ex)
                         Else
                             LoadingMessage = Nothing
                         End If
                     End Try
                 End Sub)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The busy flag is cleared first, so a later Showing can retry even
    ''' after a failure.
    ''' </summary>
    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)
        LoadingMessage = Nothing
        If ex IsNot Nothing Then
            ' On failure the exception is logged with this tag, shown to the user and passed to
            ' the severity check; the grid is left as it was.
            Logger.Instance.Log(ex, "A71C")
            ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
        Else
            InitializeGrid()
        End If
    End Sub

    Private Sub ContentRefreshing() Handles Me.Refreshing
        ' A refresh rebuilds the grid from the loaded collections without reloading. It is skipped
        ' before the first load; checking _applications alone works because both collections are
        ' set together.
        If _applications IsNot Nothing Then InitializeGrid()
    End Sub

#End Region

End Class
