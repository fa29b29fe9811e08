Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.UI
Imports Texts = PRIRADEX.aws.Admin.UI.My.Resources.Resources

''' <summary>
''' Message groups through the group list's options and their dialogs, and the save conflicts of
''' the message editors: the editors themselves hold WPF fields and cannot open under Mono, so the
''' conflict is found as their save finds it and answered in the dialogs they show.
''' </summary>
Public Class RemarkGroupTests
    Implements IDisposable

    ''' <summary>
    ''' Each test in this class gets its own program start, disposed in Dispose.
    ''' </summary>
    Private ReadOnly _program As New ProgramDomains
    ''' <summary>
    ''' Set only by the mobile test; the other tests leave it Nothing.
    ''' </summary>
    Private _mobileService As Process

    Public Sub Dispose() Implements IDisposable.Dispose
        _program.Dispose()
        If _mobileService IsNot Nothing Then
            Try
                ' The process can exit between the HasExited check and Kill. Any exception is
                ' swallowed so that Dispose still disposes the process handle.
                If Not _mobileService.HasExited Then _mobileService.Kill()
            Catch
            End Try
            _mobileService.Dispose()
        End If
    End Sub

    <Fact>
    Public Sub DesktopGroupIsCreatedWithAFileEndpointEditedAndDeleted()
        Dim session = _program.Start(Of RemarkGroupSession)()

        ' "stored" and "not stored" come from reading the data file itself, so the result covers
        ' persistence as well as the in-memory list.
        Assert.Equal("created Service desk [remarks.priradex] row stored;edited Second floor;removed, not stored", session.DesktopGroup(Path.Combine(_program.Folder, "desktop")))
    End Sub

    <Fact>
    Public Sub MobileGroupIsRegisteredAtTheServiceEditedAndDeletedThere()
        ' The service prints the port it listens on. The base URL built from that port reaches the
        ' program start as the MobileServiceUrl setting.
        Dim port = StartMobileService()
        Dim baseUrl = $"http://127.0.0.1:{port}/api/v2"
        Dim session = _program.Start(Of RemarkGroupSession)(New Dictionary(Of String, String) From {{"MobileServiceUrl", baseUrl}})

        ' The service is asked after creation and again after deletion. It should know the group
        ' only in between: True first, then False.
        Assert.Equal("created Field staff [remarks.priradex] http://127.0.0.1/remarks.xml row;service knows group: True;edited http://127.0.0.1/field.xml;removed;service knows group: False",
                     session.MobileGroup(Path.Combine(_program.Folder, "mobile"), baseUrl))
    End Sub

    <Fact>
    Public Sub SaveConflictIsFoundAndAnsweredInTheComparer()
        Dim session = _program.Start(Of RemarkGroupSession)()

        ' Notice is the property the other admin changed and Reason is the property changed
        ' locally. Merge answers OK Override with Notice to merge; the second choice answers OK
        ' SaveAsNewRemark.
        Assert.Equal("database: Notice;mine: Reason;OK Override merge [Notice];OK SaveAsNewRemark", session.ChangedMeanwhile())
    End Sub

    <Fact>
    Public Sub RemovedRemarkIsOfferedForRestoreOrAsNew()
        Dim session = _program.Start(Of RemarkGroupSession)()

        ' The remark is gone from the data source. The same dialog is then answered three times,
        ' once with each of its buttons.
        Assert.Equal("removed: not in database;OK RestoreAndUpdate;OK SaveAsNewRemark;Cancel", session.RemovedMeanwhile())
    End Sub

    Private Function StartMobileService() As Integer
        ' The stubs folder is found from this source file's compile-time path, two folders up, so
        ' the test does not depend on the working directory.
        Dim folder = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(SourceFile()), "..", "..", "stubs", "PRIRADEXawsAdminCore.Services"))
        ' Standard output is redirected so the first line the service prints can be read below.
        _mobileService = Process.Start(New ProcessStartInfo("python3", "mobile.py") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = folder})
        Dim line = _mobileService.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("listening on ") Then Throw New InvalidOperationException("The mobile service stand-in did not start.")
        ' Takes the number after the prefix; for example, "listening on 5123" gives 5123. A line
        ' without the prefix, or the end of output, throws.
        Return Integer.Parse(line.Substring("listening on ".Length))
    End Function

    ''' <summary>
    ''' The compiler fills path with the caller's source file path, which is this file when it is
    ''' called from StartMobileService.
    ''' </summary>
    Private Shared Function SourceFile(<Runtime.CompilerServices.CallerFilePath> Optional path As String = Nothing) As String
        Return path
    End Function
End Class

Public Class RemarkGroupSession
    Inherits ProgramSession

    ''' <summary>
    ''' Creation is driven through three dialogs in a row. The group dialog's menu item opens the
    ''' file endpoint dialog modally from inside the second step, and the timer keeps ticking in
    ''' that nested loop, so the third step fills it. Click(btnSave) runs only after the endpoint
    ''' dialog has closed.
    ''' </summary>
    Public Function DesktopGroup(targetFolder As String) As String
        Directory.CreateDirectory(targetFolder)
        Dim result As New List(Of String)
        Dim container As New TestContainer
        Dim list As New RemarkGroupList(RemarkGroups.List, MobileRemarkGroups.List)
        container.Show(list)

        Drive(Sub() TestContainer.RunOption(list, Texts.RemarkGroupList_Option_RemarkGroupCreate),
              [On](Of frmRemarkGroupTypeSelector)(Sub(dialog)
                                                      dialog.rdbDefault.Checked = True
                                                      Click(dialog.btnOK)
                                                  End Sub),
              [On](Of frmRemarkGroup)(Sub(dialog)
                                          dialog.txtName.Text = "Service desk"
                                          ' PerformClick blocks until the endpoint dialog closes,
                                          ' so the endpoint exists before the group is saved.
                                          dialog.eplEndpoints.tsmAddFileEndpoint.PerformClick()
                                          Click(dialog.btnSave)
                                      End Sub),
              [On](Of frmFileEndpoint)(Sub(dialog)
                                           dialog.txtTargetPath.Text = Path.Combine(targetFolder, "remarks.priradex")
                                           Click(dialog.btnSave)
                                       End Sub))
        Dim group = RemarkGroups.List.Values.Single(Function(g) g.Name = "Service desk")
        ' Only the file names of the file endpoints are listed, so the result does not depend on
        ' the temporary folder.
        result.Add($"created {group.Name} [{String.Join(", ", group.Endpoints.Values.OfType(Of FileEndpoint).Select(Function(e) Path.GetFileName(e.Path)))}]" &
                   $"{If(list.dgvRemarkGroupsList.ContainsRowIdentifier(group.ID), " row", "")}{If(IsStored(group.Name), " stored", "")}")

        SelectRow(list.dgvRemarkGroupsList, group.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.Common_Option_Edit),
              [On](Of frmRemarkGroup)(Sub(dialog)
                                          dialog.txtDescription.Text = "Second floor"
                                          Click(dialog.btnSave)
                                      End Sub))
        result.Add("edited " & RemarkGroups.List(group.ID).Description)

        SelectRow(list.dgvRemarkGroupsList, group.ID)
        ' After the confirmation, a progress dialog carries out the deletion. CloseWhenDone closes
        ' it once the deletion has finished.
        Drive(Sub() TestContainer.RunOption(list, Texts.Common_Option_Delete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)),
              [On](Of frmRemarkGroupsDeletion)(AddressOf CloseWhenDone))
        result.Add($"{If(RemarkGroups.List.ContainsKey(group.ID), "kept", "removed")}, {If(IsStored(group.Name), "stored", "not stored")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function MobileGroup(targetFolder As String, serviceUrl As String) As String
        ' As the program's start does: without a licence file both products get a demo licence.
        LicenceLoader.LoadDesktopClientsLicence()
        LicenceLoader.LoadMobileClientsLicence()
        Directory.CreateDirectory(targetFolder)
        Dim result As New List(Of String)
        Dim container As New TestContainer
        Dim list As New RemarkGroupList(RemarkGroups.List, MobileRemarkGroups.List)
        container.Show(list)

        Drive(Sub() TestContainer.RunOption(list, Texts.RemarkGroupList_Option_RemarkGroupCreate),
              [On](Of frmRemarkGroupTypeSelector)(Sub(dialog)
                                                      ' Choosing the mobile type opens
                                                      ' frmMobileRemarkGroup instead of frmRemarkGroup, so
                                                      ' the second step waits for that form type.
                                                      dialog.rdbMobile.Checked = True
                                                      Click(dialog.btnOK)
                                                  End Sub),
              [On](Of frmMobileRemarkGroup)(Sub(dialog)
                                                dialog.txtName.Text = "Field staff"
                                                dialog.txtPublicClientAccessLocation.Text = "http://127.0.0.1/remarks.xml"
                                                dialog.eplEndpoints.tsmAddFileEndpoint.PerformClick()
                                                Click(dialog.btnSave)
                                            End Sub),
              [On](Of frmFileEndpoint)(Sub(dialog)
                                           dialog.txtTargetPath.Text = Path.Combine(targetFolder, "remarks.priradex")
                                           Click(dialog.btnSave)
                                       End Sub))
        Dim group = MobileRemarkGroups.List.Values.Single(Function(g) g.Name = "Field staff")
        result.Add($"created {group.Name} [{String.Join(", ", group.Endpoints.Values.OfType(Of FileEndpoint).Select(Function(e) Path.GetFileName(e.Path)))}] {group.PublicClientAccessLocation}" &
                   $"{If(list.dgvRemarkGroupsList.ContainsRowIdentifier(group.ID), " row", "")}")
        ' Registering a device at the service succeeds only for a group the service knows. Here
        ' that confirms the save reached the service.
        result.Add("service knows group: " & ServiceKnows(serviceUrl, group.ID))

        SelectRow(list.dgvRemarkGroupsList, group.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.Common_Option_Edit),
              [On](Of frmMobileRemarkGroup)(Sub(dialog)
                                                dialog.txtPublicClientAccessLocation.Text = "http://127.0.0.1/field.xml"
                                                Click(dialog.btnSave)
                                            End Sub))
        result.Add("edited " & MobileRemarkGroups.List(group.ID).PublicClientAccessLocation.ToString)

        SelectRow(list.dgvRemarkGroupsList, group.ID)
        Drive(Sub() TestContainer.RunOption(list, Texts.Common_Option_Delete),
              [On](Of frmRemoveMobileRemarkGroup)(Sub(dialog) Click(dialog.btnRemoveGlobal)),
              [On](Of frmRemarkGroupsDeletion)(AddressOf CloseWhenDone))
        result.Add(If(MobileRemarkGroups.List.ContainsKey(group.ID), "kept", "removed"))
        result.Add("service knows group: " & ServiceKnows(serviceUrl, group.ID))
        container.Close()
        Return String.Join(";", result)
    End Function

    ''' <summary>
    ''' Another admin changes the remark while it is open in the editor: the editor's save finds
    ''' the newer database state and lets the user merge it or save a new remark.
    ''' </summary>
    Public Function ChangedMeanwhile() As String
        Dim result As New List(Of String)
        ' The remark is stored first, so both the reload below and the other admin's change work
        ' on the data source's copy.
        Dim item = NewStoredRemark()
        ' The editor opens the remark as loaded from the data source.
        Dim initial = item.GetCurrentDatabaseObject()

        ' The other admin's save.
        item.RemarkGroup.Remarks(item.Id).Notice = "Changed by the other admin"
        ' Storing the pool moves the database state ahead of initial, which is the conflict the
        ' editor's save has to detect.
        item.RemarkGroup.Remarks.Store()

        ' The local edit is made on a clone, so initial stays the common base for both diffs.
        Dim mine = initial.Clone()
        mine.SetReason(New MultilingualString With {.Default = "Mail server maintenance tonight"})
        Dim databaseObject = initial.GetCurrentDatabaseObject()
        ' If LastUpdate did not change, the other save was not seen and no conflict exists. The
        ' early return makes the assertion fail with this message.
        If String.Equals(databaseObject.LastUpdate, initial.LastUpdate) Then Return "the other save was not seen"
        ' GetDiff is used here for the names of the changed properties, for example "Notice" for
        ' the other admin's change.
        Dim databaseChanges = Remark.GetDiff(initial, databaseObject)
        Dim myChanges = Remark.GetDiff(initial, mine)
        result.Add("database: " & String.Join(",", databaseChanges))
        result.Add("mine: " & String.Join(",", myChanges))

        For Each choice In {"merge", "new"}
            ' A new comparer is created for each choice, because the previous one has closed after
            ' its answer.
            Dim comparer As New frmRemarkComparer(myChanges, databaseChanges, databaseObject.ModifiedBy)
            Drive(Sub() comparer.ShowDialog(),
                  [On](Of frmRemarkComparer)(Sub(dialog) Click(If(choice = "merge", dialog.btnSave, dialog.btnSaveAsNewRemark))))
            ' Shows DialogResult and SaveMode. The properties to merge are added only for the
            ' merge choice, for example "OK Override merge [Notice]".
            result.Add($"{comparer.DialogResult} {comparer.SaveMode}{If(choice = "merge", $" merge [{String.Join(",", comparer.PropertiesToMerge)}]", "")}")
        Next
        Return String.Join(";", result)
    End Function

    ''' <summary>
    ''' The remark was removed while it was open: the save offers to restore it or save it anew.
    ''' </summary>
    Public Function RemovedMeanwhile() As String
        Dim result As New List(Of String)
        Dim item = NewStoredRemark()
        ' The clone is taken before the removal, so initial still holds the remark's ID for the
        ' lookup below.
        Dim initial = item.Clone()

        Dim group = item.RemarkGroup
        ' The remark is added to RemovedRemarks before it is taken out of Remarks, and both pools
        ' are stored, so the data source holds the removed state.
        group.RemovedRemarks.Add(group.Remarks(item.Id))
        group.Remarks.Remove(item.Id)
        group.Remarks.Store()
        group.RemovedRemarks.Store()
        ' GetCurrentDatabaseObject gives Nothing once the remark is no longer in the stored pool.
        result.Add("removed: " & If(initial.GetCurrentDatabaseObject() Is Nothing, "not in database", "still in database"))

        For Each button In {"restore", "new", "cancel"}
            Dim dialog As New frmSaveRemovedRemark()
            Drive(Sub() dialog.ShowDialog(),
                  [On](Of frmSaveRemovedRemark)(Sub(shown) Click(If(button = "restore", shown.btnRestoreAndUpdate, If(button = "new", shown.btnSaveNewRemark, shown.btnCancel)))))
            ' SaveMode is shown only for OK. Other results show their name alone, for example
            ' Cancel.
            result.Add(If(dialog.DialogResult = DialogResult.OK, $"OK {dialog.SaveMode}", dialog.DialogResult.ToString))
        Next
        Return String.Join(";", result)
    End Function

    ''' <summary>
    ''' Creates and stores a new group with one remark. It returns the instance held by the pool
    ''' after Store, not the local item.
    ''' </summary>
    Private Shared Function NewStoredRemark() As Remark
        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        RemarkGroups.List.Add(group.ID, group)
        RemarkGroups.List.Store()
        Dim item = Remark.CreateRemark(Guid.NewGuid(), group)
        item.Reason.Default = "Mail server maintenance"
        item.Message.Default = "The mail server is down from 20:00."
        group.Remarks.Add(item)
        group.Remarks.Store()
        Return group.Remarks(item.Id)
    End Function

    ''' <summary>
    ''' The deletion runs in the dialog's Shown handler, which pumps messages itself; Close is
    ''' clicked from a timer once it has ended, not from a nested wait inside it.
    ''' </summary>
    Friend Shared Sub CloseWhenDone(dialog As frmProgress)
        ' The progress dialog pumps messages in its own Shown handler. The timer therefore waits
        ' outside that loop until Close is enabled and at least one item is listed.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   If Not dialog.btnClose.Enabled OrElse dialog.lvwItems.Items.Count = 0 Then Return
                                   ' The timer is disposed before the click, so Close is clicked
                                   ' only once.
                                   timer.Dispose()
                                   Click(dialog.btnClose)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Whether the data file holds the group (read beside the program's own open handle).
    ''' </summary>
    Private Shared Function IsStored(name As String) As Boolean
        ' Single requires exactly one Data.xml under the tenant folder. FileShare.ReadWrite lets
        ' the file open while the program holds it open.
        Dim file = Directory.GetFiles(ApplicationSettings.TenantPath, "Data.xml", SearchOption.AllDirectories).Single()
        Using stream As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' Looks for any element whose name attribute equals the name. Elements without that
            ' attribute give Nothing and never match.
            Return XDocument.Load(stream).Descendants().Any(Function(e) CStr(e.Attribute("name")) = name)
        End Using
    End Function

    ''' <summary>
    ''' A mobile client can register only with a group the service knows.
    ''' </summary>
    Private Shared Function ServiceKnows(serviceUrl As String, groupId As Guid) As Boolean
        ' Makes a device registration POST for the group. A response with a success status counts
        ' as the service knowing the group.
        Dim request = DirectCast(WebRequest.Create($"{serviceUrl}/client/remarkgroups/{groupId}/devices"), HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "application/json"
        Dim body = Text.Encoding.UTF8.GetBytes("{""Owner"":""test"",""DeviceModel"":""Pixel 8"",""DeviceOperatingSystem"":""Android"",""Domain"":""example.org""}")
        Using stream = request.GetRequestStream()
            stream.Write(body, 0, body.Length)
        End Using
        Try
            Using response = request.GetResponse()
                Return True
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Does the same as SelectRow in the pool list session: it selects only the given row and pumps
    ''' messages before the next option runs.
    ''' </summary>
    Private Shared Sub SelectRow(grid As GuidKeyDataGridView, id As Guid)
        grid.ClearSelection()
        grid.GetRow(id).Selected = True
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Class
