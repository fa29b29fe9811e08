' Shows the standalone remarks in a grid and lets the user create, edit, remove, copy, paste,
' preview and export them. Data is loaded on a background task when the page is shown or
' refreshed. The result is passed back to the UI thread with BeginInvoke, and InitializeGrid then
' matches grid rows to the remark collection by Guid. Commands that change data add remark ids to
' _remarksToSelect and then refresh, unless the container already has a refresh pending, so the
' rebuilt grid selects those rows again. CheckItem decides which options are enabled, and
' selection changes raise ItemChanged.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.DataGridViewCellStyle
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Publish
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.Utils.UI.Forms.ErrorDialog
Imports ExceptionHandler = PRIRADEX.aws.Admin.UI.Common.ExceptionHandler
Imports PRIRADEX.aws.Admin.Core.Exceptions


Partial Friend Class StaticRemarkList
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Private Members"

    ''' <summary>
    ''' Option IDs registered in RegisterOptions and switched on in CheckItem; Create, Tutorial and
    ''' Help are not listed there, so CheckItem's Case Else disables them if it is asked about them.
    ''' </summary>
    Private Enum OptionKeys
        StaticRemarkCreate
        StaticRemarkEdit
        StaticRemarkRemove
        StaticRemarkExport
        StaticRemarkCopy
        StaticRemarkPaste
        StaticRemarkPreview
        Tutorial
        Help
    End Enum


    ''' <summary>
    ''' Set from StandaloneRemarks.List on the first load and refreshed in place on later loads,
    ''' both on the worker thread; indexed by Guid, and written back with Store after a removal or
    ''' paste.
    ''' </summary>
    Private _staticRemarks As StandaloneRemarks
    Private Const TIMESTAMP_FORMAT As String = "MMddHHmmss"

    ''' <summary>
    ''' Ids to select after the next grid build. Commands fill it, or InitializeGrid fills it from
    ''' the current selection. RestoreRowSelection empties it once applied.
    ''' </summary>
    Private ReadOnly _remarksToSelect As New List(Of Guid)

#End Region


    ''' <summary>
    ''' Passes the page title and image resources to ContentBase.
    ''' </summary>
    Public Sub New()
        MyBase.New(My.Resources.StaticRemarkList_FormTitle, My.Resources.SpecialRemarkGroupBig)
    End Sub


    Private Sub SetupUI()

    End Sub

#Region "Data Loading"

    Private Sub ContentShowing() Handles MyBase.Showing
        LoadDataAsync()
    End Sub

    ''' <summary>
    ''' LoadingMessage doubles as a busy flag: while it is set, further calls return at once, so
    ''' repeated Showing or Refreshing events never start a second load alongside the first.
    ''' </summary>
    Private Sub LoadDataAsync()

        If Me.LoadingMessage IsNot Nothing Then
            Return
        End If

        LoadingMessage = My.Resources.Common_Message_Loading

        ' The worker waits 100 ms and checks data source health. A failure there skips the load
        ' and goes to the Catch branch like any load error.
        Task.Run(
            Sub()
                Try
                    Thread.Sleep(100)
                    Global.PRIRADEX.aws.Admin.Core.Data.DataSource.Current.CheckHealth()

                    If _staticRemarks Is Nothing Then
                        _staticRemarks = StandaloneRemarks.List
                    Else
                        _staticRemarks.Refresh()
                    End If

                    ' BeginInvoke needs a window handle; without one there is no UI to update, so
                    ' only the busy flag is reset and no grid is built.
                    If IsHandleCreated Then
                        ' The argument is wrapped in an Object array because passing Nothing
                        ' directly to the ParamArray would be taken as a null argument list rather
                        ' than one null argument.
                        BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), New Object() {Nothing})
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
            End Sub
        )
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The busy flag is cleared first, so a later load can start even after
    ''' a failed one. On error the grid is left as it was.
    ''' </summary>
    Private Sub LoadDataAsyncCompleted(Optional ex As Exception = Nothing)
        LoadingMessage = Nothing

        If ex IsNot Nothing Then

            Logger.Instance.Log(ex, "003F")
            ShowError(ex)

            ExceptionHandler.CheckExceptionSeverity(ex, False)

            Return
        End If

        InitializeGrid()
    End Sub

    ''' <summary>
    ''' Column layout is saved before reloading because InitializeGrid restores it from My.Settings,
    ''' so the user's current layout is kept; the reload then takes the same path as Showing.
    ''' </summary>
    Private Sub ContentRefreshing() Handles MyBase.Refreshing
        SaveGridColumnSettings()
        ContentShowing()
    End Sub

    Private Sub ContentClosing() Handles MyBase.Closing
        SaveGridColumnSettings()
    End Sub

