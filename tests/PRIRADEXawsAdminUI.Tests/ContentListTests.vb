Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.UI
Imports Texts = PRIRADEX.aws.Admin.UI.My.Resources.Resources

''' <summary>
''' The further content views on a plain form with a new data source, run through their options
''' and their dialogs' results.
''' </summary>
Public Class ContentListTests
    Inherits ProgramTests

    ''' <summary>
    ''' Each test starts its own session through _program, inherited from ProgramTests. The session
    ''' runs the whole workflow and returns one semicolon-joined summary, so a single Assert.Equal
    ''' checks every step in order.
    ''' </summary>
    <Fact>
    Public Sub AttributeListAddsEditsAndRemovesAnAttribute()
        Dim session = _program.Start(Of ContentListSession)()

        ' The expected summary reads as follows. The attribute is added with its directory
        ' attribute name and gets a grid row. Its value becomes Sales. Finally it leaves both
        ' Core's list and the grid.
        Assert.Equal("added Department department row;edited Sales;removed, no row",
                     session.Attributes())
    End Sub

    <Fact>
    Public Sub MicrosoftTeamsListAddsEditsAndRemovesAChannel()
        Dim session = _program.Start(Of ContentListSession)()

        ' The channel is added with its webhook URI and a grid row. The URI is then changed, and
        ' the channel is finally removed from both the list and the grid.
        Assert.Equal("added Operations https://example.org/hook row;edited https://example.org/other;removed, no row",
                     session.TeamsChannels())
    End Sub

    <Fact>
    Public Sub RemarkTemplateListAddsAFolderMovesATemplateIntoItAndRemovesTheFolder()
        Dim session = _program.Start(Of ContentListSession)()

        ' At first the root lists only Maintenance. After cut and paste, the root holds only the
        ' Network folder and Network holds Maintenance. Deleting the folder leaves the root empty,
        ' so the moved template goes with it.
        Assert.Equal("listed Maintenance;folder Network row;moved: root [Network], Network [Maintenance];removed, root []",
                     session.RemarkTemplates())
    End Sub

    <Fact>
    Public Sub GlobalRestrictionsListAddsAPoolEntryOnceAndRemovesIt()
        Dim session = _program.Start(Of ContentListSession)()

        ' The first add stores one restriction. The pool browser must no longer offer the printer
        ' once it is in use. Removing it brings the stored count back to 0 and empties the grid.
        Assert.Equal("added Printer Exclude, stored 1;offered again False;removed, stored 0, no row",
                     session.GlobalRestrictions())
    End Sub

    <Fact>
    Public Sub EndpointListAddsUpToItsLimitEditsAndRemovesFileEndpoints()
        Dim session = _program.Start(Of ContentListSession)()

        ' With MaxCount 2 and one initial endpoint, one add is allowed and the add item is then
        ' disabled. Removing the edited endpoint leaves only a.xml.
        Assert.Equal("initialized a.xml;added b.xml, add enabled False;edited timeout 45;removed: a.xml",
                     session.Endpoints())
    End Sub

    <Fact>
    Public Sub ApplicationListAddsAnApplicationWithItsExecutableEditsAndRemovesIt()
        Dim session = _program.Start(Of ContentListSession)()

        ' The application is created together with one executable from the nested dialog. Then its
        ' description is changed, and finally it is deleted.
        Assert.Equal("added Agent agent row;edited Monitoring agent;removed, no row",
                     session.Applications())
    End Sub

    <Fact>
    Public Sub ApplicationGroupListAddsEditsAndRemovesAGroup()
        Dim session = _program.Start(Of ContentListSession)()

        ' The group is created with the one prepared application checked. Editing renames it and
        ' keeps its member, and deleting removes it.
        Assert.Equal("added Clients [Agent] row;edited Office clients [Agent];removed, no row",
                     session.ApplicationGroups())
    End Sub
End Class

''' <summary>
''' Each public function builds the Core data it needs and shows one view. It runs the view's
''' options through Drive with handlers for the dialogs they open, and after every step it records
''' what Core's lists and the grid contain.
''' </summary>
Public Class ContentListSession
    Inherits ProgramSession

    Public Function Attributes() As String
        Dim result As New List(Of String)
        ' A localhost Active Directory source is stored before the attribute list opens, so it
        ' already exists when the attribute dialog is shown.
        Dim source = ActiveDirectorySource.CreateNew()
        source.Server = "localhost"
        DirectoryServiceSources.List.Add(source)
        DirectoryServiceSources.List.Store()

        Dim container As New TestContainer
        Dim list As New AttributeList(AttributeList.ListCategory.Attributes)
        container.Show(list)
        Drive(Sub() TestContainer.RunOption(list, Texts.AttributeList_Option_AttributeCreate),
              [On](Of frmAttribute)(Sub(dialog)
                                        dialog.txtName.Text = "Department"
                                        dialog.txtAttributeName.Text = "department"
                                        dialog.txtValue.Text = "Support"
                                        Click(dialog.btnSave)
                                    End Sub))
        ' Single fails the test when the dialog stored no attribute named Department, or more than
        ' one.
        Dim attribute = Core.Attributes.List.Values.Single(Function(a) a.Name = "Department")
        ' " row" is appended only when the grid holds a row keyed by the new attribute's ID, which
        ' shows that the view refreshed after the dialog.
        result.Add($"added {attribute.Name} {attribute.AttributeName}{If(list.dgvAttributeList.ContainsRowIdentifier(attribute.ID), " row", "")}")

        ' Edit and delete act on the grid's selection, so the row is selected again before each of
        ' them.
        SelectRow(list.dgvAttributeList, attribute.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.AttributeList_Option_AttributeEdit),
              [On](Of frmAttribute)(Sub(dialog)
                                        dialog.txtValue.Text = "Sales"
                                        Click(dialog.btnSave)
                                    End Sub))
        ' The value is read back from Core's list, not from the dialog, so the summary shows what
        ' was actually stored.
        result.Add("edited " & Core.Attributes.List(attribute.ID).Value.ToString())

        SelectRow(list.dgvAttributeList, attribute.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.AttributeList_Option_AttributeDelete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        ' The store and the grid are reported independently, so a stale grid row is visible even
        ' when the entry was removed.
        result.Add($"{If(Core.Attributes.List.ContainsKey(attribute.ID), "kept", "removed")}, {If(list.dgvAttributeList.ContainsRowIdentifier(attribute.ID), "row", "no row")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function TeamsChannels() As String
        Dim result As New List(Of String)
        Dim container As New TestContainer
        Dim list As New MicrosoftTeamsList(MicrosoftTeamsList.ListCategory.MicrosoftTeamsChannels)
        container.Show(list)
        Drive(Sub() TestContainer.RunOption(list, Texts.MicrosoftTeamsList_Option_TeamsChannelCreate),
              [On](Of frmMicrosoftTeamsChannel)(Sub(dialog)
                                                    dialog.txtName.Text = "Operations"
                                                    dialog.txtUri.Text = "https://example.org/hook"
                                                    ' A combo box left empty gets its first item, so the
                                                    ' dialog has a value to save. A box that already has
                                                    ' a selection keeps it.
                                                    For Each box In {dialog.cmbChannelType, dialog.cbxLanguages, dialog.cbxTimezones}
                                                        If box.SelectedItem Is Nothing Then box.SelectedIndex = 0
                                                    Next
                                                    Click(dialog.btnSave)
                                                End Sub))
        Dim channel = MicrosoftTeamsChannels.List.Values.Single(Function(c) c.Name = "Operations")
        result.Add($"added {channel.Name} {channel.WebhookUri}{If(list.dgvTeamsList.ContainsRowIdentifier(channel.ID), " row", "")}")

        SelectRow(list.dgvTeamsList, channel.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.MicrosoftTeamsList_Option_TeamsChannelEdit),
              [On](Of frmMicrosoftTeamsChannel)(Sub(dialog)
                                                    dialog.txtUri.Text = "https://example.org/other"
                                                    Click(dialog.btnSave)
                                                End Sub))
        result.Add("edited " & MicrosoftTeamsChannels.List(channel.ID).WebhookUri.ToString())

        SelectRow(list.dgvTeamsList, channel.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.MicrosoftTeamsList_Option_TeamsChannelRemove),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        result.Add($"{If(MicrosoftTeamsChannels.List.ContainsKey(channel.ID), "kept", "removed")}, {If(list.dgvTeamsList.ContainsRowIdentifier(channel.ID), "row", "no row")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function RemarkTemplates() As String
        Dim result As New List(Of String)
        Dim root = Core.RemarkTemplates.List.RootTemplateFolder
        Dim template = RemarkTemplate.CreateTemplate(Guid.NewGuid(), "maintenance")
        template.Name = "Maintenance"
        root.Templates.Add(template.ID, template)
        Core.RemarkTemplates.List.Store()
        ' The helper lists subfolder names first, then template names. After the move the root
        ' gives "Network" and the folder gives "Maintenance".
        Dim names = Function(parent As RemarkTemplateFolder) String.Join(", ", parent.TemplateFolders.Values.Select(Function(f) f.Name).Concat(parent.Templates.Values.Select(Function(t) t.Name)))

        Dim container As New TestContainer
        Dim list As New RemarkTemplateList(root, False)
        container.Show(list)
        ' This reads the name column of every grid row, showing what the view lists before any
        ' change.
        result.Add("listed " & String.Join(", ", list.dgvTemplates.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(list.clmName.Index).Value))))

        Drive(Sub() TestContainer.RunOption(list, Texts.RemarkList_Option_RemarkTemplateFolderCreate),
              [On](Of frmRemarkTemplateFolder)(Sub(dialog)
                                                   dialog.txtName.Text = "Network"
                                                   Click(dialog.btnSave)
                                               End Sub))
        ' Single checks that exactly one folder named Network was created under the root.
        Dim folder = root.TemplateFolders.Values.Single(Function(f) f.Name = "Network")
        result.Add($"folder {folder.Name}{If(list.dgvTemplates.ContainsRowIdentifier(folder.ID), " row", "")}")

        SelectRow(list.dgvTemplates, template.ID)
        ' Cut and paste open no dialog, so they run directly instead of through Drive.
        TestContainer.RunOption(list, Texts.Common_Option_Cut)
        ' A second list for the new folder, shown in the same container, receives the paste.
        Dim folderList As New RemarkTemplateList(folder, False)
        container.Show(folderList)
        TestContainer.RunOption(folderList, Texts.Common_Option_Paste)
        result.Add($"moved: root [{names(root)}], Network [{names(folder)}]")

        ' The root list still shows the folder row. Deleting the folder there asks for
        ' confirmation.
        SelectRow(list.dgvTemplates, folder.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.Common_Option_Delete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        ' The root is read again from Core after the delete, instead of from the local variable.
        result.Add($"removed, root [{names(Core.RemarkTemplates.List.RootTemplateFolder)}]")
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function GlobalRestrictions() As String
        Dim result As New List(Of String)
        ' The address is stored in the pool before the list opens, so the pool browser can offer
        ' it.
        Dim printer = Address.CreateAddress(Guid.NewGuid())
        printer.Name = "Printer"
        printer.Value = AddressValue.CreateIpAddress(System.Net.IPAddress.Parse("10.0.0.5"))
        Addresses.List.Add(printer.ID, printer)
        Addresses.List.Store()
        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        RemarkGroups.List.Add(group.ID, group)
        RemarkGroups.List.Store()

        Dim container As New TestContainer
        Dim list As New GlobalRestrictionsList(group, GlobalRestrictionsList.ListCategory.Network)
        container.Show(list)
        Drive(Sub() TestContainer.RunOption(list, Texts.Common_Add),
              [On](Of frmPoolBrowser)(Sub(browser)
                                          ' The browser's items are keyed by the entity ID as a
                                          ' string, so the printer's item is found by that key.
                                          browser.lvwEntities.Items(printer.ID.ToString).Selected = True
                                          Click(browser.btnSelect)
                                      End Sub))
        ' Single fails unless exactly one restriction row exists after the first add.
        Dim row = list.dgvRestrictions.Rows.Cast(Of DataGridViewRow).Single()
        result.Add($"added {row.Cells(list.clmName.Index).Value} {row.Cells(list.clmContent.Index).Value}, stored {RemarkGroups.List(group.ID).GlobalNetworkRestrictions.Count}")

        Dim offered As Boolean
        Drive(Sub() TestContainer.RunOption(list, Texts.Common_Add),
              [On](Of frmPoolBrowser)(Sub(browser)
                                          ' This records whether the browser still offers the
                                          ' printer. Cancel then closes the dialog without adding
                                          ' anything.
                                          offered = browser.lvwEntities.Items.ContainsKey(printer.ID.ToString)
                                          Click(browser.btnCancel)
                                      End Sub))
        result.Add("offered again " & offered)

        ' The selection is cleared first, so the remove option acts only on the single restriction
        ' row.
        list.dgvRestrictions.ClearSelection()
        row.Selected = True
        Drive(Sub() TestContainer.RunOption(list, Texts.Common_Option_Remove),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        ' The count is read from the group stored in Core, and the grid is checked for leftover
        ' rows.
        result.Add($"removed, stored {RemarkGroups.List(group.ID).GlobalNetworkRestrictions.Count}, {If(list.dgvRestrictions.Rows.Count = 0, "no row", "row")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function Endpoints() As String
        Dim result As New List(Of String)
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "priradex-endpoints")
        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        Dim first = FileEndpoint.CreateFileEndpoint(Guid.NewGuid())
        first.Path = IO.Path.Combine(folder, "a.xml")
        first.PublishMethod = FileEndpoint.FilePublishMethod.DeleteCreate
        first.OutputFormat = New OutputFormatDefault(EncryptionOption.None)
        ' The endpoint goes into the group's collection first, and the view is initialized from
        ' that collection after it is shown.
        group.Endpoints.Add(first.ID, first)
        ' The helper gives the endpoints' file names in the view's order, such as "a.xml, b.xml"
        ' after the add.
        Dim names = Function(list As EndpointList) String.Join(", ", list.Endpoints.Select(Function(e) IO.Path.GetFileName(DirectCast(e, FileEndpoint).Path)))

        Using form As New Form With {.ShowInTaskbar = False}
            ' MaxCount is 2, so with the one initial endpoint the view allows exactly one more.
            Dim view As New EndpointList With {.Dock = DockStyle.Fill, .MaxCount = 2}
            form.Controls.Add(view)
            form.Show()
            view.Initialize(group.Endpoints)
            result.Add("initialized " & names(view))

            Drive(Sub() view.tsmAddFileEndpoint.PerformClick(),
                  [On](Of frmFileEndpoint)(Sub(dialog)
                                               dialog.txtTargetPath.Text = IO.Path.Combine(folder, "b.xml")
                                               Click(dialog.btnSave)
                                           End Sub))
            ' The last name in the comma-split list is the endpoint just added. The add item's
            ' Enabled state shows whether the limit was reached.
            result.Add($"added {names(view).Split(","c).Last().Trim()}, add enabled {view.tmiAddEndpoint.Enabled}")

            ' The added endpoint is the only one whose ID differs from the initial endpoint's ID.
            Dim added = view.Endpoints.Single(Function(e) e.ID <> first.ID)
            view.dgvEndpoints.ClearSelection()
            ' Selecting the added row directly makes both the edit and the later remove act on it.
            view.dgvEndpoints.GetRow(added.ID).Selected = True
            Drive(Sub() view.tmiEditEndpoint.PerformClick(),
                  [On](Of frmFileEndpoint)(Sub(dialog)
                                               dialog.numPublishTimeout.Value = 45
                                               Click(dialog.btnSave)
                                           End Sub))
            ' PublishTimeout is read from the view's own endpoint after saving, so it reflects
            ' what the edit dialog wrote back.
            result.Add("edited timeout " & view.Endpoints.OfType(Of FileEndpoint).Single(Function(e) e.ID = added.ID).PublishTimeout)

            ' The added row is still selected, so removing it leaves only a.xml.
            Drive(Sub() view.tmiRemoveEndpoint.PerformClick(),
                  [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
            ' Mono raises no SelectionChanged for a removed selected row, so the toolbar state is not read here.
            result.Add($"removed: {names(view)}")
        End Using
        ' Disposing the form at the end of the Using block closes the view before the summary is
        ' returned.
        Return String.Join(";", result)
    End Function

    Public Function Applications() As String
        Dim result As New List(Of String)
        Dim container As New TestContainer
        Dim list As New ApplicationList(ApplicationList.ListCategory.Applications)
        container.Show(list)
        ' frmApplication builds its controls in code: name and description boxes, then one Add
        ' button per list, executables first.
        Dim boxes = Function(dialog As Form) Descendants(dialog).OfType(Of EnhancedTextBox).ToList()
        ' The second handler answers the frmExecutable dialog that the Add button opens while
        ' frmApplication is still open.
        Drive(Sub() TestContainer.RunOption(list, Texts.ApplicationList_Option_ApplicationCreate),
              [On](Of frmApplication)(Sub(dialog)
                                          ' The single-line box is the name. The multiline box,
                                          ' used in the edit below, is the description.
                                          boxes(dialog).Single(Function(b) Not b.Multiline).Text = "Agent"
                                          ' This opens the executable dialog, which the next
                                          ' handler fills and saves before the application dialog
                                          ' is accepted.
                                          Descendants(dialog).OfType(Of Button).First(Function(b) b.Text = Texts.Common_Add).PerformClick()
                                          dialog.AcceptButton.PerformClick()
                                      End Sub),
              [On](Of frmExecutable)(Sub(dialog)
                                         dialog.txtProcessPattern.Text = "agent"
                                         Click(dialog.btnSaveExecutable)
                                     End Sub))
        Dim application = Core.Applications.List.Values.Single(Function(a) a.Name = "Agent")
        ' The summary lists each executable's file value, which should include the process pattern
        ' entered, followed by " row" when the grid shows the application.
        result.Add($"added {application.Name} {String.Join(", ", application.Executables.Values.Select(Function(e) e.File.Value))}{If(list.dgvApplicationList.ContainsRowIdentifier(application.ID), " row", "")}")

        SelectRow(list.dgvApplicationList, application.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.ApplicationList_Option_ApplicationEdit),
              [On](Of frmApplication)(Sub(dialog)
                                          ' Only the description changes, so the name "Agent" and
                                          ' the executable must survive the edit.
                                          boxes(dialog).Single(Function(b) b.Multiline).Text = "Monitoring agent"
                                          dialog.AcceptButton.PerformClick()
                                      End Sub))
        result.Add("edited " & Core.Applications.List(application.ID).Description)

        SelectRow(list.dgvApplicationList, application.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.ApplicationList_Option_ApplicationDelete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        result.Add($"{If(Core.Applications.List.ContainsKey(application.ID), "kept", "removed")}, {If(list.dgvApplicationList.ContainsRowIdentifier(application.ID), "row", "no row")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function ApplicationGroups() As String
        Dim result As New List(Of String)
        ' An application is stored before the groups list opens, so the group dialog has an entry
        ' to check.
        Dim agent = Core.Application.CreateApplication(Guid.NewGuid())
        agent.Name = "Agent"
        Core.Applications.List.Add(agent)
        Core.Applications.List.Store()

        Dim container As New TestContainer
        Dim list As New ApplicationList(ApplicationList.ListCategory.ApplicationGroups)
        container.Show(list)
        Dim members = Function(entry As ApplicationGroup) $"[{String.Join(", ", entry.Applications.Values.Select(Function(a) a.Name))}]"
        Drive(Sub() TestContainer.RunOption(list, Texts.ApplicationList_Option_GroupCreate),
              [On](Of frmApplicationGroup)(Sub(dialog)
                                               Descendants(dialog).OfType(Of EnhancedTextBox).Single(Function(b) Not b.Multiline).Text = "Clients"
                                               ' SetItemChecked(0, True) checks the first listed
                                               ' application. Single fails unless the dialog has
                                               ' exactly one checked list.
                                               Descendants(dialog).OfType(Of CheckedListBox).Single().SetItemChecked(0, True)
                                               dialog.AcceptButton.PerformClick()
                                           End Sub))
        Dim group = Core.ApplicationGroups.List.Values.Single(Function(g) g.Name = "Clients")
        result.Add($"added {group.Name} {members(group)}{If(list.dgvApplicationList.ContainsRowIdentifier(group.ID), " row", "")}")

        SelectRow(list.dgvApplicationList, group.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.ApplicationList_Option_GroupEdit),
              [On](Of frmApplicationGroup)(Sub(dialog)
                                               Descendants(dialog).OfType(Of EnhancedTextBox).Single(Function(b) Not b.Multiline).Text = "Office clients"
                                               dialog.AcceptButton.PerformClick()
                                           End Sub))
        ' The name and members are read back from Core after the edit, to show that the rename
        ' kept the checked application.
        result.Add($"edited {Core.ApplicationGroups.List(group.ID).Name} {members(Core.ApplicationGroups.List(group.ID))}")

        SelectRow(list.dgvApplicationList, group.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.ApplicationList_Option_GroupDelete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)))
        result.Add($"{If(Core.ApplicationGroups.List.ContainsKey(group.ID), "kept", "removed")}, {If(list.dgvApplicationList.ContainsRowIdentifier(group.ID), "row", "no row")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    ''' <summary>
    ''' This yields every control below parent in pre-order, each parent before its children.
    ''' Dialogs that build controls in code nest them in containers, so the parent's Controls alone
    ''' would miss them.
    ''' </summary>
    Private Shared Iterator Function Descendants(parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild In Descendants(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>
    ''' Clearing first leaves exactly one selected row. DoEvents processes pending messages, so the
    ''' view's selection handling runs before the next option acts on the selection.
    ''' </summary>
    Private Shared Sub SelectRow(grid As GuidKeyDataGridView, id As Guid)
        grid.ClearSelection()
        grid.GetRow(id).Selected = True
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Class
