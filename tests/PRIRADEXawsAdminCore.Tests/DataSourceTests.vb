Imports System.IO
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports Xunit

''' <summary>
''' One program start with the data source created in admin mode in the data folder.
''' </summary>
Public Class ProgramSession
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Sets and creates the data folder, loads the desktop licence and opens the XML data source in
    ''' admin mode; a missing source is created and each other problem handler throws.
    ''' </summary>
    Public Overridable Sub Open(folder As String)
        ApplicationSettings.TenantPath = folder
        Directory.CreateDirectory(folder)
        LicenceLoader.LoadDesktopClientsLicence()
        Dim opened = DataSource.GetDataSource(Provider.ProviderType.Xml).Open(True,
                                        New DataSource.UnavailableDataSourceDelegate(Sub(e) e.DataSource.Create()),
                                        New DataSource.LockedDataSourceDelegate(Sub(e) Throw New InvalidOperationException("locked")),
                                        New DataSource.CorruptDataSourceDelegate(Sub(e) Throw New InvalidOperationException("corrupt")),
                                        New DataSource.ObsoleteDataSourceDelegate(Sub(e) Throw New InvalidOperationException("obsolete")),
                                        New DataSource.InaccessibleDataSourceDelegate(Sub(e) Throw New InvalidOperationException("inaccessible")),
                                        Nothing)
        ' A False result from Open becomes an exception, so a failed start cannot go unnoticed.
        If Not opened Then Throw New InvalidOperationException("The data source did not open.")
    End Sub
End Class

''' <summary>
''' The data source through DataSource as the program opens it.
''' </summary>
Public Class DataSourceTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates this class anew for each test and disposes it afterwards, so each test gets
    ''' its own ProgramDomains and the Folder it exposes.
    ''' </summary>
    Private ReadOnly _program As New ProgramDomains

    Public Sub Dispose() Implements IDisposable.Dispose
        _program.Dispose()
    End Sub

    <Fact>
    Public Sub CreatedDataSourceKeepsRemarkGroupAndAddressGroupAcrossRestart()
        Dim first = _program.Start(Of DataSourceSession)()
        ' A new folder has no data file: the Unavailable handler creates it and Open then
        ' succeeds, hence two events.
        Assert.Equal("unavailable;opened", first.Open(createIfMissing:=True, restoreIfCorrupt:=False))
        Dim ids As String() = first.StoreSampleData()
        ' Closing releases the admin lock so the next start can open the same file.
        first.Close()

        Dim second = _program.Start(Of DataSourceSession)()
        Assert.Equal("opened", second.Open(createIfMissing:=False, restoreIfCorrupt:=False))
        ' ReadBack sorts the reasons, so the expected text does not depend on the order they were
        ' stored in.
        Assert.Equal("Service desk: Mail server maintenance, Network outage; Head office", second.ReadBack(ids))
    End Sub

    <Fact>
    Public Sub SecondAdminOpenReportsTheLockAndWhoHoldsIt()
        Dim holder = _program.Start(Of DataSourceSession)()
        Assert.Equal("unavailable;opened", holder.Open(createIfMissing:=True, restoreIfCorrupt:=False))

        Dim second = _program.Start(Of DataSourceSession)()
        ' Admin mode holds the file exclusively; the second open gets the Locked handler with the
        ' holder's user and machine, here the current ones, and no "opened" follows.
        Assert.Equal("locked by admin: " & Environment.UserName & "@" & Environment.MachineName, second.Open(createIfMissing:=False, restoreIfCorrupt:=False))

        holder.Close()
        Dim third = _program.Start(Of DataSourceSession)()
        ' Once the holder has closed, a new start opens without any handler being called.
        Assert.Equal("opened", third.Open(createIfMissing:=False, restoreIfCorrupt:=False))
    End Sub

    <Fact>
    Public Sub DataSourceClosedAndOpenedAgainTakesTheLockAgain()
        Dim holder = _program.Start(Of DataSourceSession)()
        holder.Open(createIfMissing:=True, restoreIfCorrupt:=False)
        holder.Close()
        ' Reopening on the same session takes the lock again, as the next start's refusal shows.
        holder.Open(createIfMissing:=False, restoreIfCorrupt:=False)

        Dim second = _program.Start(Of DataSourceSession)()
        Assert.Equal("locked by admin: " & Environment.UserName & "@" & Environment.MachineName, second.Open(createIfMissing:=False, restoreIfCorrupt:=False))
    End Sub

    <Fact>
    Public Sub CorruptDataFileIsReportedAndRestoredFromItsBackup()
        Dim first = _program.Start(Of DataSourceSession)()
        first.Open(createIfMissing:=True, restoreIfCorrupt:=False)
        Dim ids As String() = first.StoreSampleData()
        first.Close()
        ' Every successful open keeps the file as it was loaded as the latest backup.
        Dim second = _program.Start(Of DataSourceSession)()
        ' This open loads the file with the sample data, so the latest backup it keeps is the one
        ' the restore below returns to.
        Assert.Equal("opened", second.Open(createIfMissing:=False, restoreIfCorrupt:=False))
        second.Close()

        ' Overwrites the data file with truncated XML so that loading it fails as corrupt.
        File.WriteAllText(Path.Combine(_program.Folder, "Data.xml"), "<root version=""1.30.4""><remarkGroups>")

        Dim third = _program.Start(Of DataSourceSession)()
        ' The Corrupt handler reports the backup and restores it; Open itself does not succeed for
        ' this start, so no "opened" follows.
        Assert.Equal("corrupt (backup available)", third.Open(createIfMissing:=False, restoreIfCorrupt:=True))
        third.Close()

        Dim fourth = _program.Start(Of DataSourceSession)()
        ' After the restore the file opens normally and holds the sample data again.
        Assert.Equal("opened", fourth.Open(createIfMissing:=False, restoreIfCorrupt:=False))
        Assert.Equal("Service desk: Mail server maintenance, Network outage; Head office", fourth.ReadBack(ids))
    End Sub


    <Fact>
    Public Sub EditOfRemarkChangedByAnotherProgramIsRefused()
        Dim setup = _program.Start(Of DataSourceSession)()
        setup.Open(createIfMissing:=True, restoreIfCorrupt:=False)
        Dim ids As String() = setup.StoreSampleData()
        setup.Close()

        ' Without admin mode each program locks the file only while it reads or writes.
        Dim first = _program.Start(Of DataSourceSession)()
        ' With isAdminMode False two starts open the same file at once, unlike the locked tests
        ' above.
        Assert.Equal("opened", first.Open(createIfMissing:=False, restoreIfCorrupt:=False, isAdminMode:=False))
        ' first reads the remarks before second changes one of them.
        first.ReadBack(ids)
        Dim second = _program.Start(Of DataSourceSession)()
        Assert.Equal("opened", second.Open(createIfMissing:=False, restoreIfCorrupt:=False, isAdminMode:=False))

        Assert.Equal("stored", second.EditNotice(ids, "Network outage", "changed by the second program"))
        ' second has already stored the change, so first's Store throws a DataSourceException
        ' whose MessageID is DataItemChangedOutsideInstance, which EditNotice returns.
        Assert.Equal("DataItemChangedOutsideInstance", first.EditNotice(ids, "Network outage", "changed by the first program"))
    End Sub

    <Fact>
    Public Sub OlderDataFileIsReportedAsObsolete()
        Dim first = _program.Start(Of DataSourceSession)()
        first.Open(createIfMissing:=True, restoreIfCorrupt:=False)
        first.Close()

        Dim dataFile As String = Path.Combine(_program.Folder, "Data.xml")
        Dim document As XDocument = XDocument.Load(dataFile)
        ' Rewrites the root's version attribute; the Obsolete handler receives that version and
        ' cancels the open.
        document.Root.@version = "1.29"
        document.Save(dataFile)

        Dim second = _program.Start(Of DataSourceSession)()
        Assert.Equal("obsolete 1.29", second.Open(createIfMissing:=False, restoreIfCorrupt:=False))
    End Sub

    <Fact>
    Public Sub NewMessageStaysEnabledWhenAnApplicationIsAdded()
        Dim message As Remark = Remark.CreateRemark(Guid.NewGuid(), Nothing)
        ' Adding an application to a new remark must not turn Enabled off.
        message.Applications.Add(Application.CreateApplication(Guid.NewGuid()))
        Assert.True(message.Enabled)
    End Sub

    <Fact>
    Public Sub CopiedStaticMessageKeepsShowOnlyOnceAndEncryption()
        Dim message As StandaloneRemark = StandaloneRemark.CreateRemark(Guid.NewGuid())
        message.ShowOnlyOncePerApplication = True
        message.EncryptData = True
        ' Copy carries both flags over to the new remark.
        Dim copy As StandaloneRemark = message.Copy()
        Assert.True(copy.ShowOnlyOncePerApplication AndAlso copy.EncryptData)
    End Sub

    <Fact>
    Public Sub CopiedMobileMessageHasRegistrationOptionsOfItsOwn()
        ' As the program's start does: without a licence file the mobile product gets a demo licence.
        LicenceLoader.LoadMobileClientsLicence()
        Dim message As MobileRemark = MobileRemark.CreateRemark(Guid.NewGuid(), MobileRemarkGroup.CreateRemarkGroup(Guid.NewGuid(), Guid.NewGuid()))
        Dim domain = RegistrationOptionReference.Create(Guid.NewGuid(), RegistrationOptionType.Domain, "contoso.example", Guid.Empty)
        message.RegistrationOptions.Add(domain)
        Dim copy As MobileRemark = message.Copy()
        ' Changing the caption through the copy leaves the original reference untouched, so the
        ' copy holds registration option objects of its own.
        copy.RegistrationOptions(domain.ID).Caption = "fabrikam.example"
        Assert.Equal("contoso.example", domain.Caption)
    End Sub

    <Fact>
    Public Sub StoredLastLogonConditionReadsBackAsAWholeSecondDate()
        Dim first = _program.Start(Of DataSourceSession)()
        first.Open(createIfMissing:=True, restoreIfCorrupt:=False)
        Dim id As String = first.StoreLastLogonCondition(132000000012345678L)
        first.Close()

        Dim second = _program.Start(Of DataSourceSession)()
        second.Open(createIfMissing:=False, restoreIfCorrupt:=False)
        ' 132000000012345678 reads back as 132000000010000000: the trailing 2345678 ticks, less
        ' than the 10,000,000 ticks of 100 ns in one second, are dropped, and the date-time flag
        ' survives.
        Assert.Equal("132000000010000000 True", second.ReadLongCondition(id))
    End Sub