#End Region

#Region "Command Setup"

    ''' <summary>
    ''' Create is registered as a ContentOption, the selection-based commands as ItemOptions, and
    ''' Help as a GlobalOption. The tutorial option exists only when the ShowTutorial setting is on.
    ''' </summary>
    Private Sub RegisterOptions()

        OptionsManager.RegisterOption(
            OptionKeys.StaticRemarkCreate,
            New ContentOption(
                My.Resources.StaticRemarkList_Option_RemarkCreate,
                My.Resources.NoteAdd,
                True,
                AddressOf AddRemark,
                Nothing,
                True
            )
        )

        OptionsManager.RegisterOption(
            OptionKeys.StaticRemarkCopy,
            New ItemOption(
                My.Resources.Common_Option_Copy,
                My.Resources.Copy,
                AddressOf CopySelectedRemarks,
                Me
            )
        )

        OptionsManager.RegisterOption(
            OptionKeys.StaticRemarkPaste,
            New ItemOption(
                My.Resources.Common_Option_Paste,
                My.Resources.Paste,
                AddressOf PasteRemarks,
                Me
            )
        )

        OptionsManager.RegisterOption(
            OptionKeys.StaticRemarkEdit,
            New ItemOption(
                My.Resources.StaticRemarkList_Option_RemarkEdit,
                My.Resources.NoteEdit,
                AddressOf EditRemark,
                Me
            )
        )

        OptionsManager.RegisterOption(
            OptionKeys.StaticRemarkRemove,
            New ItemOption(
                My.Resources.StaticRemarkList_Option_RemarkRemove,
                My.Resources.NoteDelete,
                AddressOf RemoveRemark,
                Me
            )
        )

        OptionsManager.RegisterOption(
            OptionKeys.StaticRemarkExport,
            New ItemOption(
                My.Resources.StaticRemarkList_Option_RemarkExport,
                My.Resources.NoteExport,
                AddressOf ExportRemark,
                Me
            )
        )

        OptionsManager.RegisterOption(
            OptionKeys.StaticRemarkPreview,
            New ItemOption(
                My.Resources.Common_Option_Preview,
                My.Resources.Eye,
                AddressOf RemarkPreview,
                Me
            )
        )

        OptionsManager.RegisterOption(
            OptionKeys.Help,
            New GlobalOption(
                My.Resources.Common_Option_Help,
                My.Resources.Help,
                AddressOf ShowHelp
            )
        )

        If My.Settings.ShowTutorial Then
            OptionsManager.RegisterOption(
                OptionKeys.Tutorial,
                New GlobalOption(
                    My.Resources.Common_Option_VideoTutorial,
                    My.Resources.Tutorial,
                    AddressOf Help
                )
            )
        End If
    End Sub

    ''' <summary>
    ''' New opens the create dialog and Search moves focus to the filter box.
    ''' </summary>
    Private Sub RegisterShortcuts()

        ShortcutManager.RegisterShortcut(
            New ShortcutAction(Shortcut.New, AddressOf AddRemark)
        )

        Dim searchfunc As Action =
       Sub()
           sbxFilter.Focus()
       End Sub

        ShortcutManager.RegisterShortcut(
            New ShortcutAction(Shortcut.Search, searchfunc)
        )
    End Sub

#End Region

#Region "Commands"

    ''' <summary>
    ''' Edit, Preview and Export need exactly one selected row; Remove and Copy need at least one;
    ''' Paste ignores the selection and needs remark items on the clipboard. Example: with 3 rows
    ''' selected, Remove and Copy are enabled and Edit is disabled.
    ''' </summary>
    Private Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem

        Select Case [option].ID
            Case OptionKeys.StaticRemarkEdit, OptionKeys.StaticRemarkPreview, OptionKeys.StaticRemarkExport
                [option].Enabled = dgvRemarks.SelectedRows.Count = 1
            Case OptionKeys.StaticRemarkRemove, OptionKeys.StaticRemarkCopy
                [option].Enabled = dgvRemarks.SelectedRows.Count > 0
            Case OptionKeys.StaticRemarkPaste
                [option].Enabled = ContentContainer.Clipboard.Context = ClipboardContext.StandaloneRemarks AndAlso ContentContainer.Clipboard.Items.Count > 0
            Case Else
                [option].Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' The new remark's id is queued only when the dialog returns OK. The list is refreshed even
    ''' after Cancel, unless the container reports a refresh pending.
    ''' </summary>
    Private Sub AddRemark()
        Using remark = New frmStaticRemark()
            If remark.ShowDialog(ParentForm) = DialogResult.OK Then
                _remarksToSelect.Add(remark.Remark.Id)
            End If
        End Using

        If ContentContainer.IsRefreshPending Then
            Return
        End If

        ContentRefreshing()
    End Sub

    ''' <summary>
    ''' The id is read from the hidden ID cell of the single selected row, and the dialog receives
    ''' the matching remark from the collection.
    ''' </summary>
    Private Sub EditRemark()

        If dgvRemarks.SelectedRows.Count <> 1 Then
            Exit Sub
        End If

        Dim id As Guid = CType(dgvRemarks.SelectedRows(0).Cells(clmID.Name).Value, Guid)

        Using remark = New frmStaticRemark(_staticRemarks(id))
            If remark.ShowDialog(ParentForm) = DialogResult.OK Then
                _remarksToSelect.Add(remark.Remark.Id)
            End If
        End Using

        If ContentContainer.IsRefreshPending Then
            Return
        End If

        ContentRefreshing()
    End Sub

    ''' <summary>
    ''' The confirmation dialog gets the row count and the reason text of the first selected row.
    ''' For each row, the clipboard entry is dropped before Remove because building that entry looks
    ''' the remark up by id in _staticRemarks. Store runs once after the loop. The dialog is
    ''' disposed by hand, and the refresh runs even when the user cancels.
    ''' </summary>
    Private Sub RemoveRemark()

        If dgvRemarks.SelectedRows.Count <= 0 Then
            Exit Sub
        End If

        Dim remarkConfirmDlg As New frmEntryConfirmation(dgvRemarks.SelectedRows.Count, dgvRemarks.SelectedRows(0).Cells(clmReason.Index).Value.ToString(), Nothing)
        If remarkConfirmDlg.ShowDialog() = DialogResult.OK Then
            For Each selectedRow As DataGridViewRow In dgvRemarks.SelectedRows
                Dim id As Guid = selectedRow.Cells(clmID.Index).Value
                If ContentContainer.Clipboard.ContainsItem(ClipboardContext.StandaloneRemarks, New Clipboard(Of ClipboardContext).Item(_staticRemarks, _staticRemarks(id))) Then
                    ContentContainer.Clipboard.RemoveItem(New Clipboard(Of ClipboardContext).Item(_staticRemarks, _staticRemarks(id)))

                End If
                _staticRemarks.Remove(id)

            Next
            _staticRemarks.Store()
        End If
        remarkConfirmDlg.Dispose()

        If ContentContainer.IsRefreshPending Then
            Return
        End If

        ContentRefreshing()
    End Sub

    ''' <summary>
    ''' Export needs one selected remark with at least one application, either directly or through a
    ''' group that has applications. Example: no direct applications and one empty group shows the
    ''' information message and stops. Otherwise the user picks a file, a file endpoint with a fresh
    ''' Guid is built, and the output format uses encryption option 1 when EncryptData is set, else
    ''' 0.
    ''' </summary>
    Private Sub ExportRemark()


        Try

            If dgvRemarks.SelectedRows.Count <> 1 Then
                Return
            End If

            Dim remark = _staticRemarks(CType(dgvRemarks.SelectedRows(0).Cells(clmID.Name).Value, Guid))

            If remark.Applications.Count <= 0 AndAlso
           Not (remark.ApplicationGroups.Count > 0 And (remark.ApplicationGroups.Values.Any(Function(g) g.Applications.Count > 0))) Then

                MessageBox.Show(
                    My.Resources.StaticRemarkList_MessageBoxRemarkWithoutApplicationBody,
                    My.Resources.StaticRemarkList_MessageBoxRemarkWithoutApplicationCaption,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information
                )

                Exit Sub
            End If

            If sfdSaveFileDlg.ShowDialog(Me.ParentForm) <> DialogResult.OK Then
                Return
            End If

            Dim endpoint = FileEndpoint.CreateFileEndpoint(Guid.NewGuid())
            endpoint.Path = sfdSaveFileDlg.FileName
            endpoint.OutputFormat = New OutputFormatDefault(CType(If(remark.EncryptData, 1, 0), EncryptionOption))

            Provider.GetProvider(endpoint).PublishStandalone(remark)

        Catch ex As PublishException
            ' A demo-period error shows the licence expiry date. Any other publish error, and any
            ' other exception, is logged and shown with the export-failed message.
            Select Case ex.MessageID
            Case PublishException.ExMsg.RemarkOutOfDemoPeriod
                Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)
                MessageBox.Show(Me,
                                String.Format(My.Resources.StaticRemarkList_MessageBoxRemarkOutOfDemoPeriodBody, currentLicence.ExpiryDate.ToShortDateString()),
                                My.Resources.StaticRemarkList_MessageBoxRemarkOutOfDemoPeriodCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Else
                Logger.Instance.Log(ex, "7E38")
                ShowError(ParentForm,
                           ex,
                           My.Resources.StaticRemarkList_ErrorExportFailedMessage)
            End Select
        Catch ex As Exception
            Logger.Instance.Log(ex, "27AC")
            ShowError(ParentForm, ex, My.Resources.StaticRemarkList_ErrorExportFailedMessage)
        End Try

    End Sub

    ''' <summary>
    ''' Each clipboard item pairs the collection with one selected remark. ItemChanged carries the
    ''' remark only for a single selection and Nothing for several.
    ''' </summary>
    Private Sub CopySelectedRemarks()

        If dgvRemarks.SelectedRows.Count <= 0 Then
            Exit Sub

        End If

        Dim items = New List(Of Clipboard(Of ClipboardContext).Item)()
        For Each selectedRow As DataGridViewRow In dgvRemarks.SelectedRows
            items.Add(New Clipboard(Of ClipboardContext).Item(_staticRemarks, _staticRemarks(CType(selectedRow.Cells(clmID.Name).Value, Guid))))
        Next

        ContentContainer.Clipboard.AddItems(ClipboardContext.StandaloneRemarks, items, False)

        If items.Count = 1 Then
            RaiseEvent ItemChanged(items.First().Value)
        Else
            RaiseEvent ItemChanged(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Pasting works only when the clipboard holds remark items. The current selection is cleared
    ''' so that only the pasted copies end up selected after the refresh.
    ''' </summary>
    Private Sub PasteRemarks()
        If ContentContainer.Clipboard.Context <> ClipboardContext.StandaloneRemarks Then
            Return
        End If

        dgvRemarks.ClearSelection()

        Dim remark As StandaloneRemark
        For Each item In ContentContainer.Clipboard.Items

            ' Each clipboard remark is copied before it is changed or added, so the renamed reason
            ' is set on the copy.
            remark = CType(item.Value, StandaloneRemark).Copy()

            ' The property path passed to FindNextPossibleName is built with NameOf, so renaming
            ' Reason or Default keeps the string in step.
            remark.Reason.Default = Global.PRIRADEX.aws.Admin.Core.ExtensionMethods.FindNextPossibleName(_staticRemarks,
                                                                          $"{NameOf(StandaloneRemark.Reason)}.{NameOf(MultilingualString.Default)}",
                                                                          remark.Reason.Default)

            _staticRemarks.Add(remark.Id, remark)

            _remarksToSelect.Add(remark.Id)
        Next

        ' Stored once after all items are added, rather than once per item.
        _staticRemarks.Store()

        If ContentContainer.IsRefreshPending Then
            Return
        End If

        ContentRefreshing()
    End Sub

    ''' <summary>
    ''' Reads SelectedRows(0) without checking the count, so at least one row must be selected; the
    ''' option and menu item enable it only for exactly one. The id is queued so that row stays
    ''' selected after the refresh.
    ''' </summary>
    Private Sub RemarkPreview()


        Dim id As Guid = CType(dgvRemarks.SelectedRows(0).Cells(clmID.Name).Value, Guid)

        Using preview As frmPreview = New frmPreview(_staticRemarks(id), Nothing, Nothing)
            preview.ShowDialog(Me)
        End Using

        _remarksToSelect.Add(id)

        If ContentContainer.IsRefreshPending Then
            Return
        End If

        ContentRefreshing()
    End Sub

    Private Sub ShowHelp()
        Global.PRIRADEX.aws.Admin.Core.Help.ShowHelp(Global.PRIRADEX.aws.Admin.Core.Help.HelpLinkType.StaticRemarks)
    End Sub

    ''' <summary>
    ''' Each row's visibility comes from its remark's MatchesSearch with the current filter text.
    ''' </summary>
    Private Sub FilterGrid()
        Dim pattern = sbxFilter.Text

        For Each row As DataGridViewRow In dgvRemarks.Rows

            row.Visible = _staticRemarks(CType(row.Cells(clmID.Index).Value, Guid)).MatchesSearch(pattern)

            row.DeselectWhenInvisible()
        Next
    End Sub
#End Region

    ''' <summary>
    ''' The selection handler is detached while rows change, so adding and removing rows does not
    ''' raise ItemChanged.
    ''' </summary>
    Private Sub InitializeGrid()

        BeginGridUpdate()

        ' When no command queued ids, the current selection is captured so it survives the
        ' rebuild.
        If Not _remarksToSelect.Any() Then
            For Each selectedRow As DataGridViewRow In dgvRemarks.SelectedRows
                Dim id As Guid = CType(selectedRow.Cells(clmID.Name).Value, Guid)
                _remarksToSelect.Add(id)
            Next
        End If

        ' Rows whose id is no longer in the collection are removed. ToList takes a snapshot first,
        ' because removing rows while enumerating RowIdentifier would change the sequence being
        ' read. Example: grid rows A and B, collection B and C, so A is removed, B updated and C
        ' added.
        For Each staleKey In dgvRemarks.RowIdentifier.Except(_staticRemarks.Keys).ToList()
            dgvRemarks.RemoveRow(staleKey)
        Next

        ' Existing rows are updated in place rather than recreated.
        For Each remark In _staticRemarks.Values
            If Not dgvRemarks.ContainsRowIdentifier(remark.Id) Then
                dgvRemarks.AddRow(remark.Id, CreateRemarkRow(remark))
            Else
                EditRemarkRow(dgvRemarks.GetRow(remark.Id), remark)
            End If
        Next

        EndGridUpdate()

        ' Column layout, then selection, then sort are restored only after the handler is back, so
        ' the final selection raises ItemChanged.
        dgvRemarks.RestoreColumnSettings(My.Settings.StaticRemarkColumnSettings.OrderBy(Function(c) c.Order))

        RestoreRowSelection()

        dgvRemarks.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Queued ids whose row no longer exists, such as a just-deleted remark, are skipped. The
    ''' Finally block calls the selection handler directly, so ItemChanged is raised at least once,
    ''' also when nothing was queued.
    ''' </summary>
    Private Sub RestoreRowSelection()
        Try
            dgvRemarks.ClearSelection()

            If Not _remarksToSelect.Any() Then
                Return
            End If

            For Each id As Guid In _remarksToSelect
                Dim row = dgvRemarks.TryGetRow(id)
                If row IsNot Nothing Then
                    row.Selected = True
                End If
            Next

            _remarksToSelect.Clear()
        Finally
            dgvRemarks_SelectionChanged(dgvRemarks, EventArgs.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' CreateCells uses the grid's columns as the template, so the cell indexes match the clm
    ''' column indexes used in EditRemarkRow.
    ''' </summary>
    Private Function CreateRemarkRow(remark As StandaloneRemark) As DataGridViewRow
        Dim row As DataGridViewRow = New DataGridViewRow()
        row.CreateCells(dgvRemarks)

        Return EditRemarkRow(row, remark)
    End Function

    ''' <summary>
    ''' Fills every cell from the remark; the message is converted from XML to plain text.
    ''' </summary>
    Private Function EditRemarkRow(row As DataGridViewRow, remark As StandaloneRemark) As DataGridViewRow
        row.Cells(clmID.Index).Value = remark.Id
        row.Cells(clmReason.Index).Value = remark.Reason.Default
        row.Cells(clmMessage.Index).Value = TextConverter.XmlToPlainText(remark.Message.Default, True)

        ' The date cells are typed as DateTime so they sort as dates and pass the TypeOf check in
        ' CellFormatting.
        row.Cells(clmCreationDate.Index).ValueType = GetType(DateTime)
        row.Cells(clmCreationDate.Index).Value = remark.CreationDate
        row.Cells(clmModificationDate.Index).ValueType = GetType(DateTime)
        row.Cells(clmModificationDate.Index).Value = remark.ModificationDate
        row.Cells(clmCreatedBy.Index).Value = remark.CreatedBy
        row.Cells(clmModifiedBy.Index).Value = remark.ModifiedBy

        ' Empty or missing user names show the not-available resource text; these assignments
        ' replace the raw values set just above.
        row.Cells(clmCreatedBy.Index).Value = If(String.IsNullOrEmpty(remark.CreatedBy), My.Resources.Common_NotAvailable, remark.CreatedBy)
        row.Cells(clmModifiedBy.Index).Value = If(String.IsNullOrEmpty(remark.ModifiedBy), My.Resources.Common_NotAvailable, remark.ModifiedBy)

        ' Line breaks in the notice are replaced with spaces so it fits in a single-line cell.
        row.Cells(clmNotice.Index).Value = If(String.IsNullOrEmpty(remark.Notice), String.Empty, remark.Notice.Replace(Environment.NewLine, " "))

        ' Group names come first, then application names. Example: group G1 and applications A1
        ' and A2 give "G1, A1, A2".
        Dim groups = From group In remark.ApplicationGroups Select group.Value.Name
        Dim applications = From application In remark.Applications Select application.Value.Name
        Dim groupAndApplicationNames = groups.Concat(applications)

        Dim relations = String.Join(", ", groupAndApplicationNames)
        row.Cells(clmApplications.Index).Value = If(String.IsNullOrEmpty(relations), String.Empty, relations)

        ' Visibility follows the current filter, so edited or added rows respect an active search.
        row.Visible = remark.MatchesSearch(sbxFilter.Text)

        Return row
    End Function

    ''' <summary>
    ''' Begin and End must be called in pairs: each AddHandler adds another subscription, so an
    ''' extra End would raise ItemChanged twice per change.
    ''' </summary>
    Private Sub BeginGridUpdate()
        RemoveGridSelectionHandler()
    End Sub

    Private Sub EndGridUpdate()
        AddGridSelectionHandler()
    End Sub

    Private Sub RemoveGridSelectionHandler()
        RemoveHandler dgvRemarks.SelectionChanged, AddressOf dgvRemarks_SelectionChanged
    End Sub

    Private Sub AddGridSelectionHandler()
        AddHandler dgvRemarks.SelectionChanged, AddressOf dgvRemarks_SelectionChanged
    End Sub

    ''' <summary>
    ''' Copies the grid's column layout into the settings object. A failed save is only logged, so
    ''' closing or refreshing still goes ahead.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        dgvRemarks.TransferColumnSettings(My.Settings.StaticRemarkColumnSettings)

        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "D845")
        End Try

    End Sub

