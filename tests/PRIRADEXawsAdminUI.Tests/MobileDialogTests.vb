Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.aws.Admin.UI

''' <summary>
''' The mobile pages' dialogs against the mobile service stand-in (stubs/PRIRADEXawsAdminCore.Services/mobile.py),
''' started on 127.0.0.1 and named by the MobileServiceUrl app setting: each dialog is filled and
''' accepted, and its values are found in the Core object and at the service.
''' </summary>
Public Class MobileDialogTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own program host, and Dispose shuts it down before the service process is
    ''' killed.
    ''' </summary>
    Private ReadOnly _program As New ProgramDomains
    ''' <summary>
    ''' A fresh folder per test instance, passed to the service as its store. Domains reads the
    ''' mailed verification token from here, and Dispose deletes it; the "N" format keeps the name
    ''' free of hyphens and braces.
    ''' </summary>
    Private ReadOnly _mail As String = Path.Combine(Path.GetTempPath(), "priradex-mobile-mail-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' xUnit builds a new instance of this class for every test, so every test starts and kills its
    ''' own service process.
    ''' </summary>
    Private ReadOnly _service As Process
    Private ReadOnly _baseUrl As String

    ''' <summary>
    ''' The service must announce its port before anything else runs; all dialogs in the session
    ''' talk to that port.
    ''' </summary>
    Public Sub New()
        ' The folder is found from this source file's own path, two levels up and then into stubs,
        ' so it does not depend on the working directory the test runner uses.
        Dim folder = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(SourceFile()), "..", "..", "stubs", "PRIRADEXawsAdminCore.Services"))
        ' Redirecting standard output needs UseShellExecute set to False; the store folder is
        ' quoted in case the temp path holds spaces.
        _service = Process.Start(New ProcessStartInfo("python3", $"mobile.py --store ""{_mail}""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = folder})
        ' This blocks until the service writes its first line. If the process ends without writing
        ' one, ReadLine returns Nothing and the check below throws.
        Dim line = _service.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("listening on ") Then Throw New InvalidOperationException("The mobile service stand-in did not start.")
        _baseUrl = $"http://127.0.0.1:{line.Substring("listening on ".Length)}/api/v2"
    End Sub

    Private Function Start() As MobileDialogSession
        ' The MobileServiceUrl setting points the program's mobile calls at this process. The
        ' group is registered before the session is returned, so every test begins with one
        ' registered group.
        Dim session = _program.Start(Of MobileDialogSession)(New Dictionary(Of String, String) From {{"MobileServiceUrl", _baseUrl}})
        session.RegisterGroup()
        Return session
    End Function

    ''' <summary>
    ''' The CallerFilePath attribute fills in the path of the calling file at the call site, so no
    ''' argument is passed.
    ''' </summary>
    Private Shared Function SourceFile(<Runtime.CompilerServices.CallerFilePath> Optional path As String = Nothing) As String
        Return path
    End Function

    ''' <summary>
    ''' The program is disposed first, while the service is still up; the process is killed next,
    ''' and the store folder is deleted last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _program.Dispose()
        Try
            ' The process may exit between the check and Kill, and that exception is swallowed so
            ' Dispose still reaches the cleanup below.
            If Not _service.HasExited Then _service.Kill()
        Catch
        End Try
        _service.Dispose()
        Try
            ' The folder is deleted recursively; a failure is ignored so it cannot hide the test's
            ' own result.
            Directory.Delete(_mail, True)
        Catch
        End Try
    End Sub

    <Fact>
    Public Sub CategoryGroupAndCategoryAreCreatedAndEditedAtTheService()
        Dim session = Start()

        ' One part per step: the new group under the root, the new category in Sites, the edited
        ' category, and then the hierarchy as reloaded from the service. The reload shows that the
        ' edit kept "preselected" and added "hidden" and the notice.
        Assert.Equal("OK Sites (Locations) in root;OK Berlin office in Sites preselected;OK Berlin HQ hidden;service: Sites [Berlin HQ preselected hidden notice Ask the porter]",
                     session.Categories())
    End Sub

    <Fact>
    Public Sub DomainIsRegisteredVerifiedWithTheMailedTokenAndDeregistered()
        Dim session = Start()

        ' The wrong token leaves the registration Pending after a warning. The mailed token
        ' verifies it and keeps its id, and deregistration empties the list both at the service
        ' and in the group.
        Assert.Equal("OK contoso.example [n/a] admin Pending;service pending: contoso.example admin@contoso.example;wrong token: warned, Pending;" &
                     "OK Verified, same id;service verified: contoso.example;deregistered: service has none, group has none",
                     session.Domains(_mail))
    End Sub

    <Fact>
    Public Sub CodeWhoseNoticeAloneWasEditedAsksBeforeCancelDiscardsIt()
        Dim session = Start()

        Assert.Equal("asked, Cancel, notice Ask at the gate", session.CancelCodeNoticeEdit())
    End Sub

    <Fact>
    Public Sub DeviceDeregistrationRemovesTheDevicesAtTheService()
        Dim session = Start()
        For Each owner In {"anna.berg", "tom.meyer"}
            Using client As New WebClient()
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                ' WebClient.UploadString sends a POST. Each owner's device goes straight to the
                ' group's client devices endpoint, so the service holds two devices before the
                ' dialog runs.
                client.UploadString($"{_baseUrl}/client/remarkgroups/{session.GroupId}/devices", "{""Owner"":""" & owner & """,""DeviceModel"":""Pixel 8"",""DeviceOperatingSystem"":""Android""}")
            End Using
        Next

        ' Only anna.berg's device is handed to the dialog, so tom.meyer's device must still be at
        ' the service afterwards.
        Assert.Equal("anna.berg: done;service: tom.meyer", session.DeregisterDevice("anna.berg"))
    End Sub

    <Fact>
    Public Sub CategoryListAddsAGroupAndACategoryAndRemovesTheCategoryAtTheService()
        Dim session = Start()

        Assert.Equal("added Sites, Berlin office rows;removed: rows Sites;service: groups Sites, categories none",
                     session.CategoryList())
    End Sub
End Class

Public Class MobileDialogSession
    Inherits ProgramSession

    ''' <summary>
    ''' This is set by RegisterGroup, and every other method here needs it.
    ''' </summary>
    Private _group As MobileRemarkGroup

    Public ReadOnly Property GroupId As Guid
        Get
            Return _group.ID
        End Get
    End Property

    ''' <summary>
    ''' A mobile message group registered at the service, as frmMobileRemarkGroup registers it.
    ''' </summary>
    Public Sub RegisterGroup()
        ' As the program's start does: without a licence file the mobile product gets a demo licence.
        LicenceLoader.LoadMobileClientsLicence()
        ' The same id is used both for the registration at the service and for the local group
        ' object.
        Dim id = Guid.NewGuid()
        _group = MobileRemarkGroup.CreateRemarkGroup(id, MobileService.Instance.RegisterRemarkGroup(id, "Demo", New Uri("http://127.0.0.1/remarks.xml")))
        _group.Name = "Field staff"
        _group.PublicClientAccessLocation = New Uri("http://127.0.0.1/remarks.xml")
        ' The group is added to the program's list and stored, as the other mobile groups are.
        MobileRemarkGroups.List.Add(_group.ID, _group)
        MobileRemarkGroups.List.Store()
    End Sub

    Public Function Categories() As String
        Dim result As New List(Of String)
        ' The root group loaded from the service is the parent that frmCategoryGroup creates Sites
        ' under.
        Dim root = MobileService.Instance.LoadCategorizationHierarchy(_group.PermissionToken, _group.ID).RootGroup
        Dim sites As CategoryGroup
        Using dialog = Shown(New frmCategoryGroup(_group, root))
            dialog.txtCaption.Text = "Sites"
            dialog.txtDescription.Text = "Locations"
            Click(dialog.btnSave)
            ' The created group is kept, because it is the parent for the next dialog.
            sites = dialog.CategoryGroup
            result.Add($"{dialog.DialogResult} {sites.Caption.Default} ({sites.Description.Default}) in {If(sites.ParentGroup.IsRootGroup, "root", sites.ParentGroup.Caption.Default)}")
        End Using

        Dim office As Category
        ' Passing a CategoryGroup makes this dialog create a category inside it.
        Using dialog = Shown(New frmCategory(_group, sites))
            dialog.txtCaption.Text = "Berlin office"
            dialog.cbxPreselected.Checked = True
            Click(dialog.btnSave)
            office = dialog.Category
            result.Add($"{dialog.DialogResult} {office.Caption.Default} in {office.ParentGroup.Caption.Default}{If(office.IsPreselected, " preselected", "")}")
        End Using

        ' Passing the existing Category instead makes this dialog edit that category rather than
        ' create a new one.
        Using dialog = Shown(New frmCategory(_group, office))
            dialog.txtCaption.Text = "Berlin HQ"
            dialog.txtNotice.Text = "Ask the porter"
            dialog.cbxHidden.Checked = True
            Click(dialog.btnSave)
            result.Add($"{dialog.DialogResult} {dialog.Category.Caption.Default}{If(dialog.Category.IsHidden, " hidden", "")}")
        End Using

        ' The hierarchy is loaded from the service again, so the result shows what the service
        ' stored, not only the local objects.
        Dim loaded = MobileService.Instance.LoadCategorizationHierarchy(_group.PermissionToken, _group.ID).RootGroup
        result.Add("service: " & String.Join(", ", loaded.Groups.Values.Select(
            Function(g) $"{g.Caption.Default} [{String.Join(", ", g.Categories.Values.Select(Function(c) $"{c.Caption.Default}{If(c.IsPreselected, " preselected", "")}{If(c.IsHidden, " hidden", "")} notice {c.Notice}"))}]")))
        Return String.Join(";", result)
    End Function

    Public Function CategoryList() As String
        Dim result As New List(Of String)
        Dim container As New TestContainer
        Dim list As New UI.CategoryList(Nothing, _group)
        container.Show(list)
        ' This is a lambda, so each call re-reads the grid's current rows from the name column.
        Dim rows = Function() String.Join(", ", list.dgvContent.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(list.clmName.Index).Value)))
        ' Drive runs the option and answers the frmCategoryGroup it opens, filling in the caption
        ' and saving.
        Drive(Sub() TestContainer.RunOption(list, PRIRADEX.aws.Admin.UI.My.Resources.CategoryList_Option_CategoryGroupCreate),
              [On](Of frmCategoryGroup)(Sub(dialog)
                                            dialog.txtCaption.Text = "Sites"
                                            Click(dialog.btnSave)
                                        End Sub))
        Drive(Sub() TestContainer.RunOption(list, PRIRADEX.aws.Admin.UI.My.Resources.CategoryList_Option_CategoryCreate),
              [On](Of frmCategory)(Sub(dialog)
                                       dialog.txtCaption.Text = "Berlin office"
                                       Click(dialog.btnSave)
                                   End Sub))
        result.Add($"added {rows()} rows")

        ' Single throws unless exactly one row carries this name.
        Dim office = list.dgvContent.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(list.clmName.Index).Value) = "Berlin office")
        list.dgvContent.ClearSelection()
        office.Selected = True
        ' DoEvents lets the selection events run before Delete reads the selection.
        System.Windows.Forms.Application.DoEvents()
        ' The delete is first confirmed, and then a deletion progress dialog is closed by
        ' CloseWhenDone.
        Drive(Sub() TestContainer.RunOption(list, PRIRADEX.aws.Admin.UI.My.Resources.Common_Option_Delete),
              [On](Of frmEntryConfirmation)(Sub(dialog) Click(dialog.btnConfirm)),
              [On](Of frmCategorizationEntityDeletion)(AddressOf RemarkGroupSession.CloseWhenDone))
        result.Add($"removed: rows {rows()}")

        ' Only the root's direct groups and categories are listed. The expected "categories none"
        ' shows that Berlin office is gone at the service while Sites stays.
        Dim loaded = MobileService.Instance.LoadCategorizationHierarchy(_group.PermissionToken, _group.ID).RootGroup
        result.Add($"service: groups {String.Join(", ", loaded.Groups.Values.Select(Function(g) g.Caption.Default))}, categories {If(loaded.Categories.Any(), String.Join(", ", loaded.Categories.Values.Select(Function(c) c.Caption.Default)), "none")}")
        container.Close()
        Return String.Join(";", result)
    End Function

    Public Function Domains(mailFolder As String) As String
        Dim result As New List(Of String)
        Dim registration As DomainRegistration
        Using dialog = Shown(New frmDomainRegistration(_group))
            dialog.txtDomainName.Text = "contoso.example"
            dialog.txtVerificationUser.Text = "admin"
            Click(dialog.btnSave)
            registration = dialog.DomainRegistration
            result.Add($"{dialog.DialogResult} {registration.DomainName} {registration.Region} {registration.VerificationUser} {registration.Status}")
        End Using
        ' Refreshing reloads the registrations from the service into the group, so the next line
        ' reports the service's state.
        _group.RefreshDomainRegistrations()
        result.Add("service pending: " & String.Join(", ", _group.DomainRegistrations.Values.Where(Function(r) r.Status = DomainRegistration.RegistrationStatus.Pending).Select(Function(r) $"{r.DomainName} {r.VerificationUser}")))

        ' Single requires exactly one registration, the one just created.
        registration = _group.DomainRegistrations.Values.Single()
        ' The service writes each mail as a JSON file named after the recipient address, with the
        ' token in the "token" field.
        Dim mail = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(mailFolder, "admin@contoso.example.json")))
        Using dialog = Shown(New frmDomainVerification(_group, registration))
            dialog.txtToken.Text = "not the token"
            Dim warned = False
            ' The warning box is recognised by the name of its internal form type, which is looked
            ' up through reflection on the Windows Forms assembly.
            Drive(Sub() Click(dialog.btnVerify),
                  New DialogStep With {.Type = GetType(MessageBox).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm"),
                                       .Act = Sub(box)
                                                  warned = True
                                                  box.Close()
                                              End Sub})
            result.Add($"wrong token: {If(warned, "warned", "silent")}, {registration.Status}")

            ' The real token from the mail file is entered next, in the same dialog.
            dialog.txtToken.Text = CStr(mail("token"))
            Click(dialog.btnVerify)
            result.Add($"{dialog.DialogResult} {registration.Status}, {If(dialog.VerifiedDomainId = registration.ID, "same id", "other id")}")
        End Using
        _group.RefreshDomainRegistrations()
        result.Add("service verified: " & String.Join(", ", _group.DomainRegistrations.Values.Where(Function(r) r.Status = DomainRegistration.RegistrationStatus.Verified).Select(Function(r) r.DomainName)))

        ' The dialog works through the registrations on its own and enables btnClose when it is
        ' done; the test waits up to 10000 ms for that.
        Using dialog = Shown(New frmDomainDeregistration(_group, _group.DomainRegistrations.Values.ToList()))
            PumpUntil(Function() dialog.btnClose.Enabled, 10000)
            ' The local count is read before the refresh, so it shows whether the dialog also
            ' emptied the group's own collection.
            Dim local = _group.DomainRegistrations.Count
            _group.RefreshDomainRegistrations()
            result.Add($"deregistered: service has {If(_group.DomainRegistrations.Any(), "some", "none")}, group has {If(local = 0, "none", "some")}")
        End Using
        Return String.Join(";", result)
    End Function

    Public Function CancelCodeNoticeEdit() As String
        ' The code is created directly at the service with the notice "Ask at the gate", which is
        ' the value Cancel must leave in place.
        Dim code = MobileService.Instance.GenerateCode(_group.PermissionToken, _group.ID, "Visitors", "Ask at the gate", Nothing)
        Dim asked = False
        ' ShowDialog blocks, so it runs inside Drive, which answers the dialog itself and then the
        ' unsaved-changes prompt it raises.
        Using dialog As New frmCodeRegistration(_group, code) With {.ShowInTaskbar = False}
            Drive(Sub() dialog.ShowDialog(),
                  [On](Of frmCodeRegistration)(Sub(shown)
                                                  shown.txtNotice.Text = "Ask the porter"
                                                  Click(shown.btnCancel)
                                              End Sub),
                  [On](Of frmUnsavedChanges)(Sub(prompt)
                                                asked = True
                                                ' Answering OK on the prompt lets Cancel go ahead,
                                                ' so the edit is dropped and the dialog ends with
                                                ' Cancel.
                                                prompt.DialogResult = DialogResult.OK
                                            End Sub))
            Return $"{If(asked, "asked", "not asked")}, {dialog.DialogResult}, notice {code.Notice}"
        End Using
    End Function

    Public Function DeregisterDevice(owner As String) As String
        ' The four Nothing arguments leave the device query without filters, so every device in
        ' the group is loaded.
        Dim devices = MobileService.Instance.LoadMobileDevices(_group.PermissionToken, _group.ID, Nothing, Nothing, Nothing, Nothing).Devices.Values
        Dim result As New List(Of String)
        Using dialog = Shown(New frmDeviceDeregistration(_group, devices.Where(Function(d) d.Owner = owner)))
            PumpUntil(Function() dialog.btnClose.Enabled, 10000)
            ' SubItems(1) holds each item's state; the success text is shown as "done", and any
            ' other state is shown as it stands.
            result.Add(String.Join(", ", dialog.lvwItems.Items.Cast(Of ListViewItem).Select(Function(i) $"{i.Text}: {If(i.SubItems(1).Text = PRIRADEX.aws.Admin.UI.My.Resources.Common_ProcessingState_Successful, "done", i.SubItems(1).Text)}")))
        End Using
        ' The devices are reloaded from the service, so only devices that were not deregistered
        ' appear.
        result.Add("service: " & String.Join(", ", MobileService.Instance.LoadMobileDevices(_group.PermissionToken, _group.ID, Nothing, Nothing, Nothing, Nothing).Devices.Values.Select(Function(d) d.Owner)))
        Return String.Join(";", result)
    End Function
End Class
