' Shows either attributes or attribute groups in one grid, with the mode fixed by the category
' passed to the constructor. On Load it registers category-specific options and shortcuts, and
' CheckItem enables them from the grid's selection count and admin mode. Each Showing or
' Refreshing starts a background load of the matching collection, then BeginInvoke hands the
' result back to the UI thread, where InitializeGrid merges it into the existing rows by ID and
' restores the previous selection. Add, edit and remove change the in-memory collection, persist
' it with Store and then update the affected rows. Column layout is saved to a per-category
' settings entry on refresh and close.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data

''' <summary>
''' One class serves both views; _listCategory decides which collection field is filled, which
''' options, shortcuts and context menu apply, and which settings entry holds the column layout.
''' </summary>
Friend Class AttributeList
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Enumarations"

    ''' <summary>
    ''' Chosen once in the constructor and never changed; every Select Case in the class branches on
    ''' it.
    ''' </summary>
    Enum ListCategory
        Attributes
        AttributeGroups
    End Enum

    ''' <summary>
    ''' Used as option IDs for OptionsManager.RegisterOption and matched against option_.ID in
    ''' CheckItem; only the four keys of the current category, plus Help when tutorials are on, are
    ''' ever registered.
    ''' </summary>
    Private Enum OptionKeys As Integer
        AttributeCreate
        AttributeEdit
        AttributeDelete
        AttributeCopyId

        AttributeGroupCreate
        AttributeGroupEdit
        AttributeGroupDelete
        AttributeGroupCopyId

        Help
    End Enum

#End Region

#Region "Fields"

    ''' <summary>
    ''' Set only in the constructor, so a given instance always shows the same kind of data.
    ''' </summary>
    Private ReadOnly _listCategory As ListCategory

    ''' <summary>
    ''' Filled only in the Attributes view and stays Nothing in the group view; the background load
    ''' replaces the whole reference, while add, edit and remove change its contents.
    ''' </summary>
    Private _attributes As Attributes
    ''' <summary>
    ''' Counterpart of _attributes for the group view; it stays Nothing when the instance shows
    ''' attributes.
    ''' </summary>
    Private _attributeGroups As AttributeGroups

    ''' <summary>
    ''' IDs of the rows that were selected before a grid rebuild; RememberGridSelection fills it and
    ''' RestoreRowSelection empties it again after reselecting.
    ''' </summary>
    Private ReadOnly _itemsToSelect As New List(Of Guid)

#End Region

