Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI
Imports Texts = PRIRADEX.aws.Admin.UI.My.Resources.Resources

''' <summary>
''' The content views on a plain form, with data from a new data source, run through their options
''' as the main window's action links run them.
''' </summary>
Public Class ViewTests
    Inherits ProgramTests

    <Fact>
    Public Sub RemarkListListsFiltersEnablesAndArchivesRemarks()
        Dim session = _program.Start(Of ViewSession)()

        ' Only "Network outage" contains 'outage', so the filter count is 1; clearing the text
        ' brings back all 3. Archiving one leaves 2, and the archive lists that remark.
        Assert.Equal("listed 3;filter 'outage' 1;all 3;enabled True->False;archived: 2 left, archive lists Network outage",
                     session.RemarkList())
    End Sub

    <Fact>
    Public Sub IpListsAddEditAndRemoveEntriesThroughTheirDialogs()
        Dim session = _program.Start(Of ViewSession)()

        Assert.Equal("address Printer 10.0.0.5 row;group Head office [Printer] row;edited Second floor;removed, no row",
                     session.IpLists())
    End Sub
End Class

Public Class ViewSession
    Inherits ProgramSession

    Public Function RemarkList() As String
        Dim result As New List(Of String)
        ' The group list is stored before the remarks are added, so the list finds the group in
        ' the data source.
        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        RemarkGroups.List.Add(group.ID, group)
        RemarkGroups.List.Store()
        Dim ids As New Dictionary(Of String, Guid)
        ' Three remarks, each with its message set to its reason plus " details"; ids maps each
        ' reason to its remark's id for selecting rows later.
        For Each reason In {"Mail server maintenance", "Network outage", "Printer exchange"}
            Dim item = Remark.CreateRemark(Guid.NewGuid(), group)
            item.Reason.Default = reason
            item.Message.Default = reason & " details"
            group.Remarks.Add(item)
            ids.Add(reason, item.Id)
        Next
        ' A single Store after the loop keeps all three remarks.
        group.Remarks.Store()

        Dim container As New TestContainer
        Dim list As New UI.RemarkList(group, UI.RemarkList.ListCategory.All)
        container.Show(list)
        result.Add("listed " & list.dgvRemarks.GetVisibleRowCount())

        ' Setting the text alone does not filter; PerformSearch runs it, and the row count label
        ' then shows 1.
        list.sbxFilter.Text = "outage"
        list.sbxFilter.PerformSearch()
        result.Add($"filter 'outage' {list.lblRowCount.Text}")
        ' Clearing the text without PerformSearch is enough for the label to show all 3 again.
        list.sbxFilter.Text = String.Empty
        result.Add("all " & list.lblRowCount.Text)

        Dim mail = ids("Mail server maintenance")
        ' Read before the option runs, so the result shows the change, True->False.
        Dim before = group.Remarks(mail).Enabled
        SelectRow(list.dgvRemarks, mail)
        ' The Enabled option runs with no confirmation dialog handled, and it toggles the selected
        ' remark.
        TestContainer.RunOption(list, Texts.RemarkList_Option_RemarkEnabled)
        result.Add($"enabled {before}->{group.Remarks(mail).Enabled}")

        SelectRow(list.dgvRemarks, ids("Network outage"))
        Drive(Sub() TestContainer.RunOption(list, Texts.RemarkList_Option_RemarkArchive),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        ' Archiving removes the row from the All list; the wait ends at 2 visible rows, with 10000
        ' as its limit.
        PumpUntil(Function() list.dgvRemarks.GetVisibleRowCount() = 2, 10000)

        Dim archive As New UI.RemarkList(group, UI.RemarkList.ListCategory.Archived)
        Dim archiveContainer As New TestContainer
        archiveContainer.Show(archive)
        ' Reads the reasons shown in the Archived list; only "Network outage" is expected there.
        Dim archived = archive.dgvRemarks.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(archive.clmReason.Index).Value))
        result.Add($"archived: {list.dgvRemarks.GetVisibleRowCount()} left, archive lists {String.Join(", ", archived)}")

        ' Both containers are closed, since the session shows the two lists side by side.
        container.Close()
        archiveContainer.Close()
        Return String.Join(";", result)
    End Function

    Public Function IpLists() As String
        Dim result As New List(Of String)

        Dim container As New TestContainer
        Dim addressList As New IpList(IpList.ListCategory.Addresses)
        container.Show(addressList)
        Drive(Sub() TestContainer.RunOption(addressList, Texts.IpList_Option_AddressCreate),
              [On](Of frmAddress)(Sub(dialog)
                                      dialog.txtName.Text = "Printer"
                                      dialog.rdbIpAddress.Checked = True
                                      dialog.ipv4Address.IpAddress = System.Net.IPAddress.Parse("10.0.0.5")
                                      Click(dialog.btnSave)
                                  End Sub))
        ' Single throws unless exactly one address is named Printer, so a failed save stops the
        ' trace here.
        Dim printer = Addresses.List.Values.Single(Function(a) a.Name = "Printer")
        result.Add($"address {printer.Name} {printer.GetAddressString()}{If(addressList.dgvAddressList.ContainsRowIdentifier(printer.ID), " row", "")}")
        ' A new container is used for the group list once the address list's container is closed.
        container.Close()

        container = New TestContainer
        Dim groupList As New IpList(IpList.ListCategory.AddressGroups)
        container.Show(groupList)
        ' Two steps: the group dialog's handler clicks the add item and then Save, and the second
        ' step handles the pool browser, where the printer is found by its ID string as the item
        ' key.
        Drive(Sub() TestContainer.RunOption(groupList, Texts.IpList_Option_AddressGroupCreate),
              [On](Of frmAddressGroup)(Sub(dialog)
                                           dialog.txtIpGroupName.Text = "Head office"
                                           dialog.NetworkSelection1.tmiApplicationAddItem.PerformClick()
                                           Click(dialog.btnSave)
                                       End Sub),
              [On](Of frmPoolBrowser)(Sub(browser)
                                          browser.lvwEntities.Items(printer.ID.ToString).Selected = True
                                          Click(browser.btnSelect)
                                      End Sub))
        Dim group = AddressGroups.List.Values.Single(Function(g) g.Name = "Head office")
        ' Expected text is "Head office [Printer] row": the group holds only the printer, and the
        ' grid has its row.
        result.Add($"group {group.Name} [{String.Join(", ", group.Addresses.Values.Select(Function(a) a.Name))}]{If(groupList.dgvAddressList.ContainsRowIdentifier(group.ID), " row", "")}")

        SelectRow(groupList.dgvAddressList, group.ID)
        ' Editing the selected group changes only its description, which is then read back from
        ' AddressGroups.List.
        Drive(Sub() TestContainer.RunOption(groupList, Texts.IpList_Option_AddressGroupEdit),
              [On](Of frmAddressGroup)(Sub(dialog)
                                           dialog.txtIpGroupDescription.Text = "Second floor"
                                           Click(dialog.btnSave)
                                       End Sub))
        result.Add("edited " & AddressGroups.List(group.ID).Description)

        SelectRow(groupList.dgvAddressList, group.ID)
        ' After the confirmed delete, the group has left both the list and the grid: "removed, no
        ' row".
        Drive(Sub() TestContainer.RunOption(groupList, Texts.IpList_Option_AddressGroupDelete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        result.Add($"{If(AddressGroups.List.ContainsKey(group.ID), "kept", "removed")}, {If(groupList.dgvAddressList.ContainsRowIdentifier(group.ID), "row", "no row")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    Private Shared Sub SelectRow(grid As GuidKeyDataGridView, id As Guid)
        ' Clearing first leaves only the given row selected; DoEvents lets the selection take
        ' effect before an option runs.
        grid.ClearSelection()
        grid.GetRow(id).Selected = True
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Class
