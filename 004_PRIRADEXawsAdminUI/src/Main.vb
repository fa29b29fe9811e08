Imports System.Globalization
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Execution
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.UI.Forms

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PRIRADEXawsAdminUI.Tests")>

''' <summary>
''' The start of aws Admin: arguments, command-line interface, splash, licences, tenant, data
''' source and the main window.
''' </summary>
Public Module Main

    Private _splash As frmSplashScreen
    Private _splashThread As Thread

    ''' <summary>
    ''' The main window; the editors read the program's clipboard from it.
    ''' </summary>
    Public Property MainForm As frmMain

    <STAThread>
    Public Sub Main()
        Startup.ModuleInitializer.Initialize()

        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

        ' The first element is the program itself.
        Dim cmdArgs As New CommandLineArguments(Environment.GetCommandLineArgs().Skip(1).ToArray())
        ApplyArguments(cmdArgs)

        ' Returns only in FullUI mode; the other modes end the process with their exit value.
        CommandLineInterface.Instance.Execute(cmdArgs)
        ' An action handed on to the user interface changes data, which needs the admin mode the
        ' command-line interface has checked and opened the data source in.
        If CommandLineInterface.Instance.ActionParameter IsNot Nothing Then ApplicationSettings.IsAdminModeEnabled = True

        ShowSplash()

        If Not Start(Nothing, cmdArgs) Then
            CloseSplash()
            DataSource.Current?.Close()
            Return
        End If

        SetSplashStatus(My.Resources.Status_LoadingUI)
        Try
            RunMainForm()
        Finally
            CloseSplash()
            DataSource.Current?.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A method of its own: compiling it loads frmMain and its WPF host, which must not keep the
    ''' start before it from running where WPF is missing.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub RunMainForm()
        MainForm = New frmMain()
        CloseSplash()

        System.Windows.Forms.Application.Run(MainForm)
    End Sub

    ''' <summary>
    ''' pid: the instance that restarted this one is closed; language: the UI culture. The admin
    ''' argument is answered in Start, once the tenant is chosen.
    ''' </summary>
    Friend Sub ApplyArguments(cmdArgs As CommandLineArguments)
        If cmdArgs.Exists("pid") Then
            Dim pid As Integer
            If Integer.TryParse(cmdArgs.GetValue("pid"), pid) Then
                Try
                    Using oldProcess = Process.GetProcessById(pid)
                        oldProcess.CloseMainWindow()
                        If Not oldProcess.WaitForExit(10000) Then oldProcess.Kill()
                    End Using
                Catch ex As ArgumentException
                    ' The old process has already ended.
                End Try
            End If
        End If

        Dim language As String = If(cmdArgs.Exists("language"), cmdArgs.GetValue("language"), My.Settings.Language)
        If Not String.IsNullOrEmpty(language) Then
            Try
                Dim culture As New CultureInfo(language)
                Thread.CurrentThread.CurrentUICulture = culture
                CultureInfo.DefaultThreadCurrentUICulture = culture
            Catch ex As CultureNotFoundException
                Logger.Instance.Log(ex, "1A37")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tenant, admin mode, licences and data source, in this order: the admin permission and the
    ''' licence files are looked up in the chosen tenant's folder. False when the data source could
    ''' not be opened, the licence does not allow the start or the user cancelled.
    ''' </summary>
    Friend Function Start(owner As IWin32Window, cmdArgs As CommandLineArguments) As Boolean
        If ApplicationSettings.MultiTenantMode Then
            SetSplashStatus(My.Resources.Status_LoadingTenants)
            If Not SelectTenant(owner) Then Return False
        End If

        ' The admin argument opens the admin mode where the user holds its permission.
        If cmdArgs.Exists("admin") AndAlso ApplicationPermissions.HasAdminModePermission() Then
            ApplicationSettings.IsAdminModeEnabled = True
        End If

        SetSplashStatus(My.Resources.Status_LoadingLicences)
        If Not LoadLicences(owner) Then Return False

        SetSplashStatus(My.Resources.Status_LoadingData)
        Return OpenDataSource(owner)
    End Function

    ''' <summary>
    ''' Loads both licences (a demo licence replaces one that fails) and shows their state: the
    ''' licence table when a licence file is invalid or expired or the demo licence has expired,
    ''' the demo dialog while the desktop licence is a demo licence. False when the start must end:
    ''' the demo licence has expired, or the demo dialog was closed with Exit instead of Start.
    ''' </summary>
    Friend Function LoadLicences(owner As IWin32Window) As Boolean
        Dim desktop = LicenceLoader.LoadDesktopClientsLicence()
        Dim mobile = LicenceLoader.LoadMobileClientsLicence()
        Dim current = Licence.GetLicence(Licence.ProductType.DesktopClients)
        Dim isDemoExpired = current.IsDemoLicence AndAlso current.IsExpired

        If isDemoExpired OrElse
           (desktop.IsLicenceFileExisting AndAlso Not desktop.IsLicenceValid) OrElse
           (mobile.IsLicenceFileExisting AndAlso Not mobile.IsLicenceValid) Then
            Dim licences As New Dictionary(Of Licence.ProductType, frmLicenceStatus.LicenceStatus) From {
                {Licence.ProductType.DesktopClients, If(isDemoExpired, frmLicenceStatus.LicenceStatus.Expired, GetLicenceStatus(desktop))},
                {Licence.ProductType.MobileClients, GetLicenceStatus(mobile)}
            }
            HideSplash()
            Using dialog As New frmLicenceStatus(licences)
                dialog.ShowDialog(owner)
            End Using
            If isDemoExpired Then Return False
        End If

        If current.IsDemoLicence Then
            HideSplash()
            Using dialog As New frmDemo()
                If dialog.ShowDialog(owner) <> DialogResult.OK Then Return False
            End Using
        End If
        Return True
    End Function

    Private Function GetLicenceStatus(result As LicenceLoader.LicenceLoaderResult) As frmLicenceStatus.LicenceStatus
        If result.IsLicenceValid Then Return frmLicenceStatus.LicenceStatus.Valid
        If Not result.IsLicenceFileExisting Then Return frmLicenceStatus.LicenceStatus.NotFound
        If result.IsLicenceExpired Then Return frmLicenceStatus.LicenceStatus.Expired
        Return frmLicenceStatus.LicenceStatus.Invalid
    End Function

    ''' <summary>
    ''' In multi-tenant mode the tenant comes from the tenant argument (already set by
    ''' Execution.Application.Restart) or from the tenant dialog.
    ''' </summary>
    Friend Function SelectTenant(owner As IWin32Window) As Boolean
        ' A FullUI command line has already replaced the root by its tenant's folder.
        If TenantFinder.ValidateExists(ApplicationSettings.TenantPath) Then Return True
        Dim cmdArgs As New CommandLineArguments(Environment.GetCommandLineArgs().Skip(1).ToArray())
        If cmdArgs.Exists("tenant") Then
            Dim tenantPath As String = IO.Path.Combine(ApplicationSettings.TenantPath, cmdArgs.GetValue("tenant"))
            If TenantFinder.ValidateExists(tenantPath) Then
                ApplicationSettings.TenantPath = tenantPath
                Return True
            End If
        End If

        Dim tenantPaths As String() = TenantFinder.Search(ApplicationSettings.TenantPath)
        If tenantPaths.Length = 1 Then
            ApplicationSettings.TenantPath = tenantPaths(0)
            Return True
        End If

        HideSplash()
        Using dialog As New frmTenantSelection(tenantPaths)
            If dialog.ShowDialog(owner) <> DialogResult.OK OrElse String.IsNullOrEmpty(dialog.SelectedTenantPath) Then Return False
            ApplicationSettings.TenantPath = dialog.SelectedTenantPath
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Opens the XML data source in the current mode; its problems are answered by the dialogs of
    ''' the handlers below.
    ''' </summary>
    Friend Function OpenDataSource(owner As IWin32Window) As Boolean
        Dim handlers As New DataSourceHandlers(owner)
        Dim dataSource As DataSource = DataSource.GetDataSource(Provider.ProviderType.Xml)
        Dim isOpen As Boolean

        ' After another admin has released the data source on request, or a corrupt one was
        ' restored, it is opened again.
        Do
            handlers.RetryRequested = False
            isOpen = dataSource.Open(ApplicationSettings.IsAdminModeEnabled,
                                     AddressOf handlers.Unavailable,
                                     AddressOf handlers.Locked,
                                     AddressOf handlers.Corrupt,
                                     AddressOf handlers.Obsolete,
                                     AddressOf handlers.Inaccessible,
                                     AddressOf handlers.UnlockRequestReceived)
        Loop While Not isOpen AndAlso handlers.RetryRequested

        Return isOpen
    End Function

    ''' <summary>
    ''' The answers to the data source's open problems.
    ''' </summary>
    Private Class DataSourceHandlers
        Private ReadOnly _owner As IWin32Window

        Public Sub New(owner As IWin32Window)
            _owner = owner
        End Sub

        ''' <summary>
        ''' Set when the lock was released on request or the data was restored from its backup, so
        ''' the data source is opened again.
        ''' </summary>
        Public Property RetryRequested As Boolean

        ''' <summary>
        ''' A missing data source with no backup is created at once; otherwise the user chooses
        ''' between creating, restoring the latest backup and cancelling.
        ''' </summary>
        Public Sub Unavailable(e As UnavailableDataSourceEventArgs)
            If e.DataSourceDoesNotExist AndAlso e.CanCreateDataSource AndAlso Not e.IsBackupAvailable Then
                CreateDataSource(e)
                Return
            End If

            HideSplash()
            Using dialog As New frmDataSourceUnavailable()
                Select Case dialog.ShowDialog(_owner, e)
                    Case DialogResult.Yes
                        CreateDataSource(e)
                    Case DialogResult.Retry
                        e.DataSource.Restore(e.LatestBackup)
                    Case Else
                        e.Cancel = True
                End Select
            End Using
        End Sub

        Private Sub CreateDataSource(e As UnavailableDataSourceEventArgs)
            Try
                e.DataSource.Create()
            Catch ex As Exception
                Logger.Instance.Log(ex, "5C21")
                ErrorDialog.ShowError(ex, My.Resources.Main_Main_IOException_XmlFileCreate)
                e.Cancel = True
            End Try
        End Sub

        Public Sub Locked(e As LockedDataSourceEventArgs)
            HideSplash()
            If e.IsLockedByAdminProcess Then
                Using dialog As New frmDataSourceLocked(e)
                    RetryRequested = dialog.ShowDialog(_owner) = DialogResult.Retry
                End Using
            Else
                MessageBox.Show(_owner, My.Resources.Main_Main_XmlException_FileLockedByUnknownProcess, My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Sub

        Public Sub Corrupt(e As CorruptDataSourceEventArgs)
            HideSplash()
            Using dialog As New frmDataSourceCorrupt()
                RetryRequested = dialog.ShowDialog(_owner, e) = DialogResult.OK
            End Using
        End Sub

        ''' <summary>
        ''' A newer data source refuses this version; an older one is updated once the user
        ''' confirms, in admin mode only.
        ''' </summary>
        Public Sub Obsolete(e As ObsoleteDataSourceEventArgs)
            HideSplash()
            If Not e.IsUpdatePossible Then
                Using dialog As New frmObsoleteAdminVersion()
                    dialog.ShowDialog(_owner, e)
                End Using
                e.Cancel = True
            ElseIf Not ApplicationSettings.IsAdminModeEnabled Then
                Using dialog As New frmDataSourceUpdateRequired()
                    dialog.ShowDialog(_owner)
                End Using
                e.Cancel = True
            Else
                Using dialog As New frmUpdateDetected(e.DataSource.GetLocation())
                    If dialog.ShowDialog(_owner) = DialogResult.OK Then
                        e.DataSource.Update()
                    Else
                        e.Cancel = True
                    End If
                End Using
            End If
        End Sub

        Public Sub Inaccessible(e As InaccessibleDataSourceEventArgs)
            HideSplash()
            ErrorDialog.ShowError(e.Exception)
        End Sub

        ''' <summary>
        ''' Another admin asks for the data source: the countdown dialog closes this instance.
        ''' </summary>
        Public Sub UnlockRequestReceived(e As UnlockRequestReceivedEventArgs)
            Dim form As Form = MainForm
            If form IsNot Nothing AndAlso form.InvokeRequired Then
                form.Invoke(New Action(Of UnlockRequestReceivedEventArgs)(AddressOf UnlockRequestReceived), e)
                Return
            End If

            Dim dialog As New frmDataSourceUnlockRequest(e.Details, form?.Location, form?.Size)
            AddHandler dialog.ApplicationShutdownRequested, Sub()
                                                               DataSource.Current.Close()
                                                               System.Windows.Forms.Application.Exit()
                                                           End Sub
            dialog.Show()
        End Sub
    End Class

#Region "Splash"

    Private Sub ShowSplash()
        Dim ready As New ManualResetEvent(False)
        _splashThread = New Thread(Sub()
                                       Try
                                           ' A failing splash must end here instead of in a dialog.
                                           System.Windows.Forms.Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException, True)
                                           _splash = New frmSplashScreen()
                                           AddHandler _splash.Shown, Sub() ready.Set()
                                           System.Windows.Forms.Application.Run(_splash)
                                       Catch ex As Exception
                                           ' The splash is no condition of the start.
                                           Logger.Instance.Log(ex, "4E0B")
                                       Finally
                                           ready.Set()
                                       End Try
                                   End Sub)
        _splashThread.SetApartmentState(ApartmentState.STA)
        _splashThread.IsBackground = True
        _splashThread.Start()
        ready.WaitOne(5000)
    End Sub

    Friend Sub SetSplashStatus(text As String)
        Try
            If _splash IsNot Nothing AndAlso Not _splash.IsDisposed AndAlso _splash.IsHandleCreated Then _splash.StatusText = text
        Catch ex As Exception
            Logger.Instance.Log(ex, "4E0C")
        End Try
    End Sub

    ''' <summary>
    ''' A dialog of the start must not open behind the splash.
    ''' </summary>
    Private Sub HideSplash()
        CloseSplash()
    End Sub

    Private Sub CloseSplash()
        Try
            If _splash IsNot Nothing AndAlso Not _splash.IsDisposed AndAlso _splash.IsHandleCreated Then _splash.Close()
        Catch ex As Exception
            Logger.Instance.Log(ex, "4E0D")
        End Try
        _splash = Nothing
    End Sub

#End Region

End Module