End Class

''' <summary>
''' One program start: opens the data source with the handlers the program passes and works on
''' the lists.
''' </summary>
Public Class DataSourceSession
    Inherits ProgramSession

    Private ReadOnly _events As New List(Of String)
    Private _createIfMissing As Boolean
    Private _restoreIfCorrupt As Boolean

    ''' <summary>
    ''' Only sets the data folder: the tests open the data source with their own handlers.
    ''' </summary>
    Public Overrides Sub Open(folder As String)
        ApplicationSettings.TenantPath = folder
    End Sub

    ''' <summary>
    ''' The handlers reported, then "opened" when Open succeeded.
    ''' </summary>
    Public Overloads Function Open(createIfMissing As Boolean, restoreIfCorrupt As Boolean, Optional isAdminMode As Boolean = True) As String
        ' Kept in fields because the handlers, called from within Open, read them.
        _createIfMissing = createIfMissing
        _restoreIfCorrupt = restoreIfCorrupt

        ' Open calls only the handlers for the problems it meets, each adding its event; the
        ' joined list is returned whether Open succeeds or not.
        If DataSource.GetDataSource(Provider.ProviderType.Xml).Open(isAdminMode,
                                                                    New DataSource.UnavailableDataSourceDelegate(AddressOf Unavailable),
                                                                    New DataSource.LockedDataSourceDelegate(AddressOf Locked),
                                                                    New DataSource.CorruptDataSourceDelegate(AddressOf Corrupt),
                                                                    New DataSource.ObsoleteDataSourceDelegate(AddressOf Obsolete),
                                                                    New DataSource.InaccessibleDataSourceDelegate(AddressOf Inaccessible),
                                                                    Nothing) Then
            _events.Add("opened")
        End If

        ' _events is never cleared, so a second Open on the same session returns the events of
        ' both calls.
        Return String.Join(";", _events)
    End Function

    Public Sub Close()
        ' Closes the data source this program opened, which releases its lock for the next start.
        DataSource.Current.Close()
    End Sub

    ''' <summary>
    ''' Stores a remark group with two remarks and an address group; returns their ids.
    ''' </summary>
    Public Function StoreSampleData() As String()
        Dim group As RemarkGroup = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        ' The group's list is stored first, then the remarks are added to the group and stored
        ' through group.Remarks.
        RemarkGroups.List.Add(group.ID, group)
        RemarkGroups.List.Store()

        For Each reason In {"Mail server maintenance", "Network outage"}
            Dim remark As Remark = Remark.CreateRemark(Guid.NewGuid(), group)
            remark.Reason.Default = reason
            remark.Message.Default = reason & " details"
            group.Remarks.Add(remark)
        Next
        group.Remarks.Store()

        Dim addressGroup As AddressGroup = AddressGroup.CreateAddressGroup(Guid.NewGuid())
        addressGroup.Name = "Head office"
        AddressGroups.List.Add(addressGroup)
        AddressGroups.List.Store()

        ' ids(0) is the remark group and ids(1) the address group; ReadBack and EditNotice rely on
        ' this order.
        Return {group.ID.ToString(), addressGroup.ID.ToString()}
    End Function

    ''' <summary>
    ''' Stores a condition on the directory's last-logon time under a display name of its own, as
    ''' the attribute dialog saves it; returns its id.
    ''' </summary>
    Public Function StoreLastLogonCondition(value As Long) As String
        Dim condition As Attribute = Attribute.CreateAttribute(Guid.NewGuid())
        condition.Source = ActiveDirectorySource.GetByDomainName("contoso.example")
        condition.Name = "Last logon"
        condition.AttributeName = "lastLogonTimestamp"
        condition.Type = Attribute.AttributeType.LargeInteger
        condition.ComparisonType = AttributeComparisonType.Exact
        ' True marks the long value as a date-time; ReadLongCondition prints this flag after the
        ' value.
        condition.Value = New AttributeComparisonValueLong(value, True)
        Attributes.List.Add(condition)
        Attributes.List.Store()
        Return condition.ID.ToString()
    End Function

    Public Function ReadLongCondition(id As String) As String
        ' DirectCast throws if the stored value comes back as another comparison value type.
        Dim value = DirectCast(Attributes.List(New Guid(id)).Value, AttributeComparisonValueLong)
        Return $"{value.Value} {value.IsDateTime}"
    End Function

    Public Function ReadBack(ids As String()) As String
        Dim group As RemarkGroup = RemarkGroups.List(New Guid(ids(0)))
        Dim reasons = group.Remarks.Values.Select(Function(r) r.Reason.Default).OrderBy(Function(r) r)
        Return $"{group.Name}: {String.Join(", ", reasons)}; {AddressGroups.List(New Guid(ids(1))).Name}"
    End Function

    ''' <summary>
    ''' Changes the notice of the remark with that reason; returns "stored" or the message of the
    ''' data source exception.
    ''' </summary>
    Public Function EditNotice(ids As String(), reason As String, notice As String) As String
        Dim group As RemarkGroup = RemarkGroups.List(New Guid(ids(0)))
        ' First throws if no remark has that reason.
        group.Remarks.Values.First(Function(r) r.Reason.Default = reason).Notice = notice
        Try
            group.Remarks.Store()
            Return "stored"
        Catch ex As Exceptions.DataSourceException
            Return ex.MessageID.ToString()
        End Try
    End Function

    Private Sub Unavailable(e As UnavailableDataSourceEventArgs)
        _events.Add("unavailable")
        If _createIfMissing Then
            e.DataSource.Create()
        Else
            ' Cancel ends the open without creating a file, so no "opened" follows.
            e.Cancel = True
        End If
    End Sub

    Private Sub Locked(e As LockedDataSourceEventArgs)
        If e.IsLockedByAdminProcess Then
            ' Each locking user appears as user@machine, separated by commas.
            _events.Add("locked by admin: " & String.Join(", ", e.LockingUsersInformation.Select(Function(u) u.UserName & "@" & u.MachineName)))
        Else
            _events.Add("locked by unknown process")
        End If
    End Sub

    Private Sub Corrupt(e As CorruptDataSourceEventArgs)
        _events.Add("corrupt" & If(e.IsBackupAvailable, " (backup available)", String.Empty))
        ' The event is recorded first; the restore happens only when the test asked for it and a
        ' backup exists.
        If _restoreIfCorrupt AndAlso e.IsBackupAvailable Then e.DataSource.Restore(e.LatestBackup)
    End Sub

    Private Sub Obsolete(e As ObsoleteDataSourceEventArgs)
        _events.Add("obsolete " & e.Version)
        ' Cancelling ends the open, which is why an obsolete file never reports "opened".
        e.Cancel = True
    End Sub

    Private Sub Inaccessible(e As InaccessibleDataSourceEventArgs)
        ' No Cancel is set here; the event is only recorded.
        _events.Add("inaccessible")
    End Sub

End Class
