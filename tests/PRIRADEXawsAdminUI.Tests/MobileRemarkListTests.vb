Imports System.IO
Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI
Imports Texts = PRIRADEX.aws.Admin.UI.My.Resources.Resources

''' <summary>
''' A mobile group's message list and the main window's jobs around message groups, through the
''' views and the content manager as frmMain joins them (frmMain and frmMobileRemark hold WPF
''' fields and cannot load under Mono).
''' </summary>
Public Class MobileRemarkListTests
    Inherits ProgramTests

    <Fact>
    Public Sub MobileRemarkListListsEnablesArchivesRemovesRestoresAndCopiesMessages()
        Dim session = _program.Start(Of MobileRemarkListSession)()

        Assert.Equal("listed 3;enabled True->False;archived Network outage, removed Printer exchange, 1 left;restored Printer exchange;clipboard MobileRemarks Mail server maintenance",
                     session.ListJobs())
    End Sub

    <Fact>
    Public Sub MobileRemarkListCarriesOutTheCommandLinesDisableAndArchive()
        Dim session = _program.Start(Of MobileRemarkListSession)()

        Assert.Equal("disabled Mail server maintenance, action done;archived Network outage, action done", session.CommandLine())
    End Sub

    <Fact>
    Public Sub MobileMessagesDroppedOnAMobileGroupArePastedIntoIt()
        Dim session = _program.Start(Of MobileRemarkListSession)()

        Assert.Equal("accepted True;pasted Mail server maintenance, source keeps 1", session.Drop())
    End Sub

    <Fact>
    Public Sub MobileGroupEditedInItsViewIsStored()
        Dim session = _program.Start(Of MobileRemarkListSession)()

        Assert.Equal("stored True", session.EditGroup())
    End Sub

    <Fact>
    Public Sub MobileGroupViewSizedBeforeItLoadsOpens()
        Dim session = _program.Start(Of MobileRemarkListSession)()

        Assert.Equal("picture follows the width True", session.SizedBeforeLoad())
    End Sub

    <Fact>
    Public Sub DeletedGroupIsReportedToTheMainWindowAndLeavesWithItsViews()
        Dim session = _program.Start(Of MobileRemarkListSession)()

        Assert.Equal("told Service desk, in list False;views False False, below the list False", session.Deletion())
    End Sub

    <Fact>
    Public Sub BackAndForwardMakeTheHistoryEntryTheCurrentContent()
        Dim session = _program.Start(Of MobileRemarkListSession)()

        Assert.Equal("back RemarkGroups;forward StaticRemarks", session.History())
    End Sub

    <Fact>
    Public Sub BackStaysAvailableWhenTheCurrentContentIsUnregistered()
        Dim session = _program.Start(Of MobileRemarkListSession)()

        Assert.Equal("back True;now RemarkGroups", session.HistoryAfterUnregistering())
    End Sub
End Class

Public Class MobileRemarkListSession
    Inherits ProgramSession

    ''' <summary>
    ''' The mobile licence is loaded after the base open, so every job in this session runs with it,
    ''' as it does at program start.
    ''' </summary>
    Public Overrides Sub Open(folder As String)
        MyBase.Open(folder)
        LicenceLoader.LoadMobileClientsLicence()
    End Sub

    Public Function ListJobs() As String
        Dim result As New List(Of String)
        Dim ids As New Dictionary(Of String, Guid)
        ' NewGroup fills ids with each reason's remark id, so rows can be selected by reason
        ' later.
        Dim group = NewGroup("Field staff", ids, "Mail server maintenance", "Network outage", "Printer exchange")
        Dim container As New TestContainer
        Dim list As New MobileRemarkList(group, RemarkList.ListCategory.All)
        container.Show(list)
        result.Add("listed " & list.dgvRemarks.Rows.Count)

        Dim mail = ids("Mail server maintenance")
        ' The state is read before the option runs, so the result shows the toggle, True->False.
        Dim before = group.Remarks(mail).Enabled
        SelectRow(list.dgvRemarks, mail)
        TestContainer.RunOption(list, Texts.RemarkList_Option_RemarkEnabled)
        result.Add($"enabled {before}->{group.Remarks(mail).Enabled}")

        SelectRow(list.dgvRemarks, ids("Network outage"))
        ' Both archive and delete ask for confirmation, and the test confirms each. Afterwards
        ' only Mail server maintenance is left in the All list, so the count is 1.
        Drive(Sub() TestContainer.RunOption(list, Texts.RemarkList_Option_RemarkArchive),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        SelectRow(list.dgvRemarks, ids("Printer exchange"))
        Drive(Sub() TestContainer.RunOption(list, Texts.RemarkList_Option_RemarkDelete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        result.Add($"archived {Reasons(group.ArchivedRemarks)}, removed {Reasons(group.RemovedRemarks)}, {list.dgvRemarks.Rows.Count} left")

        Dim removedContainer As New TestContainer
        ' The restore runs from a second list that shows only removed remarks, in its own
        ' container.
        Dim removed As New MobileRemarkList(group, RemarkList.ListCategory.Removed)
        removedContainer.Show(removed)
        SelectRow(removed.dgvRemarks, ids("Printer exchange"))
        TestContainer.RunOption(removed, Texts.Common_Option_Restore)
        ' Restore must put the remark back into Remarks and leave RemovedRemarks empty; otherwise
        ' " still removed" is added.
        result.Add($"restored {String.Join(", ", group.Remarks.Values.Where(Function(r) r.Id = ids("Printer exchange")).Select(Function(r) r.Reason.Default))}{If(group.RemovedRemarks.Any, " still removed", "")}")

        SelectRow(list.dgvRemarks, mail)
        TestContainer.RunOption(list, Texts.Common_Option_Copy)
        ' Copy fills the container's clipboard; its context ("MobileRemarks") and the reasons of
        ' its MobileRemark items are reported.
        result.Add($"clipboard {container.Clipboard.Context} {String.Join(", ", container.Clipboard.Items.Select(Function(i) DirectCast(i.Value, MobileRemark).Reason.Default))}")
        container.Close()
        removedContainer.Close()
        Return String.Join(";", result)
    End Function

    Public Function CommandLine() As String
        Dim result As New List(Of String)
        Dim ids As New Dictionary(Of String, Guid)
        Dim group = NewGroup("Field staff", ids, "Mail server maintenance", "Network outage")
        Dim mail = ids("Mail server maintenance")
        ' As the command line's Disable leaves it: disabled and stored before the ids are handed on.
        group.Remarks(mail).Enabled = False
        group.Remarks.Store()
        ' The list carries out this parameter when it loads, and it clears the parameter once
        ' done; "done" in the result means it was cleared.
        CommandLineInterface.Instance.ActionParameter = New DisableRemarksActionParameter(group.ID, New List(Of Guid) From {mail})
        Dim container As New TestContainer
        Dim list As New MobileRemarkList(group, RemarkList.ListCategory.All)
        container.Show(list)
        result.Add($"{If(group.Remarks(mail).Enabled, "enabled", "disabled")} Mail server maintenance, action {If(CommandLineInterface.Instance.ActionParameter Is Nothing, "done", "left")}")

        CommandLineInterface.Instance.ActionParameter = New ArchiveRemarksActionParameter(group.ID, New List(Of Guid) From {ids("Network outage")})
        ' RefreshContent makes the list load again and pick up the new Archive parameter.
        ' WaitForLoading holds until that load ends, while Drive answers its confirmation.
        Drive(Sub()
                  DirectCast(list, IContent).RefreshContent()
                  TestContainer.WaitForLoading(list)
              End Sub,
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        result.Add($"archived {Reasons(group.ArchivedRemarks)}, action {If(CommandLineInterface.Instance.ActionParameter Is Nothing, "done", "left")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    ''' <summary>
    ''' As the main window does on a drop: the group's view is asked whether it takes the clipboard
    ''' and then pastes it.
    ''' </summary>
    Public Function Drop() As String
        Dim result As New List(Of String)
        Dim ids As New Dictionary(Of String, Guid)
        Dim source = NewGroup("Field staff", ids, "Mail server maintenance")
        ' The target group starts without remarks and shares the ids dictionary, which stays valid
        ' because no reason appears twice.
        Dim target = NewGroup("Office", ids)
        Dim container As New TestContainer
        Dim list As New MobileRemarkList(source, RemarkList.ListCategory.All)
        container.Show(list)
        SelectRow(list.dgvRemarks, ids("Mail server maintenance"))
        TestContainer.RunOption(list, Texts.Common_Option_Copy)

        ' The chain is registered as the main window builds it: the group list, then the group's
        ' view under it, then that group's remark list under the view.
        Dim manager As New ContentManager(container)
        Dim groups = manager.RegisterContent("RemarkGroups", New RemarkGroupList(RemarkGroups.List, MobileRemarkGroups.List), Nothing)
        Dim view = manager.RegisterContent("MobileRemarkGroup_" & target.ID.ToString, New MobileRemarkGroupView(target), groups)
        manager.RegisterContent("Remarks", New MobileRemarkList(target, RemarkList.ListCategory.All), view)
        result.Add("accepted " & view.AcceptsDragAndDropContent(list, container.Clipboard.Context))
        ' With IsCut False the paste copies, so the source keeps its single remark.
        container.Clipboard.IsCut = False
        Drive(Sub() view.PasteItems(),
              [On](Of frmPastedRemarksEditor)(Sub(dialog) Click(dialog.btnApply)))
        result.Add($"pasted {Reasons(target.Remarks)}, source keeps {source.Remarks.Count}")
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function EditGroup() As String
        Dim group = NewGroup("Field staff", New Dictionary(Of String, Guid))
        Dim container As New TestContainer
        Dim view As New MobileRemarkGroupView(group)
        container.Show(view)
        Drive(Sub() TestContainer.RunOption(view, Texts.RemarkList_Option_RemarkGroupEdit),
              [On](Of frmMobileRemarkGroup)(Sub(dialog)
                                                dialog.txtDescription.Text = "Technicians on the road"
                                                Click(dialog.btnSave)
                                            End Sub))
        container.Close()
        ' The description must have reached the stored data file, not only the group object.
        Return "stored " & DataFileContains("Technicians on the road")
    End Function

    ''' <summary>
    ''' A host may size the view before its Load has created the controls.
    ''' </summary>
    Public Function SizedBeforeLoad() As String
        Dim view As New MobileRemarkGroupView(NewGroup("Field staff", New Dictionary(Of String, Guid)))
        ' The size is set before Show, so before the view's Load has created its controls.
        view.Size = New Drawing.Size(400, 300)
        Dim container As New TestContainer
        container.Show(view)
        ' The picture panel should be visible only at a width of at least 450. For example, if the
        ' view stayed 400 wide, True here would need the panel to be hidden.
        Dim result = "picture follows the width " & (view.pnlPicture.Visible = (view.Width >= 450))
        container.Close()
        Return result
    End Function

    ''' <summary>
    ''' The deletion tells the main window of each deleted group, which then unregisters the group's
    ''' view from the content manager.
    ''' </summary>
    Public Function Deletion() As String
        Dim result As New List(Of String)
        ' A plain, non-mobile group, stored in the list that the deletion removes it from.
        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        RemarkGroups.List.Add(group.ID, group)
        RemarkGroups.List.Store()
        ' DeletionContainer records every group the deletion reports through EditRemarkGroup.
        Dim container As New DeletionContainer
        Dim manager As New ContentManager(container)
        Dim groups = manager.RegisterContent("RemarkGroups", New RemarkGroupList(RemarkGroups.List, MobileRemarkGroups.List), Nothing)
        Dim groupContent = manager.RegisterContent("RemarkGroup_" & group.ID.ToString, New RemarkList(group, RemarkList.ListCategory.All), groups)
        Dim remarks = manager.RegisterContent("Remarks", New RemarkList(group, RemarkList.ListCategory.All), groupContent)

        Dim dialog = Shown(New frmRemarkGroupsDeletion(container, group))
        ' The deletion runs on its own; the test waits up to 20000 ms until it has finished and
        ' listed its items.
        PumpUntil(Function() dialog.btnClose.Enabled AndAlso dialog.lvwItems.Items.Count > 0, 20000)
        dialog.Close()
        ' "in list False" shows that the group was already gone from RemarkGroups.List when the
        ' container was told of it.
        result.Add("told " & String.Join(", ", container.Told))

        ' Unregistering the group's view must also drop the remark list registered under it and
        ' remove the view from the group list's SubContent; all three checks are expected False.
        manager.UnregisterContent(groupContent.ID)
        result.Add($"views {manager.ContainsContent(groupContent.ID)} {manager.ContainsContent(remarks.ID)}, below the list {groups.SubContent.ContainsValue(groupContent)}")
        Return String.Join(";", result)
    End Function

    Public Function History() As String
        Dim manager As New ContentManager(New TestContainer)
        Dim first = manager.RegisterContent("RemarkGroups", New RemarkGroupList(RemarkGroups.List, MobileRemarkGroups.List), Nothing)
        Dim second = manager.RegisterContent("StaticRemarks", New StaticRemarkList, Nothing)
        ' GetContent makes each registration current in turn, building the history RemarkGroups,
        ' then StaticRemarks.
        manager.GetContent(first.ID)
        manager.GetContent(second.ID)
        manager.PreviousContent()
        Dim back = manager.CurrentContent.ContentName
        manager.NextContent()
        Return $"back {back};forward {manager.CurrentContent.ContentName}"
    End Function

    Public Function HistoryAfterUnregistering() As String
        Dim manager As New ContentManager(New TestContainer)
        Dim first = manager.RegisterContent("RemarkGroups", New RemarkGroupList(RemarkGroups.List, MobileRemarkGroups.List), Nothing)
        Dim second = manager.RegisterContent("StaticRemarks", New StaticRemarkList, Nothing)
        Dim third = manager.RegisterContent("ArchivedRemarks", New StaticRemarkList, Nothing)
        manager.GetContent(first.ID)
        manager.GetContent(second.ID)
        manager.GetContent(third.ID)
        ' The current content is unregistered while it is shown, and the history must still offer
        ' RemarkGroups' predecessor StaticRemarks, yet the expected result names RemarkGroups as
        ' the content reached by going back.
        manager.UnregisterContent(third.ID)
        Dim back = manager.IsPreviousContentAvailable()
        manager.PreviousContent()
        Return $"back {back};now {manager.CurrentContent.ContentName}"
    End Function

    Private Shared Function NewGroup(name As String, ids As Dictionary(Of String, Guid), ParamArray reasons As String()) As MobileRemarkGroup
        ' Every group gets a fresh second Guid.
        Dim group = MobileRemarkGroup.CreateRemarkGroup(Guid.NewGuid(), Guid.NewGuid())
        group.Name = name
        group.PublicClientAccessLocation = New Uri("http://127.0.0.1/remarks.xml")
        MobileRemarkGroups.List.Add(group.ID, group)
        MobileRemarkGroups.List.Store()
        For Each reason In reasons
            Dim item = MobileRemark.CreateRemark(Guid.NewGuid(), group)
            item.Reason.Default = reason
            item.Message.Default = reason & " details"
            group.Remarks.Add(item)
            ' Adding a reason that is already in ids throws, so reasons must be unique across all
            ' groups that share one dictionary.
            ids.Add(reason, item.Id)
        Next
        group.Remarks.Store()
        Return group
    End Function

    Private Shared Function Reasons(remarks As IEnumerable(Of KeyValuePair(Of Guid, MobileRemark))) As String
        ' Reasons are sorted, so the result does not depend on dictionary order.
        Return String.Join(", ", remarks.Select(Function(r) r.Value.Reason.Default).OrderBy(Function(r) r))
    End Function

    Private Shared Function DataFileContains(text As String) As Boolean
        ' Single requires exactly one Data.xml under the tenant path. FileShare.ReadWrite lets the
        ' file be read while the program may still hold it open.
        Dim file = Directory.GetFiles(ApplicationSettings.TenantPath, "Data.xml", SearchOption.AllDirectories).Single()
        Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd().Contains(text)
        End Using
    End Function

    Private Shared Sub SelectRow(grid As GuidKeyDataGridView, id As Guid)
        grid.ClearSelection()
        grid.GetRow(id).Selected = True
        ' DoEvents lets the grid raise its selection events before the next option reads the
        ' selection.
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Class

''' <summary>
''' The main window's part for the deletion: notes the groups it is told of, and whether each was
''' gone from its list by then.
''' </summary>
Friend Class DeletionContainer
    Inherits TestContainer
    Implements IContentContainer

    ''' <summary>
    ''' One entry per reported group: its name and whether it was still in RemarkGroups.List at that
    ''' moment.
    ''' </summary>
    Public ReadOnly Told As New List(Of String)

    ''' <summary>
    ''' The deletion calls this through the IContentContainer interface, where it is implemented as
    ''' EditRemarkGroup.
    ''' </summary>
    Private Sub GroupEdited(remarkGroup As RemarkGroup) Implements IContentContainer.EditRemarkGroup
        Told.Add($"{remarkGroup.Name}, in list {RemarkGroups.List.ContainsKey(remarkGroup.ID)}")
    End Sub
End Class
