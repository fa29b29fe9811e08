Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' One template folder: its subfolders and templates, which are created, edited, removed, cut,
''' copied and pasted here (also by drag and drop on the navigation). Changes are stored on the
''' folder, whose Modified event lets frmMain update the folder nodes.
''' </summary>
Friend Class RemarkTemplateList
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' The values are the IDs under which RegisterOptions registers each option, and CheckItem
    ''' casts the option ID back to this enum to pick its enabling rule. A new option therefore
    ''' needs a member here and a case in CheckItem, or it falls into Case Else and is always
    ''' enabled.
    ''' </summary>
    Private Enum OptionKeys
        TemplateCreate
        FolderCreate
        ItemEdit
        ItemDelete
        ItemCut
        ItemCopy
        ItemPaste
        ItemCopyId
        Help
    End Enum

    ''' <summary>
    ''' This is the folder shown. Every add, remove and paste changes its TemplateFolders and
    ''' Templates dictionaries, keyed by entity ID, and Store persists it.
    ''' </summary>
    Private ReadOnly _folder As RemarkTemplateFolder
    ''' <summary>
    ''' A read-only list offers no changing options.
    ''' </summary>
    Private ReadOnly _isReadOnly As Boolean

    ''' <summary>
    ''' The folder's name becomes the content title. FillGrid sets it again on each fill, so a
    ''' renamed folder shows its new name.
    ''' </summary>
    Public Sub New(folder As RemarkTemplateFolder, isReadOnly As Boolean)
        MyBase.New(folder.Name, My.Resources.RemarkTemplates)
        _folder = folder
        _isReadOnly = isReadOnly
    End Sub

    ''' <summary>
    ''' Admin mode is read from ApplicationSettings on every call, so a change takes effect at the
    ''' next check without rebuilding the list.
    ''' </summary>
    Private ReadOnly Property CanChange As Boolean
        Get
            Return ApplicationSettings.IsAdminModeEnabled AndAlso Not _isReadOnly
        End Get
    End Property

