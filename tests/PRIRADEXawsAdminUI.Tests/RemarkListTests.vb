Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI
Imports Texts = PRIRADEX.aws.Admin.UI.My.Resources.Resources

''' <summary>
''' The message list of a group on a plain form: remove and restore, delete in the Removed list,
''' archive, and the command line's Create and Disable in FullUI.
''' </summary>
Public Class RemarkListTests
    Inherits ProgramTests

    ''' <summary>
    ''' The test's data source holds one remark, so each key check in the expected text concerns
    ''' only that remark.
    ''' </summary>
    <Fact>
    Public Sub RemoveMovesTheMessageToTheRemovedListAndRestoreBringsItBack()
        Dim session = _program.Start(Of RemarkListSession)()

        ' Delete in the All list only moves the remark, to RemovedRemarks; Restore in the Removed
        ' list moves it back, so the two key checks swap between the halves.
        Assert.Equal("removed: remarks False, removed True;restored: remarks True, removed False",
                     session.RemoveAndRestore())
    End Sub

    <Fact>
    Public Sub DeleteInTheRemovedListDeletesTheMessageForGood()
        Dim session = _program.Start(Of RemarkListSession)()

        ' Deleting in the Removed list drops the remark from both collections, and the count of
        ' remark elements in the stored Data.xml falls to 0.
        Assert.Equal("deleted: remarks False, removed False, stored 0",
                     session.DeleteRemoved())
    End Sub

    <Fact>
    Public Sub ArchiveSetsTheArchivalDateTheArchivedListShows()
        Dim session = _program.Start(Of RemarkListSession)()

        ' True when the archived row's date cell shows something other than the not-available
        ' text.
        Assert.Equal("archival date shown True",
                     session.Archive())
    End Sub

    <Fact>
    Public Sub MessageColumnKeepsTheSpaceBetweenTwoLinks()
        Dim session = _program.Start(Of RemarkListSession)()

        ' The message holds two links separated by a space; the column shows their texts with that
        ' space kept, "Mail server".
        Assert.Equal("Mail server", session.MessageColumn())
    End Sub

    <Fact>
    Public Sub CommandLineCreateKeepsTheActionParameterWhileTheEditorIsCreated()
        Dim session = _program.Start(Of RemarkListSession)()

        ' The action parameter is checked by reference, so True means the same object is still
        ' set.
        Assert.Equal("processed True, set for the editor True",
                     session.CommandLineCreate())
    End Sub

    <Fact>
    Public Sub CommandLineDisableLeavesTheMessageItDisabledDisabled()
        Dim session = _program.Start(Of RemarkListSession)()

        ' "done" means the command line's action parameter was cleared to Nothing once the list
        ' was shown.
        Assert.Equal("enabled False, action done", session.CommandLineDisable())
    End Sub
End Class