#Region "Control Events"

    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged

    ''' <summary>
    ''' Preview and Edit are visible for any selection but enabled only for exactly one row. Remove,
    ''' Copy and the separator are visible for any selection. Paste is visible only when nothing is
    ''' selected, and enabled only when remark items are on the clipboard.
    ''' </summary>
    Private Sub cmsRemarks_Opening(sender As Object, e As CancelEventArgs) Handles cmsRemarks.Opening

        tsmPreview.Enabled = dgvRemarks.SelectedRows.Count = 1 'single selection only
        tsmPreview.Visible = dgvRemarks.SelectedRows.Count <> 0 'at least one remark selected

        tsmRemarksEdit.Enabled = dgvRemarks.SelectedRows.Count = 1 'single selection only
        tsmRemarksEdit.Visible = dgvRemarks.SelectedRows.Count <> 0

        tsmRemarksRemove.Visible = dgvRemarks.SelectedRows.Count > 0

        tsmCopy.Visible = dgvRemarks.SelectedRows.Count > 0
        tsmPaste.Visible = dgvRemarks.SelectedRows.Count = 0

        tsmPaste.Enabled = ContentContainer.Clipboard.Context = ClipboardContext.StandaloneRemarks _
            AndAlso ContentContainer.Clipboard.Items.Count > 0

        ToolStripSeparator1.Visible = dgvRemarks.SelectedRows.Count > 0
    End Sub

    Private Sub tsmRemarksEdit_Click(sender As Object, e As EventArgs) Handles tsmRemarksEdit.Click
        EditRemark()
    End Sub


    Private Sub tsmRemarksRemove_Click(sender As Object, e As EventArgs) Handles tsmRemarksRemove.Click
        RemoveRemark()
    End Sub

    Private Sub tsmRemarksAdd_Click(sender As Object, e As EventArgs) Handles tsmRemarksAdd.Click
        AddRemark()
    End Sub

    Private Sub tsmCopy_Click(sender As Object, e As EventArgs) Handles tsmCopy.Click
        CopySelectedRemarks()
    End Sub

    Private Sub tsmPaste_Click(sender As Object, e As EventArgs) Handles tsmPaste.Click
        PasteRemarks()
    End Sub


    Private Sub tsmPreview_Click(sender As Object, e As EventArgs) Handles tsmPreview.Click
        RemarkPreview()
    End Sub

    ''' <summary>
    ''' Items that are not menu items, such as separators, are ignored. The check mark is toggled by
    ''' hand, and the matching column's visibility follows it.
    ''' </summary>
    Private Sub cmsColumns_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmsColumns.ItemClicked

        If Not TypeOf e.ClickedItem Is ToolStripMenuItem Then
            Return
        End If

        Dim menu = CType(e.ClickedItem, ToolStripMenuItem)
        menu.Checked = Not menu.Checked

        If e.ClickedItem Is tsmColumnCreationDate Then
            clmCreationDate.Visible = menu.Checked

        ElseIf e.ClickedItem Is tsmColumnModificationDate Then
            clmModificationDate.Visible = menu.Checked

        ElseIf e.ClickedItem Is tsmColumnCreatedBy Then
            clmCreatedBy.Visible = menu.Checked

        ElseIf e.ClickedItem Is tsmColumnModifiedBy Then
            clmModifiedBy.Visible = menu.Checked

        ElseIf e.ClickedItem Is tsmColumnNotice Then
            clmNotice.Visible = menu.Checked

        ElseIf e.ClickedItem Is tsmColumnApplications Then
            clmApplications.Visible = menu.Checked

        ElseIf e.ClickedItem Is tsmColumnMessage Then
            clmMessage.Visible = menu.Checked
        End If

    End Sub

    ''' <summary>
    ''' Check marks are set from the columns' current visibility each time the menu opens, because
    ''' the saved settings restored in InitializeGrid can also change it.
    ''' </summary>
    Private Sub cmsColumns_Opening(sender As Object, e As CancelEventArgs) Handles cmsColumns.Opening
        tsmColumnCreationDate.Checked = clmCreationDate.Visible
        tsmColumnModificationDate.Checked = clmModificationDate.Visible
        tsmColumnCreatedBy.Checked = clmCreatedBy.Visible
        tsmColumnModifiedBy.Checked = clmModifiedBy.Visible
        tsmColumnNotice.Checked = clmNotice.Visible
        tsmColumnApplications.Checked = clmApplications.Visible
        tsmColumnMessage.Checked = clmMessage.Visible
    End Sub

    Private Sub sbxFilter_Filter(sender As Object, e As EventArgs) Handles sbxFilter.Executed
        FilterGrid()
    End Sub

    Private Sub dgvRemarks_ContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvRemarks.ContextMenuRequest
        cmsRemarks.Show(dgvRemarks, New Point(e.X, e.Y))
    End Sub

    Private Sub dgvRemarks_HeaderContextMenuRequest(sender As Object, e As MouseEventArgs) Handles dgvRemarks.HeaderContextMenuRequest
        cmsColumns.Show(dgvRemarks, New Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Only the two date columns are formatted. Because only e.Value is replaced, the cell keeps
    ''' its DateTime value for sorting.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Sub dgvRemarks_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvRemarks.CellFormatting
        If Not (e.ColumnIndex = clmCreationDate.Index OrElse e.ColumnIndex = clmModificationDate.Index) Then
            Return
        End If

        If TypeOf e.Value Is DateTime Then
            e.Value = CType(e.Value, DateTime).ToLiteralDateTime(True, "d")
        End If
    End Sub

    Private Sub dgvRemarks_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvRemarks.ItemSelectionRequest
        EditRemark()
    End Sub

    Private Sub dgvRemarks_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvRemarks.ItemDeletionRequest
        RemoveRemark()
    End Sub

    ''' <summary>
    ''' Ctrl+C and Ctrl+V on the grid call the same copy and paste commands as the menu.
    ''' </summary>
    Private Sub dgvRemarks_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvRemarks.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C Then
            CopySelectedRemarks()

        ElseIf e.Control AndAlso e.KeyCode = Keys.V Then
            PasteRemarks()

        End If
    End Sub

    ''' <summary>
    ''' Attached only through AddGridSelectionHandler, not with Handles, so it does not run before
    ''' the first grid build.
    ''' </summary>
    Private Sub dgvRemarks_SelectionChanged(sender As Object, e As EventArgs)
        RaiseEvent ItemChanged(Nothing)
    End Sub

    ''' <summary>
    ''' The designer controls are created here, so setup and option and shortcut registration, which
    ''' refer to them, must come after InitializeComponent.
    ''' </summary>
    Private Sub StaticRemarkList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeComponent()
        SetupUI()

        RegisterOptions()
        RegisterShortcuts()
    End Sub

#End Region

End Class
