' Shows the category groups and categories directly under one parent group of a remark group in a
' grid, and lets the user create, edit, delete, cut/paste and drag those entries, with every
' change gated on admin mode. When it is shown without a parent group, it loads the categorization
' hierarchy through an asynchronous delegate call, caches it per remark group ID, marshals the
' result back to the UI thread and then fills the grid from the root group. Options registered at
' load are enabled one by one in CheckItem from the current selection and clipboard, and
' ItemChanged is raised with the selected entity whenever the selection changes. Bulk row changes
' are wrapped in BeginGridUpdate/EndGridUpdate, which detach the SelectionChanged handler, after
' which that handler is called once by hand. Each row's Tag holds the entity it displays, and
' every handler reads the entity back from there.
Imports PRIRADEX.aws.Admin.Core
Imports System.Runtime.Remoting.Messaging
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.aws.Admin.UI.CategoryList
Imports System.ComponentModel
Imports PRIRADEX.Utils.UI.Forms

Partial Friend Class CategoryList
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' These values are the option IDs handed to OptionsManager, and CheckItem matches option_.ID
    ''' against them to decide which rule sets Enabled.
    ''' </summary>
    Private Enum OptionKeys
        ContentParentGroupEdit
        ContentParentGroupDelete
        CategoryGroupCreate
        CategoryCreate
        CategoryCopyId
        CategorySubscriptions
        ItemCut
        ItemPaste
        ItemEdit
        ItemDelete
        Help
    End Enum

    ''' <summary>
    ''' Stored in the hidden clmTypeImageValue cell, which CategoryList_Load makes the
    ''' GroupByColumn, so group rows and category rows are grouped apart in the grid.
    ''' </summary>
    Private Enum ContentType
        CategoryGroup
        Category
    End Enum

    ''' <summary>
    ''' Set True by Scroll or Resize and back to False by a cell mouse-down; CellMouseLeave starts a
    ''' drag only while it is False, so dragging the scrollbar or resizing the grid with the left
    ''' button held does not start a drag.
    ''' </summary>
    Private _gridScroll As Boolean
    ''' <summary>
    ''' Nothing for the top-level list until the hierarchy has loaded, then replaced with the
    ''' hierarchy's root group; while Nothing, CheckItem disables every option.
    ''' </summary>
    Private _contentParentGroup As CategoryGroup
    Private ReadOnly _remarkGroup As MobileRemarkGroup

    Public ReadOnly Property ContentParentGroup As CategoryGroup
        Get
            Return _contentParentGroup
        End Get
    End Property

#Region "Events"

    Public Event ItemChanged(item As Object) Implements IChangeableOptions.ItemChanged

#End Region

#Region "Ctor"

    ''' <summary>
    ''' A Nothing parentGroup means the top-level list, which gets the navigation caption and the
    ''' Categories icon; otherwise the group's default caption and the folder icon are used.
    ''' </summary>
    Public Sub New(parentGroup As CategoryGroup, remarkGroup As MobileRemarkGroup)
        MyBase.New(If(parentGroup IsNot Nothing, parentGroup.Caption.Default, My.Resources.frmMain_Navigation_NodeCategories),
                   If(parentGroup IsNot Nothing, My.Resources.Folder, My.Resources.Categories))

        _gridScroll = False
        _contentParentGroup = parentGroup
        Me._remarkGroup = remarkGroup

    End Sub

#End Region

#Region "Option handling"

    ''' <summary>
    ''' Called once from CategoryList_Load. Edit and delete of the shown group are registered only
    ''' for a non-root parent group, so a top-level list that starts with no parent never gets them,
    ''' even after its root group is loaded.
    ''' </summary>
    Private Sub RegisterOptions()
        'Option: Edit this group
        If ContentParentGroup IsNot Nothing AndAlso Not ContentParentGroup.IsRootGroup Then
            OptionsManager.RegisterOption(OptionKeys.ContentParentGroupEdit, New CategoryOption(My.Resources.CategoryList_Option_ContentParentGroupEdit, My.Resources.Edit, True, AddressOf EditThisGroup, ApplicationSettings.IsAdminModeEnabled))
            OptionsManager.RegisterOption(OptionKeys.ContentParentGroupDelete, New CategoryOption(My.Resources.CategoryList_Option_ContentParentGroupDelete, My.Resources.Delete, True, AddressOf DeleteThisGroup, ApplicationSettings.IsAdminModeEnabled))
        End If

        'Option: Add group
        Dim addCategoryGroupOption As ContentOption = New ContentOption(My.Resources.CategoryList_Option_CategoryGroupCreate, My.Resources.FolderAdd, True, AddressOf AddCategoryGroup, Me, True)
        ' Starts disabled; CheckItem turns it on from the admin-mode setting once a parent group
        ' exists.
        addCategoryGroupOption.Enabled = False
        OptionsManager.RegisterOption(OptionKeys.CategoryGroupCreate, addCategoryGroupOption)

        'Option: Add category
        Dim addCategoryOption As ContentOption = New ContentOption(My.Resources.CategoryList_Option_CategoryCreate, My.Resources.CategoryAdd, True, AddressOf AddCategory, Me, True)
        addCategoryOption.Enabled = False
        OptionsManager.RegisterOption(OptionKeys.CategoryCreate, addCategoryOption)

        'Option: Category subscriptions
        OptionsManager.RegisterOption(OptionKeys.CategorySubscriptions, New ItemOption(My.Resources.CategoryList_Option_CategorySubscriptions, My.Resources.CategorySubscriptions, AddressOf OpenCategorySubscriptions, Me))

        'Option: Cut item
        OptionsManager.RegisterOption(OptionKeys.ItemCut, New ItemOption(My.Resources.Common_Option_Cut, My.Resources.Cut, AddressOf CutListItems, Me))

        'Option: Paste item
        OptionsManager.RegisterOption(OptionKeys.ItemPaste, New ItemOption(My.Resources.Common_Option_Paste, My.Resources.Paste, AddressOf PasteCategoryListItems, Me))

        'Option: Edit item
        OptionsManager.RegisterOption(OptionKeys.ItemEdit, New ItemOption(My.Resources.Common_Option_Edit, My.Resources.Edit, AddressOf EditItem, Me))

        'Option: Delete items
        OptionsManager.RegisterOption(OptionKeys.ItemDelete, New ItemOption(My.Resources.Common_Option_Delete, My.Resources.Delete, AddressOf RemoveItems, Me))

        'Option: Copy ID
        OptionsManager.RegisterOption(OptionKeys.CategoryCopyId, New ItemOption(My.Resources.CategoryList_Option_CategoryCopyId, My.Resources.Copy, AddressOf CopyIdToClipboard, Me))

        ' The tutorial option exists only when the ShowTutorial user setting is on; as it is not
        ' matched in CheckItem, it falls into Case Else and is always enabled.
        If My.Settings.ShowTutorial Then
            OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
        End If

    End Sub

    ''' <summary>
    ''' Evaluated per option; the item argument is not used, the state comes from the grid selection
    ''' and the shared clipboard. Example in admin mode with two rows selected: Cut and Delete are
    ''' enabled, while Edit, Copy ID and Subscriptions stay disabled because they need exactly one
    ''' selected row.
    ''' </summary>
    Private Sub CheckItem(ByVal option_ As OptionBase, ByVal item As Object) Implements IChangeableOptions.CheckItem
        If ContentParentGroup Is Nothing Then
            option_.Enabled = False
            Return
        End If

        Select Case option_.ID

            Case OptionKeys.CategoryCreate
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled

            Case OptionKeys.CategoryGroupCreate
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled

            Case OptionKeys.ContentParentGroupDelete
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled

            Case OptionKeys.ContentParentGroupEdit
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled

            Case OptionKeys.ItemCut, OptionKeys.ItemDelete
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count > 0

            ' Paste needs clipboard content of the category-list context; items cut in another
            ' kind of list leave it disabled even when the clipboard is not empty.
            Case OptionKeys.ItemPaste
                If ContentContainer.Clipboard.Context = ClipboardContext.CategoryListEntity AndAlso ContentContainer.Clipboard.Items.Count > 0 Then
                    option_.Enabled = ApplicationSettings.IsAdminModeEnabled
                Else
                    option_.Enabled = False
                End If

            Case OptionKeys.ItemEdit
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count = 1

            Case OptionKeys.CategoryCopyId
                ' Copy ID is the only selection-based option not gated on admin mode, and it
                ' applies only to categories, not groups.
                option_.Enabled = dgvContent.SelectedRows.Count = 1 AndAlso TypeOf dgvContent.SelectedRows(0).Tag Is Category

            Case OptionKeys.CategorySubscriptions
                option_.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count = 1 AndAlso TypeOf dgvContent.SelectedRows(0).Tag Is Category

            Case Else
                option_.Enabled = True

        End Select

    End Sub

