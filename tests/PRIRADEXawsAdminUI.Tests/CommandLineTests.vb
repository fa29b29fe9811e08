Imports System.IO
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports Xunit

''' <summary>
''' The program started with arguments, as a caller runs it: a copy of the program whose
''' App.config points at a data folder prepared through Core.
''' </summary>
Public Class CommandLineTests
    Implements IDisposable

    Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "priradex-cli-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _program As String = Path.Combine(_root, "program")
    Private ReadOnly _data As String = Path.Combine(_root, "data")
    Private ReadOnly _published As String = Path.Combine(_root, "published", "remarks.xml")
    Private ReadOnly _groupId As Guid

    Public Sub New()
        Directory.CreateDirectory(_program)
        Directory.CreateDirectory(Path.GetDirectoryName(_published))
        For Each file In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If file.EndsWith(".dll") OrElse file.EndsWith(".exe") Then IO.File.Copy(file, Path.Combine(_program, Path.GetFileName(file)))
        Next
        IO.File.WriteAllText(Path.Combine(_program, "PRIRADEXawsAdminUI.exe.config"),
            "<?xml version=""1.0"" encoding=""utf-8""?><configuration><appSettings>" &
            $"<add key=""Data_XmlFileLocation"" value=""{_data}"" /><add key=""MultiTenantMode"" value=""false"" />" &
            "</appSettings></configuration>")

        ' Prepared in a domain of its own, which is unloaded with its lock before the program runs.
        Dim domain = AppDomain.CreateDomain("prepare", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            Dim preparation = DirectCast(domain.CreateInstanceAndUnwrap(GetType(DataPreparation).Assembly.FullName, GetType(DataPreparation).FullName), DataPreparation)
            _groupId = preparation.CreateDesktopGroup(_data, _published)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(_root, True)
        Catch
        End Try
    End Sub

    Private Function Run(arguments As String, ByRef output As String) As Integer
        Dim info As New ProcessStartInfo("mono", $"""{Path.Combine(_program, "PRIRADEXawsAdminUI.exe")}"" {arguments}") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using process = Diagnostics.Process.Start(info)
            Dim stdout = process.StandardOutput.ReadToEndAsync()
            Dim stderr = process.StandardError.ReadToEndAsync()
            If Not process.WaitForExit(120000) Then
                process.Kill()
                Throw New TimeoutException(arguments)
            End If
            output = stdout.Result & stderr.Result
            Return process.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub SilentPublishWritesTheGroupToItsFileEndpointAndExitsWithZero()
        Dim output As String = Nothing

        Assert.Equal(0, Run($"/action Publish /mode Silent /remarkGroupId {_groupId}", output))

        Assert.True(File.Exists(_published), output)
        Assert.Contains("Mail server maintenance", File.ReadAllText(_published))
    End Sub

    <Fact>
    Public Sub ArgumentErrorsEndWithTheirCodedExitValues()
        Dim output As String = Nothing

        ' Class 2 (command line) * 10 + MissingArgument (2).
        Assert.Equal(22, Run("/action Publish /mode Silent", output))
        Assert.Contains("remarkGroupId", output)

        ' Class 2 * 10 + NoMessageGroupWithTheSpecifiedRemarkGroupIdFound (4).
        Assert.Equal(24, Run($"/action Publish /mode Silent /remarkGroupId {Guid.NewGuid()}", output))
    End Sub
End Class

''' <summary>
''' Creates Data.xml with a desktop group that publishes unencrypted to a file, and one message.
''' </summary>
Public Class DataPreparation
    Inherits MarshalByRefObject

    Public Function CreateDesktopGroup(folder As String, target As String) As Guid
        ApplicationSettings.TenantPath = folder
        ApplicationSettings.IsAdminModeEnabled = True
        Directory.CreateDirectory(folder)
        LicenceLoader.LoadDesktopClientsLicence()
        Dim opened = DataSource.GetDataSource(Provider.ProviderType.Xml).Open(True,
                                        New DataSource.UnavailableDataSourceDelegate(Sub(e) e.DataSource.Create()),
                                        Nothing, Nothing, Nothing, Nothing, Nothing)
        If Not opened Then Throw New InvalidOperationException("The data source did not open.")

        Dim endpoint = FileEndpoint.CreateFileEndpoint(Guid.NewGuid())
        endpoint.Path = target
        endpoint.PublishMethod = FileEndpoint.FilePublishMethod.DeleteCreate
        endpoint.OutputFormat = New OutputFormatDefault(EncryptionOption.None)
        endpoint.PrePublishScript = String.Empty
        endpoint.PostPublishScript = String.Empty
        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        group.Endpoints.Add(endpoint)
        RemarkGroups.List.Add(group.ID, group)
        RemarkGroups.List.Store()

        Dim remark As Remark = Remark.CreateRemark(Guid.NewGuid(), group)
        remark.Reason.Default = "Mail server maintenance"
        remark.Message.Default = "<Text>Please save your work.</Text>"
        remark.StartTime = Date.Now.AddHours(-1)
        remark.EndTime = Date.Now.AddHours(1)
        group.Remarks.Add(remark)
        group.Remarks.Store()

        DataSource.Current.Close()
        Return group.ID
    End Function
End Class
