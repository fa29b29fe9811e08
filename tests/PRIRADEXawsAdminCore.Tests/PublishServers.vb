Imports System.IO

''' <summary>
''' Azurite (npm, installed into stubs/azurite on first use) serving Azure Blob Storage on 127.0.0.1,
''' with one container and an account SAS token signed with the emulator's well-known account key.
''' </summary>
Public NotInheritable Class AzuriteServer
    Implements IDisposable

    ''' <summary>
    ''' The account name and key that the emulator accepts; the key signs the SAS token built in the
    ''' constructor.
    ''' </summary>
    Private Const Account As String = "devstoreaccount1"
    Private Const AccountKey As String = "Eby8vdM02xNOcqFlqUwJPLlmEtlCDXJ1OUzFT50uSRZ6IFsuFq2UVErCz4I6tq/K1SZFPTOtr/KBHBeksoGMGw=="
    Private ReadOnly _process As Process

    Public ReadOnly Property ContainerUrl As String
    Public ReadOnly Property SasToken As String

    Public Sub New(root As String)
        Dim folder = Path.Combine(PublishStandIn.StubsFolder, "azurite")
        Dim main = Path.Combine(folder, "node_modules", "azurite", "dist", "src", "blob", "main.js")
        If Not File.Exists(main) Then
            ' npm installs from the package description in the azurite stub folder, and
            ' WaitForExit blocks until the install ends, so node starts only after it.
            Using npm = Process.Start(New ProcessStartInfo("npm", "install --no-audit --no-fund --no-package-lock") With {.WorkingDirectory = folder, .UseShellExecute = False})
                npm.WaitForExit()
            End Using
        End If
        Directory.CreateDirectory(root)
        Dim port = FtpServer.FreePort()
        ' The blob service listens on the free loopback port and keeps its data under root; the
        ' port is polled until it accepts connections.
        _process = Process.Start(New ProcessStartInfo("node", $"""{main}"" --blobHost 127.0.0.1 --blobPort {port} --location ""{root}"" --skipApiVersionCheck --silent") With {.UseShellExecute = False})
        PublishStandIn.WaitForPort(port, "azurite")

        Dim expiry = "2099-01-01T00:00:00Z"
        ' The string to sign holds, one per line, the same values the token carries in sp, ss,
        ' srt, se and sv, with empty start, IP and protocol fields, so the emulator can compute
        ' the same signature.
        Dim toSign = String.Join(vbLf, {Account, "rwdlac", "b", "sco", "", expiry, "", "", "2019-12-12", ""})
        ' HMAC-SHA256 keyed with the Base64-decoded account key over the UTF-8 bytes of that
        ' string, then Base64 again.
        Dim signature = Convert.ToBase64String(New System.Security.Cryptography.HMACSHA256(Convert.FromBase64String(AccountKey)).ComputeHash(Text.Encoding.UTF8.GetBytes(toSign)))
        ' The expiry and signature are escaped because they hold characters such as ':' or may
        ' hold '+', '/' and '='.
        SasToken = "sv=2019-12-12&ss=b&srt=sco&sp=rwdlac&se=" & Uri.EscapeDataString(expiry) & "&sig=" & Uri.EscapeDataString(signature)
        ContainerUrl = $"http://127.0.0.1:{port}/{Account}/notices"
        ' A PUT with restype=container creates the notices container named by ContainerUrl, into
        ' which the tests upload.
        Call New Net.WebClient().UploadString(ContainerUrl & "?restype=container&" & SasToken, "PUT", String.Empty)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills the server only if it is still running, then waits for it to end.
        If Not _process.HasExited Then _process.Kill()
        _process.WaitForExit()
    End Sub

End Class

''' <summary>
''' A stand-in of stubs/ (a Python 3 HTTP server) on 127.0.0.1 and a free port.
''' </summary>
Public NotInheritable Class PublishStandIn
    Implements IDisposable

    Private ReadOnly _process As Process

    Public ReadOnly Property Url As String

    Public Sub New(script As String, ParamArray arguments As String())
        Dim port = FtpServer.FreePort()
        ' The port goes to the script as its first argument, with any further arguments after it;
        ' the URL ends in a slash so callers can append relative paths.
        _process = Process.Start(New ProcessStartInfo("python3", $"""{Path.Combine(StubsFolder, script)}"" {port} {String.Join(" ", arguments)}") With {.UseShellExecute = False})
        Url = $"http://127.0.0.1:{port}/"
        WaitForPort(port, script)
    End Sub

    ''' <summary>
    ''' The repository's stubs/ folder, found from this source file (the build output may lie elsewhere).
    ''' </summary>
    Friend Shared ReadOnly Property StubsFolder As String
        Get
            ' CallerFilePath holds this file's path at build time; two folders up from it is the
            ' repository root that contains stubs.
            Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(SourceFile()), "..", "..", "stubs"))
        End Get
    End Property

    Private Shared Function SourceFile(<Runtime.CompilerServices.CallerFilePath> Optional path As String = Nothing) As String
        Return path
    End Function

    ''' <summary>
    ''' Tries to connect up to 100 times, 100 ms apart, so a server gets about ten seconds to start
    ''' listening. The first accepted connection returns, and a refusal on every try throws with the
    ''' server's name.
    ''' </summary>
    Friend Shared Sub WaitForPort(port As Integer, name As String)
        For attempt = 1 To 100
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException(name & " did not start.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _process.HasExited Then _process.Kill()
        _process.WaitForExit()
    End Sub

End Class