#Region "Events"

    ''' <summary>
    ''' Fires when a change to the currently selected item has happened to update the options for that item.
    ''' </summary>
    Public Event ItemChanged(item As Object) Implements IChangeableOptions.ItemChanged

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Title and icon come from Shared helpers because MyBase.New must run before any instance
    ''' field is set.
    ''' </summary>
    Public Sub New(listCategory As ListCategory)
        MyBase.New(GetCategoryTitle(listCategory), GetCategoryIcon(listCategory))
        _listCategory = listCategory
    End Sub

#End Region

#Region "Methods"

    Private Sub SetupUI()
        ' Gives the grid an initial ascending order by name before any data arrives.
        dgvAttributeList.Sort(clmName, System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' Create options are ContentOptions gated by admin mode; Edit, Delete and Copy ID are
    ''' ItemOptions that get Me, so their enabled state comes from CheckItem. Both categories point
    ''' Copy ID at the same CopyIdToClipboard.
    ''' </summary>
    Private Sub RegisterOptions()
        Select Case _listCategory
            Case ListCategory.Attributes
                OptionsManager.RegisterOption(OptionKeys.AttributeCreate, New ContentOption(My.Resources.AttributeList_Option_AttributeCreate, My.Resources.AttributeAdd, True, AddressOf AddAttribute, Nothing, ApplicationSettings.IsAdminModeEnabled))
                OptionsManager.RegisterOption(OptionKeys.AttributeEdit, New ItemOption(My.Resources.AttributeList_Option_AttributeEdit, My.Resources.AttributeEdit, AddressOf EditAttribute, Me))
                OptionsManager.RegisterOption(OptionKeys.AttributeDelete, New ItemOption(My.Resources.AttributeList_Option_AttributeDelete, My.Resources.AttributeDelete, AddressOf RemoveAttribute, Me))
                OptionsManager.RegisterOption(OptionKeys.AttributeCopyId, New ItemOption(My.Resources.AttributeList_Option_AttributeCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
            Case ListCategory.AttributeGroups
                OptionsManager.RegisterOption(OptionKeys.AttributeGroupCreate, New ContentOption(My.Resources.AttributeList_Option_AttributeGroupCreate, My.Resources.AttributePackageAdd, True, AddressOf AddAttributeGroup, Nothing, ApplicationSettings.IsAdminModeEnabled))
                OptionsManager.RegisterOption(OptionKeys.AttributeGroupEdit, New ItemOption(My.Resources.AttributeList_Option_AttributeGroupEdit, My.Resources.AttributePackageEdit, AddressOf EditAttributeGroup, Me))
                OptionsManager.RegisterOption(OptionKeys.AttributeGroupDelete, New ItemOption(My.Resources.AttributeList_Option_AttributeGroupDelete, My.Resources.AttributePackageDelete, AddressOf RemoveAttributeGroup, Me))
                OptionsManager.RegisterOption(OptionKeys.AttributeGroupCopyId, New ItemOption(My.Resources.AttributeList_Option_AttributeGroupCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
        End Select

        If My.Settings.ShowTutorial Then
            ' Registered only while the tutorial setting is on, so the Help key may be absent.
            OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
        End If
    End Sub

    ''' <summary>
    ''' The New shortcut opens the add dialog for the current category, and Search moves focus into
    ''' the filter box.
    ''' </summary>
    Private Sub RegisterShortcuts()
        Select Case _listCategory
            Case ListCategory.Attributes
                ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddAttribute))
            Case ListCategory.AttributeGroups
                ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddAttributeGroup))
        End Select

        Dim executeSearch As Action = Sub()
                                          sbxFilter.Focus()
                                      End Sub
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, executeSearch))
    End Sub

    ''' <summary>
    ''' Edit and Copy ID need exactly one selected row, Delete accepts one or more, and admin mode
    ''' gates create, edit and delete but not copy. Example: three rows selected in admin mode
    ''' enables Delete and disables Edit and Copy ID.
    ''' </summary>
    Private Sub CheckItem(option_ As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        'check whether an item is selected and enable/disable options dependent on that
        Select Case option_.ID
            Case OptionKeys.AttributeCreate
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled
            Case OptionKeys.AttributeEdit
                option_.Enabled = If(dgvAttributeList.SelectedRows.Count = 1, ApplicationSettings.IsAdminModeEnabled, False)
            Case OptionKeys.AttributeDelete
                option_.Enabled = If(dgvAttributeList.SelectedRows.Count > 0, ApplicationSettings.IsAdminModeEnabled, False)
            Case OptionKeys.AttributeCopyId
                option_.Enabled = If(dgvAttributeList.SelectedRows.Count = 1, True, False)

            Case OptionKeys.AttributeGroupCreate
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled
            Case OptionKeys.AttributeGroupEdit
                option_.Enabled = If(dgvAttributeList.SelectedRows.Count = 1, ApplicationSettings.IsAdminModeEnabled, False)
            Case OptionKeys.AttributeGroupDelete
                option_.Enabled = If(dgvAttributeList.SelectedRows.Count > 0, ApplicationSettings.IsAdminModeEnabled, False)
            Case OptionKeys.AttributeGroupCopyId
                option_.Enabled = If(dgvAttributeList.SelectedRows.Count = 1, True, False)

            ' Any ID not listed above, Help included, ends up disabled here.
            Case Else
                'if the is an option that is not covered by the select statement, disable.
                option_.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Also called from ContentRefreshing, so a refresh is simply a new load.
    ''' </summary>
    Private Sub ContentShowing() Handles Me.Showing
        LoadDataAsync()
    End Sub

    ''' <summary>
    ''' LoadingMessage also works as a busy flag: while it is not Nothing, further Showing or
    ''' Refreshing calls start no second load. It is reset in LoadDataAsyncCompleted or, when the
    ''' control has no window handle, directly on the worker thread.
    ''' </summary>
    Private Sub LoadDataAsync()
        If LoadingMessage Is Nothing Then
            LoadingMessage = My.Resources.Common_Message_Loading

            System.Threading.Tasks.Task.Run(
                Sub()
                    Try
                        ' Waits 100 ms on the worker thread, before the health check, so the UI
                        ' thread is not held up.
                        Threading.Thread.Sleep(100)

                        'check if datasource is healthy
                        DataSource.Current.CheckHealth()

                        'load data according to category and selected source
                        Select Case _listCategory
                            ' Only the collection for this category is loaded; it is assigned on
                            ' the worker thread and read later on the UI thread, after
                            ' BeginInvoke, in InitializeGrid.
                            Case ListCategory.Attributes
                                LoadAttributes()
                            Case ListCategory.AttributeGroups
                                LoadAttributeGroups()
                        End Select

                        ' BeginInvoke needs a window handle; without one the grid cannot be
                        ' updated, so only the busy flag is cleared.
                        If Me.IsHandleCreated Then
                            ' A typed Nothing is passed as the delegate's single Exception
                            ' argument, which LoadDataAsyncCompleted reads as success.
                            Me.BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), CType(Nothing, Exception))
                        Else
                            LoadingMessage = Nothing
                        End If
                    Catch ex As Exception
                        ' Failures of either the health check or the load reach the UI thread
                        ' through the same callback, carrying the exception.
                        If Me.IsHandleCreated Then
                            Me.BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), ex)
                        Else
                            LoadingMessage = Nothing
                        End If
                    End Try
                End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. On error it logs, shows a dialog and checks severity, and the grid
    ''' keeps its previous rows; on success it merges the freshly loaded data.
    ''' </summary>
    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)
        'reset LoadingMessage to stop spinner from rotating
        LoadingMessage = Nothing

        'exit if there was an error
        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "1187")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
            Exit Sub
        End If

        ' Reached only when the load succeeded, so the collection field for this category is set.
        InitializeGrid()
    End Sub

    ''' <summary>
    ''' The layout is saved before reloading because InitializeGrid restores columns from
    ''' My.Settings; without saving first, column changes made since the last save would be
    ''' overwritten by that restore.
    ''' </summary>
    Private Sub ContentRefreshing() Handles Me.Refreshing
        'store column settings
        SaveGridColumnSettings()

        'reload the data
        ContentShowing()
    End Sub

    ''' <summary>
    ''' Persists the current column layout so the next instance of this view restores it.
    ''' </summary>
    Private Sub ContentClosing() Handles Me.Closing
        'store column settings
        SaveGridColumnSettings()
    End Sub

    Private Sub LoadAttributes()
        ' Replaces the previous collection reference; rows built from the old one are refreshed by
        ' InitializeGrid.
        _attributes = Attributes.List
    End Sub

    Private Sub LoadAttributeGroups()
        ' Same as LoadAttributes, for the group collection.
        _attributeGroups = AttributeGroups.List
    End Sub

    Private Sub CopyIdToClipboard()
        ' Acts only on a single selection; the ID cell holds a Guid, whose string form goes to the
        ' clipboard.
        If dgvAttributeList.SelectedRows.Count = 1 Then
            Clipboard.SetText(CType(dgvAttributeList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid).ToString())
        End If
    End Sub

    ''' <summary>
    ''' Merges rather than rebuilds: rows whose ID is gone are removed, existing rows are updated in
    ''' place and new IDs are appended. Example: grid rows A, B, C and loaded data B, C, D remove A,
    ''' update B and C and add D. The selection handler is detached during the merge so the many row
    ''' changes raise no ItemChanged.
    ''' </summary>
    Private Sub InitializeGrid()
        BeginGridUpdate()
        ' Records the selected IDs before any rows are removed or rewritten.
        RememberGridSelection()

        Select Case _listCategory
            Case ListCategory.Attributes
                ' The attribute view shows the type and source columns; source is filled only by
                ' EditAttributeRow.
                clmType.Visible = True
                clmSource.Visible = True

                'remove all items in the grid that do not exist in attributes anymore
                For Each key In dgvAttributeList.RowIdentifier.Except(_attributes.Keys).ToList
                    dgvAttributeList.RemoveRow(key)
                Next

                'update and add rows as needed
                For Each attribute In _attributes.Values
                    If Not dgvAttributeList.ContainsRowIdentifier(attribute.ID) Then
                        'add new entry
                        dgvAttributeList.AddRow(attribute.ID, CreateAttributeRow(attribute))
                    Else
                        'edit existing entry
                        EditAttributeRow(dgvAttributeList.GetRow(attribute.ID), attribute)
                    End If
                Next

                ' Reattaches the selection handler before columns and selection are restored.
                EndGridUpdate()

                'restore column settings
                dgvAttributeList.RestoreColumnSettings(My.Settings.AttributeColumnSettings.OrderBy(Function(c) c.Order))

            Case ListCategory.AttributeGroups
                ' The group view hides the source column, which EditAttributeGroupRow never fills.
                clmSource.Visible = False
                clmType.Visible = True

                'remove all items in the grid that do not exist in attribute groups anymore
                For Each key In dgvAttributeList.RowIdentifier.Except(_attributeGroups.Keys).ToList
                    dgvAttributeList.RemoveRow(key)
                Next

                'update and add rows as needed
                For Each attributeGroup In _attributeGroups.Values
                    If Not dgvAttributeList.ContainsRowIdentifier(attributeGroup.ID) Then
                        'add new entry
                        dgvAttributeList.AddRow(attributeGroup.ID, CreateAttributeGroupRow(attributeGroup))
                    Else
                        'edit existing entry
                        EditAttributeGroupRow(dgvAttributeList.GetRow(attributeGroup.ID), attributeGroup)
                    End If
                Next

                EndGridUpdate()

                'restore column settings
                dgvAttributeList.RestoreColumnSettings(My.Settings.AttributeGroupColumnSettings.OrderBy(Function(c) c.Order))
                'fallback switching from attributeList to attributeGroupList
                'for an unknown reason the attributeList column type
                'is sometimes not visible AND stored in the settings once
                If Not My.Settings.AttributeGroupColumnSettings.Any(Function(column) column.Name = "clmType" AndAlso column.Visible = True) Then
                    clmType.DisplayIndex = 0
                    clmType.Visible = True
                End If
        End Select

        ' Runs for both categories and ends with one forced selection-change notification.
        RestoreRowSelection()
    End Sub

    ''' <summary>
    ''' Marshals itself onto the UI thread with Invoke when called from another thread.
    ''' </summary>
    Private Sub RememberGridSelection()
        If InvokeRequired Then
            Invoke(New Action(AddressOf RememberGridSelection))
            Exit Sub
        End If

        ' Records only when the list is empty; IDs still pending from an earlier rebuild are kept
        ' and the current selection is not added.
        If _itemsToSelect.Any = False Then
            For Each row As DataGridViewRow In dgvAttributeList.SelectedRows
                Dim guid = CType(row.Cells(clmID.Name).Value, Guid)
                _itemsToSelect.Add(guid)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection and reselects rows whose IDs still exist; IDs whose rows were removed
    ''' during the merge are skipped because TryGetRow returns no row for them.
    ''' </summary>
    Private Sub RestoreRowSelection()
        If InvokeRequired Then
            Invoke(New Action(AddressOf RestoreRowSelection))
            Exit Sub
        End If

        ' The Finally block calls the selection handler directly, so ItemChanged is raised even
        ' when there is nothing to reselect.
        Try
            dgvAttributeList.ClearSelection()

            ' With nothing remembered the grid is left with no selection.
            If Not _itemsToSelect.Any() Then
                Exit Sub
            End If

            'select items again
            For Each guid In _itemsToSelect
                Dim row = dgvAttributeList.TryGetRow(guid)
                If row IsNot Nothing Then row.Selected = True
            Next

            ' Emptied so the next rebuild records a fresh selection instead of reusing these IDs.
            _itemsToSelect.Clear()
        Finally
            'always force selection changed event after selection was restored
            dgvAttributeList_SelectionChanged(dgvAttributeList, EventArgs.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' CreateCells builds one cell per grid column, so EditAttributeRow can index cells by column
    ''' Index; the row is not yet part of the grid.
    ''' </summary>
    Private Function CreateAttributeRow(attribute As Attribute) As DataGridViewRow
        'create new entry
        Dim row = New DataGridViewRow
        row.CreateCells(dgvAttributeList)

        'add new entry
        EditAttributeRow(row, attribute)

        Return row
    End Function

    ''' <summary>
    ''' Must be paired with EndGridUpdate; calling EndGridUpdate without a preceding Begin attaches
    ''' the handler a second time and ItemChanged then fires twice per change.
    ''' </summary>
    Private Sub BeginGridUpdate()
        RemoveGridSelectionHandler()
    End Sub

    Private Sub EndGridUpdate()
        AddGridSelectionHandler()
    End Sub

    Private Sub RemoveGridSelectionHandler()
        RemoveHandler dgvAttributeList.SelectionChanged, AddressOf dgvAttributeList_SelectionChanged
    End Sub

    Private Sub AddGridSelectionHandler()
        AddHandler dgvAttributeList.SelectionChanged, AddressOf dgvAttributeList_SelectionChanged
    End Sub

    ''' <summary>
    ''' Any category other than Attributes gets the group icon.
    ''' </summary>
    Private Shared Function GetCategoryIcon(listCategory As ListCategory) As Image
        Select Case listCategory
            Case ListCategory.Attributes
                Return My.Resources.AttributeList
            Case Else
                Return My.Resources.AttributeGroupList
        End Select
    End Function

    ''' <summary>
    ''' An unknown category falls back to the literal title "Empty".
    ''' </summary>
    Private Shared Function GetCategoryTitle(listcategory As ListCategory) As String
        Select Case listcategory
            Case ListCategory.Attributes
                Return My.Resources.AttributeList_FormTitle_Attributes
            Case ListCategory.AttributeGroups
                Return My.Resources.AttributeList_FormTitle_AttributeGroups
            Case Else
                Return "Empty"
        End Select
    End Function


    ''' <summary>
    ''' Fills every cell by column Index and returns the same row. SortIndex is stored in
    ''' clmTypeValue next to the icon in clmType, and row visibility follows the current filter
    ''' text, so new or updated rows respect an active search.
    ''' </summary>
    Private Function EditAttributeRow(row As DataGridViewRow, attribute As Attribute) As DataGridViewRow
        'get icon and tooltip for attribute or package
        Dim iconContainer = attribute.GetTypeImage

        row.Cells(clmType.Index).Value = iconContainer.Icon
        row.Cells(clmType.Index).ToolTipText = iconContainer.ToolTip
        row.Cells(clmTypeValue.Index).Value = iconContainer.SortIndex
        row.Cells(clmID.Index).Value = attribute.ID
        row.Cells(clmName.Index).Value = attribute.Name
        row.Cells(clmContent.Index).Value = attribute.GetContentString()
        row.Cells(clmSource.Index).Value = attribute.Source.GetCaption()
        ' Only the exact Environment.NewLine sequence becomes a space, so on Windows "a" CRLF "b"
        ' becomes "a b".
        row.Cells(clmDescription.Index).Value = attribute.Description.Replace(Environment.NewLine, " ")
        'set row visibility according to search filter
        row.Visible = attribute.MatchesSearch(sbxFilter.Text)

        Return row
    End Function

    ''' <summary>
    ''' Same construction as CreateAttributeRow, filled through EditAttributeGroupRow.
    ''' </summary>
    Private Function CreateAttributeGroupRow(attributeGroup As AttributeGroup) As DataGridViewRow
        'create new entry
        Dim row = New DataGridViewRow
        row.CreateCells(dgvAttributeList)

        'add new entry
        EditAttributeGroupRow(row, attributeGroup)

        Return row
    End Function

    ''' <summary>
    ''' Unlike the attribute version, it leaves the source cell empty and fills content from
    ''' GetContentNames.
    ''' </summary>
    Private Function EditAttributeGroupRow(row As DataGridViewRow, attributeGroup As AttributeGroup) As DataGridViewRow

        'get icon and tooltip for attribute or package
        Dim iconContainer = attributeGroup.GetTypeImage

        row.Cells(clmType.Index).Value = iconContainer.Icon
        row.Cells(clmType.Index).ToolTipText = iconContainer.ToolTip
        row.Cells(clmTypeValue.Index).Value = iconContainer.SortIndex
        row.Cells(clmID.Index).Value = attributeGroup.ID
        row.Cells(clmName.Index).Value = attributeGroup.Name
        row.Cells(clmContent.Index).Value = attributeGroup.GetContentNames
        row.Cells(clmDescription.Index).Value = attributeGroup.Description.Replace(Environment.NewLine, " ")
        'set row visibility according to search filter
        row.Visible = attributeGroup.MatchesSearch(sbxFilter.Text)

        Return row
    End Function

    ''' <summary>
    ''' The admin check is repeated because the New shortcut reaches this method without passing
    ''' through CheckItem.
    ''' </summary>
    Private Sub AddAttribute()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        'show a new edit form
        Dim frm = New frmAttribute
        If frm.ShowDialog(ParentForm) = DialogResult.OK Then
            'add attribute, store it and create a new row
            _attributes.Add(frm.Attribute)
            _attributes.Store()

            'clear grid selection and create a new row
            dgvAttributeList.ClearSelection()
            Dim row = CreateAttributeRow(frm.Attribute)

            'add new data row and select it
            dgvAttributeList.AddRow(frm.Attribute.ID, row)
            ' The selection was cleared before, so only the new row ends up selected.
            row.Selected = True

            ' Re-applies the grid's sort so the appended row moves to its sorted position.
            dgvAttributeList.RestoreGridSort()
        End If
    End Sub

    Private Sub AddAttributeGroup()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        'show a new edit form
        Dim frm = New frmAttributeGroup
        If frm.ShowDialog(ParentForm) = DialogResult.OK Then
            'add attributeGroup, store it and create a new row
            _attributeGroups.Add(frm.AttributeGroup)
            _attributeGroups.Store()

            'clear grid selection and create a new row
            dgvAttributeList.ClearSelection()
            Dim row = CreateAttributeGroupRow(frm.AttributeGroup)

            'add new data row and select it
            dgvAttributeList.AddRow(frm.AttributeGroup.ID, row)
            row.Selected = True

            dgvAttributeList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Works only with exactly one selected row; the entry under that ID is replaced by the form's
    ''' Attribute object, stored, and the selected row is rewritten from it.
    ''' </summary>
    Private Sub EditAttribute()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If dgvAttributeList.SelectedRows.Count <> 1 Then Exit Sub

        'get guid
        Dim guid = CType(dgvAttributeList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid)

        'open edit form and if the edit form didn't get canceled, update attribute and store
        Dim frm = New frmAttribute(_attributes(guid))
        If frm.ShowDialog(ParentForm) = DialogResult.OK Then
            _attributes(guid) = frm.Attribute
            _attributes.Store()

            'update attribute row
            EditAttributeRow(dgvAttributeList.SelectedRows(0), _attributes(guid))

            dgvAttributeList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Uses the ID of the first selected row, then replaces, stores and redraws that group's row as
    ''' EditAttribute does.
    ''' </summary>
    Private Sub EditAttributeGroup()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If dgvAttributeList.SelectedRows.Count <= 0 Then Exit Sub

        'get guid
        Dim guid = CType(dgvAttributeList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid)

        'open edit form and if the edit form didn't get canceled, update attribute group and store
        Dim frm = New frmAttributeGroup(_attributeGroups(guid))
        If frm.ShowDialog(ParentForm) = DialogResult.OK Then
            _attributeGroups(guid) = frm.AttributeGroup
            _attributeGroups.Store()

            'update attributeGroup row
            EditAttributeGroupRow(dgvAttributeList.SelectedRows(0), _attributeGroups(guid))

            dgvAttributeList.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' One confirmation covers all selected rows, labelled by the first row's name or, when that is
    ''' empty, its content. After that each row is checked for references; a cancelled reference
    ''' editor skips only that entry while the others are still deleted.
    ''' </summary>
    Private Sub RemoveAttribute()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If dgvAttributeList.SelectedRows.Count <= 0 Then Exit Sub

        Dim row = dgvAttributeList.SelectedRows(0)
        Dim name = row.Cells(clmName.Name).Value.ToString

        'if name is null or empty, show the contents of the attribute instead if a single attribute is selected for deletion
        If String.IsNullOrEmpty(name) Then name = row.Cells(clmContent.Name).Value.ToString

        'show the confirmation dialog
        Dim frm = New frmEntryConfirmation(dgvAttributeList.SelectedRows.Count, name, Nothing)
        ' Only Cancel aborts; any other dialog result goes on with deletion.
        If frm.ShowDialog = DialogResult.Cancel Then Exit Sub

        'exit if user wants so
        'loop through all rows and remove them if deleting got confirmed
        For Each row2 As DataGridViewRow In dgvAttributeList.SelectedRows
            Dim guid = CType(row2.Cells(clmID.Name).Value, Guid)
            Dim attribute = _attributes(guid)

            'get all references
            Dim referencingAttributeGroups = attribute.GetReferencingAttributeGroups
            ' The referencing groups are found first and passed to the remaining lookups.
            Dim referencingRemarks = attribute.GetReferencingRemarks(referencingAttributeGroups)
            Dim referencingArchivedRemarks = attribute.GetReferencingArchivedRemarks(referencingAttributeGroups)
            Dim referencingRemovedRemarks = attribute.GetReferencingRemovedRemarks(referencingAttributeGroups)
            Dim referencingRemarkGroups = attribute.GetReferencingRemarkGroups(referencingAttributeGroups)
            Dim referencingRemarkTemplates = attribute.GetReferencingRemarkTemplates(referencingAttributeGroups)
            'if references exist, show reference editor to let the user decide what to update
            If referencingRemarks.Count > 0 OrElse
                 referencingArchivedRemarks.Count > 0 OrElse
                 referencingRemovedRemarks.Count > 0 OrElse
                 referencingAttributeGroups.Count > 0 OrElse
                 referencingRemarkGroups.Count > 0 OrElse
                 referencingRemarkTemplates.Count > 0 Then

                Dim referenceEditor = New frmPoolEntryReferenceEditor(attribute, referencingRemarks, referencingArchivedRemarks, referencingRemovedRemarks, referencingRemarkGroups, referencingRemarkTemplates, referencingAttributeGroups)
                'if the user cancels, do not delete that entry
                If referenceEditor.ShowDialog(Me) <> DialogResult.OK Then
                    Continue For
                End If
            End If

            ' Collection and grid are updated together so every grid row keeps a matching entry,
            ' which FilterGrid relies on.
            _attributes.Remove(attribute.ID)
            dgvAttributeList.RemoveRow(attribute.ID)
        Next

        ' Stores once after the loop, even when every entry was skipped.
        _attributes.Store()
    End Sub

    ''' <summary>
    ''' Same flow as RemoveAttribute; the reference editor gets Nothing in place of referencing
    ''' groups, since groups are not checked for references from other groups.
    ''' </summary>
    Private Sub RemoveAttributeGroup()
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub
        If dgvAttributeList.SelectedRows.Count <= 0 Then Exit Sub

        Dim frm = New frmEntryConfirmation(dgvAttributeList.SelectedRows.Count, dgvAttributeList.SelectedRows.Item(0).Cells(clmName.Name).Value.ToString, Nothing)
        If frm.ShowDialog = DialogResult.Cancel Then Exit Sub

        'exit if user wants so
        'loop through all rows and remove them if deleting got confirmed
        For Each row As DataGridViewRow In dgvAttributeList.SelectedRows
            Dim guid = CType(row.Cells(clmID.Name).Value, Guid)
            Dim attributeGroup = _attributeGroups(guid)

            'get all references
            Dim referencingRemarks = attributeGroup.GetReferencingRemarks
            Dim referencingRemarkGroups = attributeGroup.GetReferencingRemarkGroups
            Dim referencingArchivedRemarks = attributeGroup.GetReferencingArchivedRemarks
            Dim referencingRemovedRemarks = attributeGroup.GetReferencingRemovedRemarks
            Dim referencingRemarkTemplates = attributeGroup.GetReferencingRemarkTemplates
            'if references exist, show reference editor to let the user decide what to update
            If referencingRemarks.Count > 0 OrElse
                 referencingArchivedRemarks.Count > 0 OrElse
                 referencingRemovedRemarks.Count > 0 OrElse
                 referencingRemarkGroups.Count > 0 OrElse
                 referencingRemarkTemplates.Count > 0 Then

                Dim referenceEditor = New frmPoolEntryReferenceEditor(attributeGroup, referencingRemarks, referencingArchivedRemarks, referencingRemovedRemarks, referencingRemarkGroups, referencingRemarkTemplates, Nothing)
                'if the user cancels, do not delete that entry
                If referenceEditor.ShowDialog(Me) <> DialogResult.OK Then
                    Continue For
                End If
            End If

            _attributeGroups.Remove(attributeGroup.ID)
            dgvAttributeList.RemoveRow(attributeGroup.ID)
        Next

        _attributeGroups.Store()
    End Sub

    ''' <summary>
    ''' Read-only view, reached instead of the editor when admin mode is off.
    ''' </summary>
    Private Sub ShowAttributeDetails()
        If dgvAttributeList.SelectedRows.Count <> 1 Then Exit Sub

        'get guid
        Dim guid = CType(dgvAttributeList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid)

        'show details
        Dim frm = New frmAttributeDetails() With {.Attribute = _attributes(guid)}
        frm.ShowDialog(ParentForm)
    End Sub

    ''' <summary>
    ''' Group counterpart of ShowAttributeDetails.
    ''' </summary>
    Private Sub ShowAttributeGroupDetails()
        If dgvAttributeList.SelectedRows.Count <> 1 Then Exit Sub

        'get guid
        Dim guid = CType(dgvAttributeList.SelectedRows.Item(0).Cells(clmID.Name).Value, Guid)

        'show details
        Dim frm = New frmAttributeGroupDetails() With {.AttributeGroup = _attributeGroups(guid)}
        frm.ShowDialog(ParentForm)
    End Sub

    ''' <summary>
    ''' Copies the grid's layout into the settings entry for this category, then saves; a failed
    ''' save is only logged, so closing or refreshing still goes on.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        'save column sort
        Select Case _listCategory
            Case ListCategory.Attributes
                dgvAttributeList.TransferColumnSettings(My.Settings.AttributeColumnSettings)
            Case ListCategory.AttributeGroups
                dgvAttributeList.TransferColumnSettings(My.Settings.AttributeGroupColumnSettings)
        End Select

        Try
            'try to store the sort to the harddisk
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "B094")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up each row's entity by the ID in its cell, so every grid row must have a matching
    ''' entry in the loaded collection.
    ''' </summary>
    Private Sub FilterGrid()
        Dim searchText = sbxFilter.Text

        'filter rows according to search text
        Select Case _listCategory
            Case ListCategory.Attributes
                For Each row As DataGridViewRow In dgvAttributeList.Rows
                    row.Visible = _attributes(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(searchText)
                    row.DeselectWhenInvisible
                Next

            Case ListCategory.AttributeGroups
                For Each row As DataGridViewRow In dgvAttributeList.Rows
                    row.Visible = _attributeGroups(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(searchText)
                    row.DeselectWhenInvisible
                Next
        End Select
    End Sub

#End Region

#Region "Event handler"

#Region "ContextMenu attributes"

    ''' <summary>
    ''' Visibility depends on whether anything is selected and enablement on single selection and
    ''' admin mode. Example: with no selection only Add and no separators are shown; with two rows
    ''' Edit is visible but disabled.
    ''' </summary>
    Private Sub cmsAttributes_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsAttributes.Opening
        tsmAttributesAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmAttributesEdit.Enabled = If(dgvAttributeList.SelectedRows.Count = 1, ApplicationSettings.IsAdminModeEnabled, False)
        tsmAttributesEdit.Visible = (dgvAttributeList.SelectedRows.Count <> 0)
        tsmAttributesRemove.Visible = If(dgvAttributeList.SelectedRows.Count > 0, ApplicationSettings.IsAdminModeEnabled, False)
        tsmAttributesCopyId.Visible = (dgvAttributeList.SelectedRows.Count > 0)
        tsmAttributesCopyId.Enabled = (dgvAttributeList.SelectedRows.Count = 1)
        ToolStripSeparator2.Visible = (dgvAttributeList.SelectedRows.Count > 0)
        ToolStripSeparator3.Visible = (dgvAttributeList.SelectedRows.Count > 0)
    End Sub

    Private Sub tsmAttributesEdit_Click(sender As Object, e As EventArgs) Handles tsmAttributesEdit.Click
        EditAttribute()
    End Sub

    Private Sub tsmAttributesRemove_Click(sender As Object, e As EventArgs) Handles tsmAttributesRemove.Click
        RemoveAttribute()
    End Sub

    Private Sub tsmAttributesAdd_Click(sender As Object, e As EventArgs) Handles tsmAttributesAdd.Click
        AddAttribute()
    End Sub

    Private Sub tsmAttributesCopyId_Click(sender As Object, e As EventArgs) Handles tsmAttributesCopyId.Click
        CopyIdToClipboard()
    End Sub

#End Region

#Region "ContextMenu attribute groups"

    ''' <summary>
    ''' Same rules as the attribute menu, applied to the group menu items.
    ''' </summary>
    Private Sub cmsAttributeGroups_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsAttributeGroups.Opening
        tsmAttributeGroupsAdd.Enabled = ApplicationSettings.IsAdminModeEnabled
        tsmAttributeGroupsEdit.Enabled = If(dgvAttributeList.SelectedRows.Count = 1, ApplicationSettings.IsAdminModeEnabled, False)
        tsmAttributeGroupsEdit.Visible = (dgvAttributeList.SelectedRows.Count <> 0)
        tsmAttributeGroupsRemove.Visible = If(dgvAttributeList.SelectedRows.Count > 0, ApplicationSettings.IsAdminModeEnabled, False)
        tsmAttributeGroupsCopyId.Visible = (dgvAttributeList.SelectedRows.Count > 0)
        tsmAttributeGroupsCopyId.Enabled = (dgvAttributeList.SelectedRows.Count = 1)
        ToolStripSeparator1.Visible = (dgvAttributeList.SelectedRows.Count > 0)
        ToolStripSeparator4.Visible = (dgvAttributeList.SelectedRows.Count > 0)
    End Sub

    Private Sub tsmAttributeGroupsEdit_Click(sender As Object, e As EventArgs) Handles tsmAttributeGroupsEdit.Click
        EditAttributeGroup()
    End Sub

    Private Sub tsmAttributeGroupsRemove_Click(sender As Object, e As EventArgs) Handles tsmAttributeGroupsRemove.Click
        RemoveAttributeGroup()
    End Sub

    Private Sub tsmAttributeGroupsAdd_Click(sender As Object, e As EventArgs) Handles tsmAttributeGroupsAdd.Click
        AddAttributeGroup()
    End Sub

    Private Sub tsmAttributeGroupsCopyId_Click(sender As Object, e As EventArgs) Handles tsmAttributeGroupsCopyId.Click
        CopyIdToClipboard()
    End Sub

#End Region

    ''' <summary>
    ''' The menu for the current category opens at the mouse position relative to the grid.
    ''' </summary>
    Private Sub dgvAttributeList_ContextMenuRequested(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgvAttributeList.ContextMenuRequest
        'show the appropriate context menu
        Select Case _listCategory
            Case ListCategory.Attributes
                cmsAttributes.Show(dgvAttributeList, New Point(e.X, e.Y))
            Case ListCategory.AttributeGroups
                cmsAttributeGroups.Show(dgvAttributeList, New Point(e.X, e.Y))
        End Select
    End Sub

    ''' <summary>
    ''' In admin mode the item opens in its editor; otherwise a read-only details dialog is shown.
    ''' </summary>
    Private Sub dgvAttributeList_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvAttributeList.ItemSelectionRequest
        'open property editor form for selected item
        Select Case _listCategory
            Case ListCategory.Attributes
                If ApplicationSettings.IsAdminModeEnabled Then
                    EditAttribute()
                Else
                    ShowAttributeDetails()
                End If
            Case ListCategory.AttributeGroups
                If ApplicationSettings.IsAdminModeEnabled Then
                    EditAttributeGroup()
                Else
                    ShowAttributeGroupDetails()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The admin check here means a non-admin deletion request does nothing.
    ''' </summary>
    Private Sub dgvAttributeList_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvAttributeList.ItemDeletionRequest
        'remove selected item
        If Not ApplicationSettings.IsAdminModeEnabled Then Exit Sub

        Select Case _listCategory
            Case ListCategory.Attributes
                RemoveAttribute()
            Case ListCategory.AttributeGroups
                RemoveAttributeGroup()
        End Select
    End Sub

    ''' <summary>
    ''' Has no Handles clause; it is attached only through AddGridSelectionHandler, so until the
    ''' first load completes selection changes raise nothing, and RestoreRowSelection also calls it
    ''' directly.
    ''' </summary>
    Private Sub dgvAttributeList_SelectionChanged(sender As Object, e As EventArgs)
        RaiseEvent ItemChanged(Nothing)
    End Sub

    Private Sub sbxFilter_Filter(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        ' Re-evaluates visibility of all rows against the current search text.
        FilterGrid()
    End Sub

    ''' <summary>
    ''' InitializeComponent runs here, so options, shortcuts and the initial sort are set up only
    ''' after the designer controls exist.
    ''' </summary>
    Private Sub AttributeList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        RegisterOptions()
        RegisterShortcuts()
        SetupUI()
    End Sub

#End Region


End Class