Public Class RemarkListSession
    Inherits ProgramSession

    ''' <summary>
    ''' Set by CreateGroup; every public method calls CreateGroup first, because ShowList and the
    ''' remark lookups read this field.
    ''' </summary>
    Private _group As RemarkGroup

    ''' <summary>
    ''' The group list is stored before the remark is added, and the remarks are stored afterwards,
    ''' so the list finds both in the data source.
    ''' </summary>
    Private Function CreateGroup() As Guid
        _group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        _group.Name = "Service desk"
        RemarkGroups.List.Add(_group.ID, _group)
        RemarkGroups.List.Store()
        Dim item = Remark.CreateRemark(Guid.NewGuid(), _group)
        item.Reason.Default = "Network outage"
        item.Message.Default = "Network outage details"
        _group.Remarks.Add(item)
        _group.Remarks.Store()
        Return item.Id
    End Function

    ''' <summary>
    ''' Each call shows the list in a new container that is never closed, so a second list can sit
    ''' beside the first.
    ''' </summary>
    Private Function ShowList(category As UI.RemarkList.ListCategory) As UI.RemarkList
        Dim list As New UI.RemarkList(_group, category)
        Call New TestContainer().Show(list)
        Return list
    End Function

    ''' <summary>
    ''' Runs the list's Delete on the remark and confirms, as the user does.
    ''' </summary>
    Private Sub Delete(list As UI.RemarkList, id As Guid)
        ' The option acts on the selected row; confirming the dialog is the only step Drive is
        ' given.
        SelectRow(list.dgvRemarks, id)
        Drive(Sub() TestContainer.RunOption(list, Texts.RemarkList_Option_RemarkDelete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        ' The grid drops the row once the delete is done, which ends the wait; 10000 is the limit
        ' passed to PumpUntil.
        PumpUntil(Function() Not list.dgvRemarks.ContainsRowIdentifier(id), 10000)
    End Sub

    Public Function RemoveAndRestore() As String
        Dim result As New List(Of String)
        Dim id = CreateGroup()
        Delete(ShowList(UI.RemarkList.ListCategory.All), id)
        result.Add($"removed: remarks {_group.Remarks.ContainsKey(id)}, removed {_group.RemovedRemarks.ContainsKey(id)}")

        Dim removed = ShowList(UI.RemarkList.ListCategory.Removed)
        SelectRow(removed.dgvRemarks, id)
        ' Restore is run directly, without Drive, because no confirmation dialog is handled for
        ' it.
        TestContainer.RunOption(removed, Texts.Common_Option_Restore)
        PumpUntil(Function() Not removed.dgvRemarks.ContainsRowIdentifier(id), 10000)
        result.Add($"restored: remarks {_group.Remarks.ContainsKey(id)}, removed {_group.RemovedRemarks.ContainsKey(id)}")
        Return String.Join(";", result)
    End Function

    Public Function DeleteRemoved() As String
        Dim id = CreateGroup()
        ' Moves the remark into the Removed list by hand and stores both collections, so the
        ' Removed list shows it when opened.
        _group.RemovedRemarks.Add(_group.Remarks(id))
        _group.Remarks.Remove(id)
        _group.RemovedRemarks.Store()
        _group.Remarks.Store()
        Delete(ShowList(UI.RemarkList.ListCategory.Removed), id)
        ' Counts remark elements in the tenant's Data.xml; the group held only this remark, so 0
        ' shows that the deletion was also written.
        Dim stored = System.Xml.Linq.XDocument.Load(IO.Path.Combine(ApplicationSettings.TenantPath, "Data.xml")).Descendants("remark").Count()
        Return $"deleted: remarks {_group.Remarks.ContainsKey(id)}, removed {_group.RemovedRemarks.ContainsKey(id)}, stored {stored}"
    End Function

    Public Function Archive() As String
        Dim id = CreateGroup()
        Dim list = ShowList(UI.RemarkList.ListCategory.All)
        SelectRow(list.dgvRemarks, id)
        Drive(Sub() TestContainer.RunOption(list, Texts.RemarkList_Option_RemarkArchive),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        PumpUntil(Function() Not list.dgvRemarks.ContainsRowIdentifier(id), 10000)
        Dim archived = ShowList(UI.RemarkList.ListCategory.Archived)
        ' Reads the archived remark's row in a fresh Archived list, in its archival date column.
        Dim cell = archived.dgvRemarks.GetRow(id).Cells(archived.clmArchivalDate.Index)
        Return $"archival date shown {CStr(cell.FormattedValue) <> Texts.Common_NotAvailable}"
    End Function

    Public Function MessageColumn() As String
        Dim id = CreateGroup()
        ' Replaces the default message with the two-link text before the list is shown, so the
        ' column is built from it.
        _group.Remarks(id).Message.Default = "<Text><Hyperlink NavigateUri=""http://a"">Mail</Hyperlink> <Hyperlink NavigateUri=""http://b"">server</Hyperlink></Text>"
        Dim list = ShowList(UI.RemarkList.ListCategory.All)
        Return CStr(list.dgvRemarks.GetRow(id).Cells(list.clmMessage.Index).Value)
    End Function

    ''' <summary>
    ''' The editor (frmRemark) cannot load under Mono: its constructor throws on its WPF field, so the
    ''' action ends there, and the action parameter is as the editor found it.
    ''' </summary>
    Public Function CommandLineCreate() As String
        Dim id = CreateGroup()
        Dim template = RemarkTemplate.CreateTemplate(Guid.NewGuid(), "maintenance")
        template.Remark = _group.Remarks(id).Copy()
        Dim create As New CreateRemarkActionParameter(_group.ID, template, Date.Now, False, False)
        ' The parameter is set before the list is shown, which is when the list handles it.
        CommandLineInterface.Instance.ActionParameter = create
        ShowList(UI.RemarkList.ListCategory.All)
        Return $"processed {create.Processed}, set for the editor {CommandLineInterface.Instance.ActionParameter Is create}"
    End Function

    ''' <summary>
    ''' The command line's Disable has disabled and stored the message before it hands its id on.
    ''' </summary>
    Public Function CommandLineDisable() As String
        Dim id = CreateGroup()
        ' The remark is disabled and stored first, as the command line's Disable leaves it.
        _group.Remarks(id).Enabled = False
        _group.Remarks.Store()
        CommandLineInterface.Instance.ActionParameter = New DisableRemarksActionParameter(_group.ID, New List(Of Guid) From {id})
        ShowList(UI.RemarkList.ListCategory.All)
        Return $"enabled {_group.Remarks(id).Enabled}, action {If(CommandLineInterface.Instance.ActionParameter Is Nothing, "done", "left")}"
    End Function

    Private Shared Sub SelectRow(grid As GuidKeyDataGridView, id As Guid)
        ' Clearing first leaves only the given row selected; DoEvents lets the selection take
        ' effect before an option runs.
        grid.ClearSelection()
        grid.GetRow(id).Selected = True
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Class