#End Region

#Region "Shortcut handling"

    Private Sub RegisterShortcuts()
        ' The New shortcut always adds a category, never a group; the Search shortcut only moves
        ' focus to the filter box.
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddCategory))
        Dim searchAction As New Action(Sub() Me.sbxFilter.Focus())
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, searchAction))
    End Sub

#End Region

#Region "Create and Edit"

    ''' <summary>
    ''' The new group is added to the in-memory parent's Groups and also handed to ContentContainer,
    ''' in the same way as the root group after loading. Selection is cleared first so that only the
    ''' new row ends up selected, and RestoreGridSort moves it to its sorted position.
    ''' </summary>
    Private Sub AddCategoryGroup()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim frm As New frmCategoryGroup(_remarkGroup, ContentParentGroup)
            frm.ShowDialog(Me.ParentForm)
            If frm.DialogResult = DialogResult.OK Then
                ContentParentGroup.Groups.Add(frm.CategoryGroup)
                ContentContainer.AddCategoryGroup(_remarkGroup, frm.CategoryGroup)
                dgvContent.ClearSelection()
                Dim row As DataGridViewRow = CreateCategoryGroupRow(frm.CategoryGroup)
                dgvContent.AddRow(frm.CategoryGroup.Id, row)
                row.Selected = True
                dgvContent.RestoreGridSort()
            End If
        End If
    End Sub

    Private Sub AddCategory()
        If ApplicationSettings.IsAdminModeEnabled Then
            ' Caps the category count at 150 per remark group, counted on the cached hierarchy;
            ' the indexer requires that the hierarchy for this remark group ID is already in the
            ' cache.
            If TemporarySettings.Instance.CategorizationHierarchyCache(_remarkGroup.ID).GetCategoryCount() >= 150 Then
                MessageBox.Show(Me, String.Format(My.Resources.CategoryList_AddCategory_MessageBoxMaxCountReachedBody, 150), My.Resources.CategoryList_AddCategory_MessageBoxMaxCountReachedCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim frm As New frmCategory(_remarkGroup, ContentParentGroup)
            frm.ShowDialog(Me.ParentForm)
            If frm.DialogResult = DialogResult.OK Then
                ' Unlike a new group, a new category is only added to the parent's Categories and
                ' the grid, not passed to ContentContainer.
                ContentParentGroup.Categories.Add(frm.Category)
                dgvContent.ClearSelection()
                Dim row As DataGridViewRow = CreateCategoryRow(frm.Category)
                dgvContent.AddRow(frm.Category.Id, row)
                row.Selected = True
                dgvContent.RestoreGridSort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads SelectedRows(0) without a count check, so a selected row must exist; any Tag that is
    ''' not a CategoryGroup is treated as a Category.
    ''' </summary>
    Private Sub EditItem()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim row As DataGridViewRow = dgvContent.SelectedRows(0)
            If TypeOf row.Tag Is CategoryGroup Then
                EditCategoryGroup(row)
            Else
                EditCategory(row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dialog gets this group's own parent as the parent and this group as the one to edit;
    ''' after OK the container is refreshed and the title is rebuilt, because the caption may have
    ''' changed.
    ''' </summary>
    Private Sub EditThisGroup()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim frm As New frmCategoryGroup(_remarkGroup, ContentParentGroup.ParentGroup, ContentParentGroup)
            frm.ShowDialog(Me.ParentForm)
            If frm.DialogResult = DialogResult.OK Then
                ContentContainer.RefreshCategoryGroup(frm.CategoryGroup)
                RefreshTitle()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, the deletion dialog gets this group's parent and a one-element list
    ''' holding this group; this list's grid is left untouched here.
    ''' </summary>
    Private Sub DeleteThisGroup()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim frm As New frmEntryConfirmation(String.Format(My.Resources.CategoryList_DeleteCategoryGroup_MessageBoxDeleteBody, ContentParentGroup.Caption.Default), Nothing, Nothing, Nothing, Nothing)
            If frm.ShowDialog() = DialogResult.OK Then
                Dim ed As New frmCategorizationEntityDeletion(_remarkGroup, ContentContainer, ContentParentGroup.ParentGroup, New List(Of CategoryGroup)({ContentParentGroup}))
                ed.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The existing row is rewritten in place from the dialog's group, then RestoreGridSort runs
    ''' because a new caption can change the row's sorted position.
    ''' </summary>
    Private Sub EditCategoryGroup(ByVal categoryGroupRow As DataGridViewRow)
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim group As CategoryGroup = DirectCast(categoryGroupRow.Tag, CategoryGroup)
            Dim frm As New frmCategoryGroup(_remarkGroup, ContentParentGroup, group)
            frm.ShowDialog(Me.ParentForm)
            If frm.DialogResult = DialogResult.OK Then
                ContentContainer.RefreshCategoryGroup(frm.CategoryGroup)
                EditCategoryGroupRow(categoryGroupRow, frm.CategoryGroup)
                dgvContent.RestoreGridSort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The category row is updated in place from the dialog's result, then the sort is reapplied
    ''' for a changed name.
    ''' </summary>
    Private Sub EditCategory(ByVal categoryRow As DataGridViewRow)
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim category As Category = DirectCast(categoryRow.Tag, Category)
            Dim frm As New frmCategory(_remarkGroup, category)
            frm.ShowDialog(Me.ParentForm)
            If frm.DialogResult = DialogResult.OK Then
                EditCategoryRow(categoryRow, frm.Category)
                dgvContent.RestoreGridSort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Subcontent is looked up by the group ID's string form; if no subcontent is registered under
    ''' that key, nothing happens.
    ''' </summary>
    Private Sub NavigateToGroup(ByVal groupId As Guid)
        Dim content As IContent = Nothing
        If SubContent.TryGetValue(groupId.ToString(), content) Then
            ContentContainer.ContentRequest(content.ID)
        End If
    End Sub

