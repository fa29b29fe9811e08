Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI
Imports Texts = PRIRADEX.aws.Admin.UI.My.Resources.Resources

''' <summary>
''' The pool lists on a plain form with a new data source: entries are added, edited and removed
''' through the lists' options and their dialogs' results.
''' </summary>
Public Class PoolListTests
    Inherits ProgramTests

    ''' <summary>
    ''' Each test starts its own program; ProgramTests disposes the start after the test. The
    ''' session returns one string whose phases are joined by semicolons, so a failed assertion
    ''' shows which phase differed.
    ''' </summary>
    <Fact>
    Public Sub EmailAddressListAddsEditsAndRemovesAGroupMemberThroughTheReferenceEditor()
        Dim session = _program.Start(Of PoolListSession)()

        ' "group has 0" is only reached if the reference editor took the address out of the group
        ' before the address itself was removed.
        Assert.Equal("added Service desk servicedesk@example.org row;edited Mail of the service desk;removed, no row, group has 0",
                     session.EmailAddresses())
    End Sub

    <Fact>
    Public Sub RegistryListAddsEditsAndRemovesAnEntry()
        Dim session = _program.Start(Of PoolListSession)()

        Assert.Equal("added Client installed HKEY_LOCAL_MACHINE row;edited SOFTWARE\Vendor\Agent;removed, no row",
                     session.RegistryEntries())
    End Sub
End Class

Public Class PoolListSession
    Inherits ProgramSession

    ''' <summary>
    ''' Runs add, edit and remove one after another on a single list view. Each phase reads its
    ''' outcome back from the pool and from the grid, so a later phase relies on the entry the
    ''' earlier one created.
    ''' </summary>
    Public Function EmailAddresses() As String
        Dim result As New List(Of String)
        Dim container As New TestContainer
        Dim list As New EmailAddressList(EmailAddressList.ListCategory.Addresses)
        ' Show returns only after the view has loaded, so the option below finds its rows and
        ' options in place.
        container.Show(list)
        ' RunOption runs the option's code, which shows the dialog modally. Drive's step fills and
        ' saves that dialog from the message loop, and Drive returns once the modal dialog has
        ' closed.
        Drive(Sub() TestContainer.RunOption(list, Texts.EmailList_Option_AddressCreate),
              [On](Of frmEmailAddress)(Sub(dialog)
                                           dialog.txtName.Text = "Service desk"
                                           dialog.txtAddress.Text = "servicedesk@example.org"
                                           Click(dialog.btnSave)
                                       End Sub))
        ' Single throws if the save stored no address by that name or more than one, so a
        ' duplicate add fails here instead of later.
        Dim address = Core.EmailAddresses.List.Values.Single(Function(a) a.Name = "Service desk")
        result.Add($"added {address.Name} {address.Value}{If(list.dgvAddressList.ContainsRowIdentifier(address.ID), " row", "")}")

        ' The edit option works on the grid's selection. SelectRow clears any other selection
        ' first, so only this entry is selected.
        SelectRow(list.dgvAddressList, address.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.EmailList_Option_AddressEdit),
              [On](Of frmEmailAddress)(Sub(dialog)
                                           dialog.txtDescription.Text = "Mail of the service desk"
                                           Click(dialog.btnSave)
                                       End Sub))
        result.Add("edited " & Core.EmailAddresses.List(address.ID).Description)

        ' A member of a group is only removed once the reference editor has taken it out of the group.
        Dim group = EmailAddressGroup.CreateEmailAddressGroup(Guid.NewGuid())
        group.Name = "Support"
        ' The group holds the address under its own ID. That reference is what makes the delete
        ' below open the reference editor.
        group.Addresses.Add(address.ID, Core.EmailAddresses.List(address.ID))
        EmailAddressGroups.List.Add(group.ID, group)
        ' The group is stored before the delete runs, so the delete sees the data source with the
        ' reference in it.
        EmailAddressGroups.List.Store()
        SelectRow(list.dgvAddressList, address.ID)
        ' The steps are matched in order: first the confirmation, then the reference editor. If
        ' either dialog never appears, Drive throws naming that dialog's type.
        Drive(Sub() TestContainer.RunOption(list, Texts.EmailList_Option_AddressDelete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)),
              [On](Of frmPoolEntryReferenceEditor)(Sub(dialog) Click(dialog.btnRemove)))
        ' Checks three things separately: the pool, the grid and the group, which is read back by
        ' its ID.
        result.Add($"{If(Core.EmailAddresses.List.ContainsKey(address.ID), "kept", "removed")}, {If(list.dgvAddressList.ContainsRowIdentifier(address.ID), "row", "no row")}, group has {EmailAddressGroups.List(group.ID).Addresses.Count}")
        ' Close also disposes the form, so no window is left open for the next test.
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function RegistryEntries() As String
        Dim result As New List(Of String)
        Dim container As New TestContainer
        ' Follows the same add, edit and remove path as the address list. The entry is referenced
        ' by nothing, so removing it needs only the confirmation.
        Dim list As New RegistryList(RegistryList.ListCategory.Registry)
        container.Show(list)
        Drive(Sub() TestContainer.RunOption(list, Texts.RegistryList_Option_RegistryEntryCreate),
              [On](Of frmRegistryEntry)(Sub(dialog)
                                            dialog.txtName.Text = "Client installed"
                                            dialog.cbxHive.SelectedItem = "HKEY_LOCAL_MACHINE"
                                            dialog.txtPath.Text = "SOFTWARE\Vendor\Client"
                                            dialog.cbxComparisonType.SelectedItem = RegistryComparisonType.Key
                                            Click(dialog.btnSave)
                                        End Sub))
        Dim entry = Core.RegistryEntries.List.Values.Single(Function(r) r.Name = "Client installed")
        result.Add($"added {entry.Name} {entry.Hive}{If(list.dgvRegistryList.ContainsRowIdentifier(entry.ID), " row", "")}")

        SelectRow(list.dgvRegistryList, entry.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.RegistryList_Option_RegistryEntryEdit),
              [On](Of frmRegistryEntry)(Sub(dialog)
                                            dialog.txtPath.Text = "SOFTWARE\Vendor\Agent"
                                            Click(dialog.btnSave)
                                        End Sub))
        ' The path is read back from the pool, so the result shows the stored value and not just
        ' the dialog's text.
        result.Add("edited " & Core.RegistryEntries.List(entry.ID).Path)

        SelectRow(list.dgvRegistryList, entry.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.RegistryList_Option_RegistryEntryRemove),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        result.Add($"{If(Core.RegistryEntries.List.ContainsKey(entry.ID), "kept", "removed")}, {If(list.dgvRegistryList.ContainsRowIdentifier(entry.ID), "row", "no row")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    ''' <summary>
    ''' DoEvents processes the messages from the selection change before the next option is run.
    ''' RunOption throws if that option is disabled.
    ''' </summary>
    Private Shared Sub SelectRow(grid As GuidKeyDataGridView, id As Guid)
        grid.ClearSelection()
        grid.GetRow(id).Selected = True
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Class
