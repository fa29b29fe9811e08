Imports System.IO
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Execution
Imports PRIRADEX.aws.Admin.Core.Security
Imports Xunit

''' <summary>
''' The start of aws Admin as Main runs it: licences and data source. The data source is a
''' process-wide singleton, so every start runs in its own application domain; the domains of one
''' process share the file locks as two programs would.
''' </summary>
Public Class StartTests
    Inherits ProgramTests

    <Fact>
    Public Sub FreshStartCreatesTheDataSourceAndRunsOnTheDemoLicence()
        Dim session = _program.Start(Of StartSession)()

        Assert.Equal("demo licence;opened", session.Start())
        Assert.True(File.Exists(Path.Combine(_program.Folder, "Data.xml")))
    End Sub

    <Fact>
    Public Sub SecondStartWhileTheFirstHoldsTheLockReportsTheLock()
        Dim first = _program.Start(Of StartSession)()
        Assert.Equal("demo licence;opened", first.Start())

        Dim second = _program.Start(Of StartSession)()
        Dim result = second.Start()

        Assert.StartsWith("demo licence;frmDataSourceLocked", result)
        Assert.Contains(Environment.UserName, result)
        Assert.DoesNotContain("opened", result)
    End Sub

    <Fact>
    Public Sub ExitOnTheDemoDialogEndsTheStart()
        Dim session = _program.Start(Of StartSession)()

        Assert.False(session.ExitOnTheDemoDialog())
        Assert.False(File.Exists(Path.Combine(_program.Folder, "Data.xml")))
    End Sub

    <Fact>
    Public Sub CorruptDataIsRestoredFromItsBackupAndOpened()
        Dim first = _program.Start(Of StartSession)()
        first.Start()
        first.Close()
        File.WriteAllText(Path.Combine(_program.Folder, "Data.xml"), "<root><broken")

        Assert.True(_program.Start(Of StartSession)().RestoreTheCorruptData())
    End Sub

    <Fact>
    Public Sub MultiTenantStartChoosesTheTenantBeforeItsLicenceIsRead()
        For Each tenant In {"North", "South"}
            Directory.CreateDirectory(Path.Combine(_program.Folder, tenant))
            File.WriteAllText(Path.Combine(_program.Folder, tenant, "Data.xml"), "<root/>")
            File.WriteAllText(Path.Combine(_program.Folder, tenant, "PRIRADEX-aws.key"), "unsigned")
        Next
        Dim session = _program.Start(Of StartSession)(New Dictionary(Of String, String) From {{"MultiTenantMode", "true"}})

        Assert.False(session.ChooseATenantAndExit())
    End Sub
End Class

''' <summary>
''' One program start in admin mode: loads the licences as Main does and opens the data source
''' through Main's handlers. A dialog the start shows is recorded (type and texts) and closed.
''' </summary>
Public Class StartSession
    Inherits ProgramSession

    ''' <summary>
    ''' Only sets the data folder: Start opens the data source as Main does.
    ''' </summary>
    Public Overrides Sub Open(folder As String)
        ApplicationSettings.TenantPath = folder
        ApplicationSettings.IsAdminModeEnabled = True
    End Sub

    Public Function Start() As String
        Dim events As New List(Of String)

        LicenceLoader.LoadDesktopClientsLicence()
        LicenceLoader.LoadMobileClientsLicence()
        If Licence.GetLicence(Licence.ProductType.DesktopClients).IsDemoLicence Then events.Add("demo licence")

        Dim dialogs As New List(Of String)
        Dim watcher As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler watcher.Tick, Sub()
                                     For Each form As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
                                         dialogs.Add(form.GetType().Name & ":" & String.Join(" ", GetTexts(form)))
                                         form.Close()
                                     Next
                                 End Sub
        watcher.Start()
        Try
            Dim isOpen = PRIRADEX.aws.Admin.UI.Main.OpenDataSource(Nothing)
            events.AddRange(dialogs)
            If isOpen Then events.Add("opened")
        Finally
            watcher.Stop()
        End Try

        Return String.Join(";", events)
    End Function

    Public Sub Close()
        DataSource.Current.Close()
    End Sub

    Public Function ExitOnTheDemoDialog() As Boolean
        Return StartAsMain(Dialogs.On(Of frmDemo)(Sub(dialog) Dialogs.Click(dialog.btnExit)))
    End Function

    Public Function RestoreTheCorruptData() As Boolean
        Return StartAsMain(Dialogs.On(Of frmDemo)(Sub(dialog) Dialogs.Click(dialog.btnStart)),
                           Dialogs.On(Of frmDataSourceCorrupt)(Sub(dialog) Dialogs.Click(dialog.btnRestore)))
    End Function

    ''' <summary>
    ''' The tenant dialog, then the licence table (the chosen tenant's key file fails its check),
    ''' then Exit on the demo dialog.
    ''' </summary>
    Public Function ChooseATenantAndExit() As Boolean
        Return StartAsMain(Dialogs.On(Of frmTenantSelection)(Sub(dialog)
                                                                 dialog.dgvTenants.Rows(0).Selected = True
                                                                 Dialogs.Click(dialog.btnApply)
                                                             End Sub),
                           Dialogs.On(Of frmLicenceStatus)(Sub(dialog) dialog.Close()),
                           Dialogs.On(Of frmDemo)(Sub(dialog) Dialogs.Click(dialog.btnExit)))
    End Function

    ''' <summary>
    ''' Main's start with no arguments; its dialogs must come in the order of the steps. True when
    ''' it gets as far as the main window.
    ''' </summary>
    Private Function StartAsMain(ParamArray steps As Dialogs.DialogStep()) As Boolean
        Dim started As Boolean
        Dialogs.Drive(Sub() started = PRIRADEX.aws.Admin.UI.Main.Start(Nothing, New CommandLineArguments({})), steps)
        Return started
    End Function

    Private Shared Iterator Function GetTexts(control As Windows.Forms.Control) As IEnumerable(Of String)
        For Each child As Windows.Forms.Control In control.Controls
            If Not String.IsNullOrEmpty(child.Text) Then Yield child.Text
            For Each childText In GetTexts(child)
                Yield childText
            Next
        Next
    End Function
End Class