#End Region

#Region "Remove"

    ''' <summary>
    ''' The confirmation shows the number of selected rows and the first row's name. Only IDs
    ''' reported in ed.DeletedEntries lose their rows, so an entity the deletion dialog did not
    ''' delete keeps its row.
    ''' </summary>
    Private Sub RemoveItems()
        If ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count > 0 Then
            Dim confirmation As New frmEntryConfirmation(dgvContent.SelectedRows.Count, dgvContent.SelectedRows(0).Cells(clmName.Index).Value.ToString(), Nothing)
            If confirmation.ShowDialog() = DialogResult.OK Then
                Dim entities As New List(Of CategorizationEntity)
                For Each selectedRow As DataGridViewRow In dgvContent.SelectedRows
                    Dim entity As CategorizationEntity = DirectCast(selectedRow.Tag, CategorizationEntity)
                    entities.Add(entity)
                Next
                Dim ed As New frmCategorizationEntityDeletion(_remarkGroup, ContentContainer, ContentParentGroup, entities)
                ed.ShowDialog()
                BeginGridUpdate()
                For Each deletedEntityId As Guid In ed.DeletedEntries
                    dgvContent.RemoveRow(deletedEntityId)
                Next
                EndGridUpdate()
                ' The selection handler was detached during removal, so it is called directly to
                ' raise ItemChanged for whatever selection remains.
                dgvContent_SelectionChanged(dgvContent, EventArgs.Empty)
            End If
        End If
    End Sub

#End Region

#Region "Category details"

    ''' <summary>
    ''' The details dialog gets a CategoryReference built from the category's ID, default caption,
    ''' path and the remark group ID, rather than the category object itself.
    ''' </summary>
    Private Sub ShowCategoryDetails()
        If dgvContent.SelectedRows.Count = 1 AndAlso TypeOf dgvContent.SelectedRows(0).Tag Is Category Then
            Dim category As Category = DirectCast(dgvContent.SelectedRows(0).Tag, Category)
            Dim frm As New frmCategoryDetails() With {.Category = CategoryReference.Create(category.Id, category.Caption.Default, category.Path, _remarkGroup.ID)}
            frm.ShowDialog(Me.ParentForm)
        End If
    End Sub

#End Region

#Region "Cut/Paste"

    ''' <summary>
    ''' Each clipboard item pairs the current parent group, as source, with the selected entity.
    ''' ItemChanged is then raised with the single cut entity, or with Nothing when several were
    ''' cut.
    ''' </summary>
    Private Sub CutListItems()
        If ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count > 0 Then
            Dim cutItems As New List(Of Clipboard(Of ClipboardContext).Item)
            For Each selectedRow As DataGridViewRow In dgvContent.SelectedRows
                If TypeOf selectedRow.Tag Is CategoryGroup Then
                    Dim categoryGroup As CategoryGroup = DirectCast(selectedRow.Tag, CategoryGroup)
                    cutItems.Add(New Clipboard(Of ClipboardContext).Item(ContentParentGroup, categoryGroup))
                Else
                    Dim category As Category = DirectCast(selectedRow.Tag, Category)
                    cutItems.Add(New Clipboard(Of ClipboardContext).Item(ContentParentGroup, category))
                End If
            Next
            ContentContainer.Clipboard.AddItems(ClipboardContext.CategoryListEntity, cutItems, True)
            If cutItems.Count = 1 Then
                RaiseEvent ItemChanged(cutItems.First().Value)
            Else
                RaiseEvent ItemChanged(Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Groups are skipped when they are the group shown here or when ContainsGroup reports they
    ''' contain it, which would move a group into itself or below itself; categories always pass.
    ''' Example: clipboard holds group A and this list shows A's child B, so A.ContainsGroup(B) is
    ''' true and A is dropped.
    ''' </summary>
    Private Sub PasteCategoryListItems()
        If ApplicationSettings.IsAdminModeEnabled AndAlso ContentContainer.Clipboard.Context = ClipboardContext.CategoryListEntity AndAlso ContentContainer.Clipboard.Items.Any() Then
            dgvContent.ClearSelection()
            Dim pastedItems As New List(Of CategorizationEntity)
            For Each clipboardItem In ContentContainer.Clipboard.Items
                Dim pastedItem As CategorizationEntity = DirectCast(clipboardItem.Value, CategorizationEntity)
                If TypeOf pastedItem Is CategoryGroup Then
                    If Not ContentParentGroup.Id = pastedItem.Id AndAlso Not DirectCast(pastedItem, CategoryGroup).ContainsGroup(ContentParentGroup) Then
                        pastedItems.Add(pastedItem)
                    End If
                Else
                    pastedItems.Add(pastedItem)
                End If
            Next
            ' Rows are added only for entities listed in mov.MovedEntries; each added row is
            ' selected, so after the update the selection is exactly the moved entries.
            If pastedItems.Any() Then
                Dim mov As New frmCategorizationEntityMove(_remarkGroup, ContentContainer, ContentParentGroup, pastedItems)
                mov.ShowDialog()
                BeginGridUpdate()
                For Each pastedItemId As CategorizationEntity In mov.MovedEntries
                    If TypeOf pastedItemId Is Category Then
                        Dim category As Category = DirectCast(pastedItemId, Category)
                        Dim categoryRow As DataGridViewRow = CreateCategoryRow(category)
                        dgvContent.AddRow(category.Id, categoryRow)
                        categoryRow.Selected = True
                    Else
                        Dim categoryGroup As CategoryGroup = DirectCast(pastedItemId, CategoryGroup)
                        Dim categoryGroupRow As DataGridViewRow = CreateCategoryGroupRow(categoryGroup)
                        dgvContent.AddRow(categoryGroup.Id, categoryGroupRow)
                        categoryGroupRow.Selected = True
                    End If
                Next
                EndGridUpdate()
                dgvContent.RestoreGridSort()
                dgvContent_SelectionChanged(dgvContent, EventArgs.Empty)
            End If
        End If
    End Sub

#End Region

#Region "Clipboard related shortcuts"

    ''' <summary>
    ''' Only category-list clipboard content is handled; a paste request in any other context does
    ''' nothing.
    ''' </summary>
    Protected Overrides Sub PasteItems()
        Select Case ContentContainer.Clipboard.Context
            Case ClipboardContext.CategoryListEntity
                PasteCategoryListItems()
        End Select
    End Sub

#End Region

#Region "Content"

#Region "Content handling"

#Region "Data retrieval"

    ''' <summary>
    ''' LoadingMessage doubles as the in-progress flag: while it is set, further calls return at
    ''' once. BeginInvoke on the delegate runs LoadCategorizationHierarchy on a pool thread and then
    ''' calls the callback on that thread.
    ''' </summary>
    Private Sub LoadCategorizationHierarchyAsync()
        If LoadingMessage Is Nothing Then
            LoadingMessage = My.Resources.CategoryList_Message_LoadingHierarchy
            Dim t As New Func(Of CategorizationHierarchy)(AddressOf LoadCategorizationHierarchy)
            t.BeginInvoke(AddressOf LoadCategorizationHierarchyAsyncCallback, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The service is called only when the cache has no entry for this
    ''' remark group ID, so later loads and refreshes reuse the cached hierarchy; the 200 ms sleep
    ''' runs on every call, cache hit or not.
    ''' </summary>
    Private Function LoadCategorizationHierarchy() As CategorizationHierarchy
        If Not TemporarySettings.Instance.CategorizationHierarchyCache.ContainsKey(_remarkGroup.ID) Then
            TemporarySettings.Instance.CategorizationHierarchyCache.Add(_remarkGroup.ID, MobileService.Instance.LoadCategorizationHierarchy(_remarkGroup.PermissionToken, _remarkGroup.ID))
        End If
        System.Threading.Thread.Sleep(200)
        Return TemporarySettings.Instance.CategorizationHierarchyCache(_remarkGroup.ID)
    End Function

    ''' <summary>
    ''' EndInvoke rethrows any exception from the load, which is caught below. The result goes to
    ''' the UI thread through BeginInvoke only if the window handle exists; otherwise LoadingMessage
    ''' is cleared so a later showing can start a new load.
    ''' </summary>
    Private Sub LoadCategorizationHierarchyAsyncCallback(ByVal ar As IAsyncResult)
        Try
            Dim invokedMethod As Func(Of CategorizationHierarchy) = DirectCast(DirectCast(ar, AsyncResult).AsyncDelegate, Func(Of CategorizationHierarchy))
            Dim hierarchy As CategorizationHierarchy = invokedMethod.EndInvoke(ar)
            If IsHandleCreated Then
                Dim d As New Action(Of CategorizationHierarchy, Exception)(AddressOf LoadCategorizationHierarchyAsyncCompleted)
                BeginInvoke(d, hierarchy, Nothing)
            Else
                LoadingMessage = Nothing
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "9226")
            If IsHandleCreated Then
                Dim d As New Action(Of CategorizationHierarchy, Exception)(AddressOf LoadCategorizationHierarchyAsyncCompleted)
                BeginInvoke(d, Nothing, ex)
            Else
                LoadingMessage = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The exception is kept in the link's Tag for lnkShowError to display.
    ''' On success the root group becomes the parent group, so later showings skip the load and go
    ''' straight to InitializeGrid.
    ''' </summary>
    Private Sub LoadCategorizationHierarchyAsyncCompleted(ByVal hierarchy As CategorizationHierarchy, ByVal ex As Exception)
        LoadingMessage = Nothing
        Dim hasError As Boolean = ex IsNot Nothing
        flpError.Visible = hasError
        lnkShowError.Tag = ex
        If Not hasError Then
            dgvContent.Visible = True
            _contentParentGroup = hierarchy.RootGroup
            ContentContainer.AddCategoryGroup(_remarkGroup, hierarchy.RootGroup)
            InitializeGrid()
        Else
            Logger.Instance.Log(ex, "49F7")
            ExceptionHandler.CheckExceptionSeverity(ex, True)
            RaiseEvent ItemChanged(Nothing)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' A top-level list still lacking a parent group loads the hierarchy in the background;
    ''' otherwise the grid is rebuilt directly from the in-memory group.
    ''' </summary>
    Private Sub ContentShowing() Handles MyBase.Showing
        RefreshTitle()
        If ContentParentGroup Is Nothing Then
            LoadCategorizationHierarchyAsync()
        Else
            InitializeGrid()
        End If
    End Sub

    ''' <summary>
    ''' Column settings are saved first so that InitializeGrid's RestoreColumnSettings reapplies the
    ''' current layout instead of the last saved one.
    ''' </summary>
    Private Sub ContentRefresh() Handles MyBase.Refreshing
        SaveGridColumnSettings()
        ContentShowing()
    End Sub

    Private Sub ContentClosing() Handles MyBase.Closing
        SaveGridColumnSettings()
    End Sub

#End Region

#Region "Title handling"

    ''' <summary>
    ''' Both a missing parent and the root group get the generic navigation caption; only child
    ''' groups show their own caption.
    ''' </summary>
    Private Sub RefreshTitle()
        SetTitle(If(ContentParentGroup IsNot Nothing AndAlso Not ContentParentGroup.IsRootGroup, ContentParentGroup.Caption.Default, My.Resources.frmMain_Navigation_NodeCategories))
    End Sub

#End Region

#Region "Grid handling"

    ''' <summary>
    ''' Only a single selected category has its GUID copied as text; a selected group copies
    ''' nothing.
    ''' </summary>
    Private Sub CopyIdToClipboard()
        If dgvContent.SelectedRows.Count = 1 Then
            Dim row As DataGridViewRow = dgvContent.SelectedRows(0)
            If TypeOf row.Tag Is Category Then
                Clipboard.SetText(DirectCast(row.Tag, Category).Id.ToString())
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sorts by name, removes every row, then adds group rows followed by category rows. Row keys
    ''' are copied with ToList because RemoveRow changes the identifier collection being looped
    ''' over.
    ''' </summary>
    Private Sub InitializeGrid()
        'Sort by name
        dgvContent.ToggleSortEx(clmName, System.ComponentModel.ListSortDirection.Ascending)

        BeginGridUpdate()
        'Clear all rows
        For Each rowKey As Guid In dgvContent.RowIdentifier.ToList()
            dgvContent.RemoveRow(rowKey)
        Next

        'Add category groups and categories
        For Each categoryGroup As CategoryGroup In ContentParentGroup.Groups.Values
            ' After the full clear, this test is true only when an ID repeats, in which case the
            ' later entity overwrites the existing row.
            If Not dgvContent.ContainsRowIdentifier(categoryGroup.Id) Then
                dgvContent.AddRow(categoryGroup.Id, CreateCategoryGroupRow(categoryGroup))
            Else
                EditCategoryGroupRow(dgvContent.GetRow(categoryGroup.Id), categoryGroup)

            End If
        Next
        For Each category As Category In ContentParentGroup.Categories.Values
            If Not dgvContent.ContainsRowIdentifier(category.Id) Then
                dgvContent.AddRow(category.Id, CreateCategoryRow(category))
            Else
                EditCategoryRow(dgvContent.GetRow(category.Id), category)
            End If
        Next
        EndGridUpdate()
        ' Saved column settings are applied in their stored Order, after all rows exist.
        dgvContent.RestoreColumnSettings(My.Settings.CategoryListColumnSettings.OrderBy(Function(c) c.Order))
        ' Starts with nothing selected, and since SelectionChanged is handled directly after the
        ' update, ItemChanged is raised with Nothing.
        dgvContent.ClearSelection()
        dgvContent_SelectionChanged(dgvContent, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' CreateCells shapes the new row to the grid's columns so the column-index lookups in
    ''' EditCategoryRow are valid; filling is shared with in-place edits.
    ''' </summary>
    Private Function CreateCategoryRow(ByVal category As Category) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvContent)
        EditCategoryRow(row, category)
        Return row
    End Function

    ''' <summary>
    ''' Tag receives the entity that every handler casts back. Line breaks in the description become
    ''' spaces so the cell shows a single line, and a null or empty description becomes an empty
    ''' string. Visibility follows the current filter text, so new and edited rows respect an active
    ''' filter.
    ''' </summary>
    Private Function EditCategoryRow(ByVal row As DataGridViewRow, ByVal category As Category) As DataGridViewRow
        row.Tag = category
        row.Cells(clmTypeImage.Index).Value = My.Resources.Category
        row.Cells(clmTypeImageValue.Index).Value = ContentType.Category
        row.Cells(clmName.Index).Value = category.Caption.Default
        row.Cells(clmDescription.Index).Value = If(Not String.IsNullOrEmpty(category.Description.Default), category.Description.Default.Replace(Environment.NewLine, " "), String.Empty)
        row.Cells(clmNotice.Index).Value = category.Notice
        row.Visible = category.MatchesSearch(Me.sbxFilter.Text)
        Return row
    End Function

    Private Function CreateCategoryGroupRow(ByVal group As CategoryGroup) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvContent)
        EditCategoryGroupRow(row, group)
        Return row
    End Function

    ''' <summary>
    ''' Same filling as for a category row, but with the blank folder icon and the CategoryGroup
    ''' type value.
    ''' </summary>
    Private Function EditCategoryGroupRow(ByVal row As DataGridViewRow, ByVal group As CategoryGroup) As DataGridViewRow
        row.Tag = group
        row.Cells(clmTypeImage.Index).Value = My.Resources.FolderBlank
        row.Cells(clmTypeImageValue.Index).Value = ContentType.CategoryGroup
        row.Cells(clmName.Index).Value = group.Caption.Default
        row.Cells(clmDescription.Index).Value = If(Not String.IsNullOrEmpty(group.Description.Default), group.Description.Default.Replace(Environment.NewLine, " "), String.Empty)
        row.Cells(clmNotice.Index).Value = group.Notice
        row.Visible = group.MatchesSearch(Me.sbxFilter.Text)
        Return row
    End Function

    ''' <summary>
    ''' Must be paired with EndGridUpdate: AddHandler does not check for an existing subscription,
    ''' so an extra EndGridUpdate would make the handler run twice per selection change.
    ''' </summary>
    Private Sub BeginGridUpdate()
        RemoveGridSelectionHandler()
    End Sub

    Private Sub EndGridUpdate()
        AddGridSelectionHandler()
    End Sub

    Private Sub RemoveGridSelectionHandler()
        RemoveHandler dgvContent.SelectionChanged, AddressOf dgvContent_SelectionChanged
    End Sub

    Private Sub AddGridSelectionHandler()
        AddHandler dgvContent.SelectionChanged, AddressOf dgvContent_SelectionChanged
    End Sub

    ''' <summary>
    ''' The grid's column layout is copied into the user settings; a failed save is only logged, so
    ''' showing, refreshing or closing carries on.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        dgvContent.TransferColumnSettings(My.Settings.CategoryListColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "9DE2")
        End Try
    End Sub

    ''' <summary>
    ''' Visibility of every row is recomputed from its Tag entity against the filter text.
    ''' </summary>
    Private Sub FilterGrid()
        Dim searchValue As String = sbxFilter.Text
        For Each row As DataGridViewRow In dgvContent.Rows
            row.Visible = DirectCast(row.Tag, CategorizationEntity).MatchesSearch(searchValue)
            row.DeselectWhenInvisible()
        Next
    End Sub

    ''' <summary>
    ''' Reads SelectedRows(0) without a count check; only a category opens the subscriptions dialog,
    ''' any other selection does nothing.
    ''' </summary>
    Private Sub OpenCategorySubscriptions()
        Dim currentRow As DataGridViewRow = dgvContent.SelectedRows(0)

        If TypeOf currentRow.Tag Is Category Then
            Dim category As Category = DirectCast(currentRow.Tag, Category)
            Dim frm As New frmCategorySubscriptions(Me._remarkGroup, category)
            frm.ShowDialog(Me)
        End If
    End Sub

#End Region

#End Region

#Region "Drag and drop"

#Region "Dragging"

#End Region

#Region "Dropping"

    ''' <summary>
    ''' Drops from this same list are refused. Otherwise the drop is accepted as soon as one
    ''' clipboard item would pass the same group check as PasteCategoryListItems, so a clipboard
    ''' holding only this list's own ancestor group is refused.
    ''' </summary>
    Protected Overrides Function AcceptsDragAndDropContent(ByVal source As IContent, ByVal content As ClipboardContext) As Boolean
        If content = ClipboardContext.CategoryListEntity AndAlso Not source Is Me Then
            For Each pastedItem As CategorizationEntity In ContentContainer.Clipboard.Items.[Select](Function(i) DirectCast(i.Value, CategorizationEntity))
                If TypeOf pastedItem Is CategoryGroup Then
                    If Not Me.ContentParentGroup.Id = pastedItem.Id AndAlso Not DirectCast(pastedItem, CategoryGroup).ContainsGroup(Me.ContentParentGroup) Then
                        Return True
                    End If
                Else
                    Return True
                End If
            Next
        End If
        Return False
    End Function

#End Region

#End Region

#Region "Events"

#Region "Content"

    ''' <summary>
    ''' Paste is visible only when nothing is selected; Edit, Copy ID and Subscriptions stay visible
    ''' with a selection even when disabled, while Remove and Move are hidden outside admin mode.
    ''' </summary>
    Private Sub cmsContent_Opening(sender As System.Object, e As CancelEventArgs) Handles cmsContent.Opening
        tsmAddCategory.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso ContentParentGroup IsNot Nothing
        tsmAddCategoryGroup.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso ContentParentGroup IsNot Nothing

        tsmRemoveItem.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count > 0
        tsmEditItem.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count = 1
        tsmEditItem.Visible = dgvContent.SelectedRows.Count <> 0
        tsmCopyId.Visible = dgvContent.SelectedRows.Count > 0
        tsmCopyId.Enabled = dgvContent.SelectedRows.Count = 1 AndAlso TypeOf dgvContent.SelectedRows(0).Tag Is Category

        tsmSeparator1.Visible = dgvContent.SelectedRows.Count > 0
        tsmSeparator3.Visible = dgvContent.SelectedRows.Count > 0

        tsmMove.Visible = ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count > 0
        tsmPaste.Visible = dgvContent.SelectedRows.Count = 0
        tsmPaste.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso ContentContainer.Clipboard.Context = ClipboardContext.CategoryListEntity AndAlso ContentContainer.Clipboard.Items.Count > 0

        tsmSubscriptions.Visible = dgvContent.SelectedRows.Count > 0
        tsmSubscriptions.Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso dgvContent.SelectedRows.Count = 1 AndAlso TypeOf dgvContent.SelectedRows(0).Tag Is Category
    End Sub

    Private Sub tsmEditItem_Click(sender As System.Object, e As EventArgs) Handles tsmEditItem.Click
        EditItem()
    End Sub

    Private Sub tsmRemoveItem_Click(sender As System.Object, e As EventArgs) Handles tsmRemoveItem.Click
        RemoveItems()
    End Sub

    Private Sub tsmMove_Click(sender As System.Object, e As EventArgs) Handles tsmMove.Click
        CutListItems()
    End Sub

    Private Sub tsmPaste_Click(sender As System.Object, e As EventArgs) Handles tsmPaste.Click
        PasteCategoryListItems()
    End Sub

    Private Sub tsmAddCategoryGroup_Click(sender As System.Object, e As EventArgs) Handles tsmAddCategoryGroup.Click
        AddCategoryGroup()
    End Sub

    Private Sub tsmAddCategory_Click(sender As System.Object, e As EventArgs) Handles tsmAddCategory.Click
        AddCategory()
    End Sub

    Private Sub tsmCopyId_Click(sender As System.Object, e As EventArgs) Handles tsmCopyId.Click
        CopyIdToClipboard()
    End Sub

    Private Sub tsmSubscriptions_Click(sender As System.Object, e As EventArgs) Handles tsmSubscriptions.Click
        OpenCategorySubscriptions()
    End Sub

    ''' <summary>
    ''' The menu opens at the mouse position, taken relative to the grid.
    ''' </summary>
    Private Sub dgvContent_ContextMenuRequest(sender As System.Object, e As MouseEventArgs) Handles dgvContent.ContextMenuRequest
        cmsContent.Show(dgvContent, New System.Drawing.Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Uses the first selected row rather than the row in the event arguments. Groups are opened by
    ''' navigation; categories open the editor in admin mode and the read-only details dialog
    ''' otherwise.
    ''' </summary>
    Private Sub dgvContent_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvContent.ItemSelectionRequest
        Dim row As DataGridViewRow = dgvContent.SelectedRows(0)
        If TypeOf row.Tag Is CategoryGroup Then
            Dim group As CategoryGroup = DirectCast(row.Tag, CategoryGroup)
            NavigateToGroup(group.Id)
        Else
            If ApplicationSettings.IsAdminModeEnabled Then
                EditCategory(row)
            Else
                ShowCategoryDetails()
            End If
        End If
    End Sub

    Private Sub dgvContent_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvContent.ItemDeletionRequest
        If ApplicationSettings.IsAdminModeEnabled Then
            RemoveItems()
        End If
    End Sub

    ''' <summary>
    ''' Called both by the grid and directly after bulk updates; ItemChanged carries the first
    ''' selected row's entity, or Nothing when no row is selected.
    ''' </summary>
    Private Sub dgvContent_SelectionChanged(sender As Object, e As EventArgs) Handles dgvContent.SelectionChanged
        If dgvContent.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = dgvContent.SelectedRows(0)
            If TypeOf row.Tag Is CategoryGroup Then
                Dim group As CategoryGroup = DirectCast(row.Tag, CategoryGroup)
                RaiseEvent ItemChanged(group)
            Else
                Dim category As Category = DirectCast(row.Tag, Category)
                RaiseEvent ItemChanged(category)
            End If
        Else
            RaiseEvent ItemChanged(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+V and Ctrl+X go to the same paste and cut routines as the options; both return early
    ''' when their own conditions fail.
    ''' </summary>
    Private Sub dgvContent_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvContent.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.V Then
            PasteCategoryListItems()
        ElseIf e.Control AndAlso e.KeyCode = Keys.X Then
            CutListItems()
        End If
    End Sub

    Private Sub dgvContent_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvContent.Scroll
        _gridScroll = True
    End Sub

    Private Sub dgvContent_Resize(sender As Object, e As EventArgs) Handles dgvContent.Resize
        _gridScroll = True
    End Sub

    Private Sub dgvContent_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvContent.CellMouseDown
        _gridScroll = False
    End Sub

    ''' <summary>
    ''' Starts a drag when the mouse leaves a data cell (RowIndex 0 or more) with only the left
    ''' button held, no scroll since the last mouse-down, a selection present and neither Shift nor
    ''' Ctrl held. Ctrl counts only without Alt, so Ctrl+Alt does not block a drag.
    ''' </summary>
    Private Sub dgvContent_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvContent.CellMouseLeave
        Dim modifiers As Keys = Control.ModifierKeys
        Dim ctrl As Boolean = (modifiers And Keys.Control) = Keys.Control AndAlso (modifiers And Keys.Alt) = 0
        Dim shift As Boolean = (modifiers And Keys.Shift) = Keys.Shift
        If Not _gridScroll AndAlso MouseButtons = Windows.Forms.MouseButtons.Left AndAlso Not ctrl AndAlso Not shift AndAlso dgvContent.SelectedRows.Count > 0 AndAlso e.RowIndex >= 0 Then
            ' The selection is cut to the application clipboard first; the drag data is just an
            ' empty string under a custom format, and AcceptsDragAndDropContent reads the actual
            ' items from ContentContainer.Clipboard.
            CutListItems()
            dgvContent.DoDragDrop(New DataObject("PRIRADEX.aws.categoryListEntry", String.Empty), DragDropEffects.Move)
        End If
    End Sub

#End Region

#Region "Event handlers"

    ''' <summary>
    ''' Shows the exception that LoadCategorizationHierarchyAsyncCompleted stored in the link's Tag;
    ''' TryCast leaves Nothing when none was stored, and then no dialog opens.
    ''' </summary>
    Private Sub lnkShowError_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowError.LinkClicked
        Dim ex As Exception = TryCast(lnkShowError.Tag, Exception)
        If ex IsNot Nothing Then
            ErrorDialog.ShowError(Me.ParentForm, ex, ex.Message)
        End If
    End Sub

    Private Sub sbxFilter_Filter(sender As System.Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

    ''' <summary>
    ''' Components are built here, not in the constructor, and the admin-mode setting is read once
    ''' to decide whether the read-only notice appears; options and shortcuts are registered after
    ''' the grid exists.
    ''' </summary>
    Private Sub CategoryList_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
        InitializeComponent()
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        dgvContent.GroupByColumn = clmTypeImageValue
        RegisterOptions()
        RegisterShortcuts()
    End Sub

#End Region

#End Region

End Class