#Region "Options"

    ''' <summary>
    ''' The two create options are ContentOptions that are given CanChange when they are registered.
    ''' The item options are bound to this list (Me), and CheckItem sets their Enabled state. Help
    ''' is registered only when tutorials were switched on at load time.
    ''' </summary>
    Private Sub RegisterOptions()
        OptionsManager.RegisterOption(OptionKeys.TemplateCreate, New ContentOption(My.Resources.RemarkList_Option_RemarkTemplateCreate, My.Resources.NoteAdd, True, AddressOf AddTemplate, Nothing, CanChange))
        OptionsManager.RegisterOption(OptionKeys.FolderCreate, New ContentOption(My.Resources.RemarkList_Option_RemarkTemplateFolderCreate, My.Resources.FolderAdd, True, AddressOf AddFolder, Nothing, CanChange))
        OptionsManager.RegisterOption(OptionKeys.ItemEdit, New ItemOption(My.Resources.Common_Option_Edit, My.Resources.Edit, AddressOf EditItem, Me))
        OptionsManager.RegisterOption(OptionKeys.ItemDelete, New ItemOption(My.Resources.Common_Option_Delete, My.Resources.Delete, AddressOf RemoveItems, Me))
        OptionsManager.RegisterOption(OptionKeys.ItemCut, New ItemOption(My.Resources.Common_Option_Cut, My.Resources.Cut, Sub() CopyItems(True), Me))
        OptionsManager.RegisterOption(OptionKeys.ItemCopy, New ItemOption(My.Resources.Common_Option_Copy, My.Resources.Copy, Sub() CopyItems(False), Me))
        OptionsManager.RegisterOption(OptionKeys.ItemPaste, New ItemOption(My.Resources.Common_Option_Paste, My.Resources.Paste, AddressOf PasteItems, Me))
        OptionsManager.RegisterOption(OptionKeys.ItemCopyId, New ItemOption(My.Resources.Common_Option_Copy & " ID", My.Resources.Copy, AddressOf CopyIdToClipboard, Me))
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
    End Sub

    ''' <summary>
    ''' New adds a template, but AddTemplate returns when CanChange is false. Search focuses the
    ''' filter box, and Refresh rebuilds the grid from the folder.
    ''' </summary>
    Private Sub RegisterShortcuts()
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.[New], AddressOf AddTemplate))
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, Sub() sbxFilter.Focus()))
        ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Refresh, AddressOf FillGrid))
    End Sub

    ''' <summary>
    ''' Copy and copy ID also work on a read-only list; every other option needs CanChange. Edit and
    ''' copy ID need exactly one selected row, while delete, cut and copy need at least one. Paste
    ''' also needs at least one clipboard item in the template-entity context, so a clipboard
    ''' holding another context leaves Paste disabled.
    ''' </summary>
    Public Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        Dim count = dgvTemplates.SelectedRows.Count
        Select Case CType([option].ID, OptionKeys)
            Case OptionKeys.TemplateCreate, OptionKeys.FolderCreate
                [option].Enabled = CanChange
            Case OptionKeys.ItemEdit
                [option].Enabled = CanChange AndAlso count = 1
            Case OptionKeys.ItemDelete, OptionKeys.ItemCut
                [option].Enabled = CanChange AndAlso count > 0
            Case OptionKeys.ItemCopy
                [option].Enabled = count > 0
            Case OptionKeys.ItemCopyId
                [option].Enabled = count = 1
            Case OptionKeys.ItemPaste
                [option].Enabled = CanChange AndAlso ContentContainer.Clipboard.Context = ClipboardContext.RemarkTemplateListEntity AndAlso ContentContainer.Clipboard.Items.Count > 0
            Case Else
                [option].Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Raised with Nothing whenever the selection, the clipboard or the grid rows change, which is
    ''' whenever CheckItem's results may differ.
    ''' </summary>
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged

#End Region

#Region "Actions"

    ''' <summary>
    ''' Looks the ID up among the subfolders first, then among the templates. Nothing means neither
    ''' dictionary of this folder holds the ID; GetSelectedEntities drops such rows and FilterGrid
    ''' hides them.
    ''' </summary>
    Private Function GetEntity(id As Guid) As RemarkTemplateListEntity
        If _folder.TemplateFolders.ContainsKey(id) Then Return _folder.TemplateFolders(id)
        If _folder.Templates.ContainsKey(id) Then Return _folder.Templates(id)
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the ID cell of each selected row. Rows whose entity is gone are dropped, so the result
    ''' can be shorter than SelectedRows.
    ''' </summary>
    Private Function GetSelectedEntities() As List(Of RemarkTemplateListEntity)
        Return (From row As DataGridViewRow In dgvTemplates.SelectedRows
                Let entity = GetEntity(CType(row.Cells(clmID.Index).Value, Guid))
                Where entity IsNot Nothing
                Select entity).ToList
    End Function

    ''' <summary>
    ''' The dialog can return OK without a template, hence the Nothing check. The new template is
    ''' keyed by its own ID, and the folder is stored at once.
    ''' </summary>
    Private Sub AddTemplate()
        If Not CanChange Then Return
        Using dlg As New frmRemarkTemplate()
            If dlg.ShowDialog(ParentForm) = DialogResult.OK AndAlso dlg.Template IsNot Nothing Then
                _folder.Templates.Add(dlg.Template.ID, dlg.Template)
                StoreAndRefresh()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The new folder's ParentFolder is linked before it is added, the same link PasteItems sets
    ''' for pasted folders.
    ''' </summary>
    Private Sub AddFolder()
        If Not CanChange Then Return
        Using dlg As New frmRemarkTemplateFolder()
            If dlg.ShowDialog(ParentForm) = DialogResult.OK Then
                dlg.TemplateFolder.ParentFolder = _folder
                _folder.TemplateFolders.Add(dlg.TemplateFolder.ID, dlg.TemplateFolder)
                StoreAndRefresh()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' No result is read back from either dialog. On OK, the folder that holds the entity is stored
    ''' and the grid is refilled.
    ''' </summary>
    Private Sub EditItem()
        If Not CanChange OrElse dgvTemplates.SelectedRows.Count <> 1 Then Return
        Dim entity = GetSelectedEntities().FirstOrDefault
        If TypeOf entity Is RemarkTemplate Then
            Using dlg As New frmRemarkTemplate(DirectCast(entity, RemarkTemplate))
                If dlg.ShowDialog(ParentForm) = DialogResult.OK Then StoreAndRefresh()
            End Using
        ElseIf TypeOf entity Is RemarkTemplateFolder Then
            Using dlg As New frmRemarkTemplateFolder(DirectCast(entity, RemarkTemplateFolder))
                If dlg.ShowDialog(ParentForm) = DialogResult.OK Then StoreAndRefresh()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The confirmation is given the row count and the first selected row's name. Any result other
    ''' than Cancel goes on to removal.
    ''' </summary>
    Private Sub RemoveItems()
        If Not CanChange OrElse dgvTemplates.SelectedRows.Count = 0 Then Return
        Dim confirmation As New frmEntryConfirmation(dgvTemplates.SelectedRows.Count, dgvTemplates.SelectedRows(0).Cells(clmName.Index).Value.ToString, Nothing)
        If confirmation.ShowDialog = DialogResult.Cancel Then Return

        ' All removals happen before a single StoreAndRefresh, so the folder is stored once.
        For Each entity In GetSelectedEntities()
            RemoveEntity(_folder, entity)
        Next
        StoreAndRefresh()
    End Sub

    ''' <summary>
    ''' Anything that is not a RemarkTemplate is treated as a folder. The method is Shared, so
    ''' PasteItems can also use it on a cut entity's source folder.
    ''' </summary>
    Private Shared Sub RemoveEntity(folder As RemarkTemplateFolder, entity As RemarkTemplateListEntity)
        If TypeOf entity Is RemarkTemplate Then
            folder.Templates.Remove(entity.ID)
        Else
            folder.TemplateFolders.Remove(entity.ID)
        End If
    End Sub

    ''' <summary>
    ''' Each clipboard item pairs the entity with this folder as its source, which PasteItems later
    ''' uses to remove a cut entity from where it came from. Nothing is removed or stored here. An
    ''' empty selection leaves the clipboard untouched and raises no event.
    ''' </summary>
    Private Sub CopyItems(isCut As Boolean)
        If isCut AndAlso Not CanChange Then Return
        Dim items = GetSelectedEntities().Select(Function(entity) New Clipboard(Of ClipboardContext).Item(_folder, entity)).ToList
        If items.Count = 0 Then Return
        ContentContainer.Clipboard.AddItems(ClipboardContext.RemarkTemplateListEntity, items, isCut)
        RaiseEvent ItemChanged(Nothing)
    End Sub

    ''' <summary>
    ''' Cut items move here from their folder; copied items are added as copies. A folder is never
    ''' pasted into itself or below itself.
    ''' </summary>
    Protected Overrides Sub PasteItems()
        If Not CanChange OrElse ContentContainer.Clipboard.Context <> ClipboardContext.RemarkTemplateListEntity Then Return
        ' IsCut is captured before the loop, and the clipboard is cleared only after it.
        Dim isCut = ContentContainer.Clipboard.IsCut
        ' Collects each folder that a cut entity left, so each is stored once even when several
        ' items came from it.
        Dim sourceFolders As New HashSet(Of RemarkTemplateFolder)

        ' The paste runs in one data-source transaction. The source folders and this folder are
        ' stored inside it and committed together, and any exception rolls the transaction back.
        Try
            DataSource.Current.BeginTransaction()
            ' ToList iterates over a snapshot of the clipboard items.
            For Each item In ContentContainer.Clipboard.Items.ToList
                Dim entity = DirectCast(item.Value, RemarkTemplateListEntity)
                Dim sourceFolder = TryCast(item.Source, RemarkTemplateFolder)
                ' Such folders are skipped without a message, and the remaining items are still
                ' pasted.
                If TypeOf entity Is RemarkTemplateFolder AndAlso (entity Is _folder OrElse DirectCast(entity, RemarkTemplateFolder).ContainsFolder(_folder)) Then Continue For
                ' Cutting and pasting into the same folder would remove and re-add the same entry,
                ' so the item is skipped.
                If isCut AndAlso sourceFolder Is _folder Then Continue For

                ' A cut moves the same object. A copy adds whatever entity.Copy() returns, keyed
                ' by that object's ID.
                Dim target = If(isCut, entity, entity.Copy())
                ' The entity is removed from its source only for a cut whose Source is a
                ' RemarkTemplateFolder. Any other cut item is just added here.
                If isCut AndAlso sourceFolder IsNot Nothing Then
                    RemoveEntity(sourceFolder, entity)
                    sourceFolders.Add(sourceFolder)
                End If
                If TypeOf target Is RemarkTemplate Then
                    _folder.Templates.Add(target.ID, DirectCast(target, RemarkTemplate))
                Else
                    ' Pasted folders, whether cut or copied, are re-parented to this folder.
                    DirectCast(target, RemarkTemplateFolder).ParentFolder = _folder
                    _folder.TemplateFolders.Add(target.ID, DirectCast(target, RemarkTemplateFolder))
                End If
            Next
            ' Source folders are stored before this folder, all within the open transaction.
            For Each sourceFolder In sourceFolders
                sourceFolder.Store()
            Next
            _folder.Store()
            DataSource.Current.CommitTransaction()
        Catch ex As Exception
            DataSource.Current.RollbackTransaction()
            Logger.Instance.Log(ex, "7C0E")
            ErrorDialog.ShowError(ex)
        End Try

        ' After a cut, the clipboard is cleared once the attempt ends, also after a rollback;
        ' copied items stay for further pastes. The grid is refilled either way.
        If isCut Then ContentContainer.Clipboard.ClearItems()
        FillGrid()
    End Sub

    ''' <summary>
    ''' A drop is accepted only for template entities coming from another content while changes are
    ''' allowed; a drop onto this list itself is refused.
    ''' </summary>
    Protected Overrides Function AcceptsDragAndDropContent(source As IContent, content As ClipboardContext) As Boolean
        Return CanChange AndAlso source IsNot Me AndAlso content = ClipboardContext.RemarkTemplateListEntity
    End Function

    ''' <summary>
    ''' Puts the GUID's default text form (hex digits with hyphens) on the Windows clipboard. That
    ''' clipboard is separate from ContentContainer.Clipboard, which cut, copy and paste use.
    ''' </summary>
    Private Sub CopyIdToClipboard()
        If dgvTemplates.SelectedRows.Count <> 1 Then Return
        System.Windows.Forms.Clipboard.SetText(CType(dgvTemplates.SelectedRows(0).Cells(clmID.Index).Value, Guid).ToString)
    End Sub

    ''' <summary>
    ''' A failed store is logged and shown, but the grid is still refilled from the in-memory
    ''' folder.
    ''' </summary>
    Private Sub StoreAndRefresh()
        Try
            _folder.Store()
        Catch ex As Exception
            Logger.Instance.Log(ex, "7C0F")
            ErrorDialog.ShowError(ex)
        End Try
        FillGrid()
    End Sub

#End Region

#Region "Grid"

    ''' <summary>
    ''' Subfolders are added before templates. Folders get type sort index 0, and templates get the
    ''' index from GetTypeImage. Filtering and then RestoreGridSort reapply the current search text
    ''' and the user's sort to the fresh rows.
    ''' </summary>
    Private Sub FillGrid()
        SetTitle(_folder.Name)
        dgvTemplates.ClearRows()
        For Each subFolder In _folder.TemplateFolders.Values
            dgvTemplates.AddRow(subFolder.ID, CreateRow(subFolder, My.Resources.Folder, My.Resources.RemarkTemplateList_Type_RemarkTemplateFolder, 0, subFolder.Notice))
        Next
        For Each template In _folder.Templates.Values
            Dim type = template.GetTypeImage()
            dgvTemplates.AddRow(template.ID, CreateRow(template, type.Icon, type.ToolTip, type.SortIndex, template.Notice))
        Next
        FilterGrid()
        dgvTemplates.RestoreGridSort()
        RaiseEvent ItemChanged(Nothing)
    End Sub

    ''' <summary>
    ''' The type column shows an icon, so its sort key lives in the separate clmTypeValue column. A
    ''' null notice becomes empty, and line breaks become spaces, so "a" + NewLine + "b" shows as "a
    ''' b".
    ''' </summary>
    Private Function CreateRow(entity As RemarkTemplateListEntity, icon As Image, typeText As String, sortIndex As Integer, notice As String) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvTemplates)
        row.Cells(clmType.Index).Value = icon
        row.Cells(clmType.Index).ToolTipText = typeText
        row.Cells(clmTypeValue.Index).Value = sortIndex
        row.Cells(clmID.Index).Value = entity.ID
        row.Cells(clmName.Index).Value = entity.Name
        row.Cells(clmNotice.Index).Value = If(notice, String.Empty).Replace(Environment.NewLine, " ")
        Return row
    End Function

    Private Sub FilterGrid()
        For Each row As DataGridViewRow In dgvTemplates.Rows
            Dim entity = GetEntity(CType(row.Cells(clmID.Index).Value, Guid))
            ' A row is hidden when its entity is no longer in the folder or does not match the
            ' filter text.
            row.Visible = entity IsNot Nothing AndAlso entity.MatchesSearch(sbxFilter.Text)
            row.DeselectWhenInvisible()
        Next
    End Sub

    Private Sub dgvTemplates_SelectionChanged(sender As Object, e As EventArgs) Handles dgvTemplates.SelectionChanged
        RaiseEvent ItemChanged(Nothing)
    End Sub

    ''' <summary>
    ''' A folder row opens the folder's own list; a template row is edited.
    ''' </summary>
    Private Sub dgvTemplates_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvTemplates.ItemSelectionRequest
        ' A folder opens only if SubContent has an entry under its ID string; otherwise nothing
        ' happens. For a template, EditItem works on the current selection rather than on e.Row,
        ' and it needs exactly one selected row.
        Dim entity = GetEntity(CType(e.Row.Cells(clmID.Index).Value, Guid))
        Dim content As IContent = Nothing
        If TypeOf entity Is RemarkTemplateFolder AndAlso SubContent.TryGetValue(entity.ID.ToString, content) Then
            ContentContainer.ContentRequest(content.ID)
        ElseIf TypeOf entity Is RemarkTemplate Then
            EditItem()
        End If
    End Sub

    Private Sub dgvTemplates_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvTemplates.ItemDeletionRequest
        RemoveItems()
    End Sub

    ''' <summary>
    ''' The menu items follow the same rules as CheckItem and are evaluated each time the menu
    ''' opens.
    ''' </summary>
    Private Sub dgvTemplates_ContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvTemplates.ContextMenuRequest
        Dim count = dgvTemplates.SelectedRows.Count
        tsmAddTemplate.Enabled = CanChange
        tsmAddFolder.Enabled = CanChange
        tsmEdit.Enabled = CanChange AndAlso count = 1
        tsmRemove.Enabled = CanChange AndAlso count > 0
        tsmCut.Enabled = CanChange AndAlso count > 0
        tsmCopy.Enabled = count > 0
        tsmPaste.Enabled = CanChange AndAlso ContentContainer.Clipboard.Context = ClipboardContext.RemarkTemplateListEntity AndAlso ContentContainer.Clipboard.Items.Count > 0
        cmsTemplates.Show(dgvTemplates, New Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Leaving a row with the left button held drags the selection (as a cut) to the navigation.
    ''' </summary>
    Private Sub dgvTemplates_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTemplates.CellMouseLeave
        ' The drag starts only for a left-button drag without modifier keys, from a data row
        ' (RowIndex is -1 for the header), and with a selection. The selection is first put on the
        ' clipboard as a cut, so the data object carries only a format name with an empty string.
        If CanChange AndAlso MouseButtons = MouseButtons.Left AndAlso ModifierKeys = Keys.None AndAlso e.RowIndex >= 0 AndAlso dgvTemplates.SelectedRows.Count > 0 Then
            CopyItems(True)
            dgvTemplates.DoDragDrop(New DataObject("PRIRADEX.aws.remarkTemplateListEntry", String.Empty), DragDropEffects.Move Or DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' The menu handlers call the same actions as the options, and those actions repeat their own
    ''' CanChange and selection checks.
    ''' </summary>
    Private Sub tsmAddTemplate_Click(sender As Object, e As EventArgs) Handles tsmAddTemplate.Click
        AddTemplate()
    End Sub
    Private Sub tsmAddFolder_Click(sender As Object, e As EventArgs) Handles tsmAddFolder.Click
        AddFolder()
    End Sub
    Private Sub tsmEdit_Click(sender As Object, e As EventArgs) Handles tsmEdit.Click
        EditItem()
    End Sub
    Private Sub tsmRemove_Click(sender As Object, e As EventArgs) Handles tsmRemove.Click
        RemoveItems()
    End Sub
    Private Sub tsmCut_Click(sender As Object, e As EventArgs) Handles tsmCut.Click
        CopyItems(True)
    End Sub
    Private Sub tsmCopy_Click(sender As Object, e As EventArgs) Handles tsmCopy.Click
        CopyItems(False)
    End Sub
    Private Sub tsmPaste_Click(sender As Object, e As EventArgs) Handles tsmPaste.Click
        PasteItems()
    End Sub

    Private Sub sbxFilter_Executed(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

#End Region

#Region "Content"

    ''' <summary>
    ''' InitializeComponent runs here in Load. ShowReadOnlyInfo depends only on admin mode, not on
    ''' isReadOnly.
    ''' </summary>
    Private Sub RemarkTemplateList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        RegisterOptions()
        RegisterShortcuts()
    End Sub

    ''' <summary>
    ''' Both Showing and Refreshing rebuild the grid from the folder, so changes made elsewhere
    ''' appear.
    ''' </summary>
    Private Sub ContentShowing() Handles Me.Showing
        FillGrid()
    End Sub

    Private Sub ContentRefreshing() Handles Me.Refreshing
        FillGrid()
    End Sub

#End Region

End Class
