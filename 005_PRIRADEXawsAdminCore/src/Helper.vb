Imports Microsoft.Win32.SafeHandles
Imports System.IO

Public Class Helper

    ''' <summary>
    ''' Formats a name into braces: "Name" becomes "{Name}". The outer doubled braces are
    ''' literal.
    ''' </summary>
    Private Const PathVariableNamePattern As String = "{{{0}}}"

    ''' <summary>
    ''' Converts a given Byte Array to sting with hex values => XX XX XX X etc
    ''' </summary>
    ''' <param name="input">Byte array to change</param>
    ''' <returns></returns>
    Public Shared Function ConvertToHex(input As Byte()) As String
        ' The output matches ToHexString, e.g. "0A FF".
        Dim result As New Text.StringBuilder
        For Each item In input
            If result.Length > 0 Then
                result.Append(" ")
            End If
            result.AppendFormat("{0:X2}", item)
        Next
        Return result.ToString
    End Function

    Public Shared Function IsWindowsVistaOrNewer() As Boolean
        ' Vista is version 6.0, so any major version above 5 counts.
        Return Environment.OSVersion.Version.Major > 5
    End Function

    ''' <summary>
    ''' Checks if the .NET version 4.5 (378389) is installed.
    ''' Otherwise the Exception Handler will not work.
    ''' </summary>
    Public Shared Function CheckDotNetVersion() As Boolean
        If IsWindowsVistaOrNewer() Then
            Using dotNetFxKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full", False)
                If dotNetFxKey Is Nothing Then
                    Return False
                End If

                'Release: 378389 .NET 4.5
                Dim release = dotNetFxKey.GetValue("Release")
                If release Is Nothing Then
                    Return False
                End If

                ' The Release value must be at least 378389, the value this code takes as .NET
                ' 4.5; on older systems only the presence of the v4 key is checked.
                If CInt(release) >= 378389 Then
                    Return True
                End If

                Return False
            End Using
        Else
            Using fullKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full", False)
                Return fullKey IsNot Nothing
            End Using
        End If
    End Function

    Public Shared Function IsTimeoutElapsed(startTime As DateTime, timeoutInSeconds As Integer) As Boolean
        ' startTime must be UTC. The comparison is strict and uses the absolute gap, so a
        ' start in the future counts as well: 10 s ago with a 5 s timeout is elapsed, exactly
        ' 5 s is not.
        Return Math.Abs((DateTime.UtcNow - startTime).TotalSeconds) > timeoutInSeconds
    End Function

    Public Shared Function ExpandEnvironmentVariables(input As String) As String
        ' Unknown variables stay as %NAME% in the result.
        Dim result = Environment.ExpandEnvironmentVariables(input)

        ' Environment.ExpandEnvironmentVariables does not replace %ALLUSERSAPPDATA%.
        If result.Contains("%ALLUSERSAPPDATA%") Then
            Dim allUsersAppData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            result = result.Replace("%ALLUSERSAPPDATA%", allUsersAppData)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Generates a full path of the given input. It ecpands the input in case of environment variables
    ''' and resolves a relative path to absolute path according the directory of the location where
    ''' the executable is started.
    ''' </summary>
    ''' <param name="input">the path to process</param>
    ''' <param name="rootSubDirectory">Optional parameter to define the root sub directory for resolveing a relative path</param>
    ''' <returns>The resolved and expandend path or string.empty if it could not resolved to a valid path.</returns>
    Public Shared Function GenerateFullPathWithEnvironmentVariableReplacement(input As String, Optional rootSubDirectory As String = Nothing) As String
        If String.IsNullOrWhiteSpace(input) Then
            Return String.Empty
        End If
        ' Surrounding spaces and double quotes are stripped before expansion.
        Dim tmpPath As String = input.Trim.Trim(Chr(34))
        If tmpPath.Contains("%") Then
            tmpPath = Core.Helper.ExpandEnvironmentVariables(tmpPath)
        End If

        If Not Path.IsPathRooted(tmpPath) Then
            ' The current directory belongs to the whole process and is changed for a moment
            ' here, so other threads resolving relative paths at the same time see the
            ' application directory.
            Dim tmpCurrentDirectory = Directory.GetCurrentDirectory
            Try
                If String.IsNullOrEmpty(rootSubDirectory) Then
                    Directory.SetCurrentDirectory(My.Application.Info.DirectoryPath)
                Else
                    Directory.SetCurrentDirectory(My.Application.Info.DirectoryPath + "\" + rootSubDirectory)
                End If
                ' Example: "..\data" with the application in a folder App resolves to data next to
                ' App.
                Return Path.GetFullPath(tmpPath)
            Finally
                Directory.SetCurrentDirectory(tmpCurrentDirectory)
            End Try
        Else
            Return tmpPath
        End If
    End Function

    Public Shared Sub ExecuteScript(script As String, ParamArray environmentVariables() As KeyValuePair(Of String, String))
        If String.IsNullOrWhiteSpace(script) Then
            Return
        End If

        Using processInfo As New Process()
            processInfo.StartInfo.FileName = "cmd"
            ' cmd /C runs the script and exits. The quotes keep a script path with spaces in one
            ' piece.
            processInfo.StartInfo.Arguments = String.Format("/C ""{0}""", script)
            processInfo.StartInfo.UseShellExecute = False
            processInfo.StartInfo.RedirectStandardError = True
            processInfo.StartInfo.CreateNoWindow = True

            ' Redirect StdErr so we can provide detailed logging.

            For Each environmentVariable In environmentVariables
                ' The environment block already holds the current process variables, and the
                ' indexer replaces a key that exists, including inherited ones such as PATH.
                processInfo.StartInfo.EnvironmentVariables(environmentVariable.Key) = environmentVariable.Value
            Next

            processInfo.Start()
            ' Standard error is read to the end before WaitForExit, so a full pipe buffer cannot
            ' stall the child while this thread waits.
            Dim output As String = processInfo.StandardError.ReadToEnd
            processInfo.WaitForExit()
            ' A nonzero exit code throws, with the captured standard error as the inner exception.
            If processInfo.ExitCode <> 0 Then
                Throw New Exception(String.Format("Unexpected exit code ({0})", processInfo.ExitCode), New Exception(output))
            End If
        End Using
    End Sub

    Public Shared Function MakePathAbsolute(currentPath As String) As String
        If String.IsNullOrWhiteSpace(currentPath) Then
            Return Nothing
        End If

        If currentPath.Contains("%") Then
            currentPath = Helper.ExpandEnvironmentVariables(currentPath)
        End If

        If Not Path.IsPathRooted(currentPath) Then
            ' Relative paths resolve against AppDomain BaseDirectory;
            ' GenerateFullPathWithEnvironmentVariableReplacement uses the application
            ' directory instead.
            currentPath = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, currentPath))
        End If

        ' Trailing slashes and backslashes are removed, so "logs\" becomes ...\logs.
        Return currentPath.TrimEnd("\"c, "/"c)
    End Function

    Public Shared Function ResolveClientPath(path As String, variablesToReplace As Dictionary(Of ClientPathVariables, String)) As String
        Dim result As String = path
        If variablesToReplace IsNot Nothing Then
            For Each variableToReplace In variablesToReplace
                ' Names match ignoring case here, so "{name}" is replaced, but
                ' ContainsClientPathVariables compares by case and does not find it.
                result = Text.RegularExpressions.Regex.Replace(result, String.Format(PathVariableNamePattern, variableToReplace.Key), variableToReplace.Value, Text.RegularExpressions.RegexOptions.IgnoreCase)
            Next
        End If

        Return MakePathAbsolute(result)
    End Function

    Public Shared Function ContainsClientPathVariables(path As String) As Boolean
        If String.IsNullOrWhiteSpace(path) Then
            Return False
        End If

        For Each variable In [Enum].GetNames(GetType(ClientPathVariables))
            If path.Contains(String.Format(PathVariableNamePattern, variable)) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Shared Sub DisableFileDateMutationWhileWriting(ByRef fileHandle As SafeFileHandle)
        Dim fileHandleReferenceAcquired = False
        Try
            ' The added reference keeps the handle from being closed while its raw value is in
            ' use, and it is released only if it was taken.
            fileHandle.DangerousAddRef(fileHandleReferenceAcquired)
            ' Following Win32 SetFileTime, -1 in the access and write slots stops later
            ' operations through this handle from updating those times.
            NativeMethods.SetFileTime(fileHandle.DangerousGetHandle, 0, -1, -1)
        Catch ex As EntryPointNotFoundException
            ' Outside Windows (Mono) kernel32 has no SetFileTime: the file system keeps its own dates.
        Finally
            If fileHandleReferenceAcquired Then
                fileHandle.DangerousRelease()
            End If
        End Try
    End Sub

    Public Shared Sub SetFileAccessDates(ByRef fileHandle As SafeFileHandle, currentTimeUtc As DateTime)
        Dim fileHandleReferenceAcquired = False
        Try
            fileHandle.DangerousAddRef(fileHandleReferenceAcquired)
            ' ToFileTime treats a Local or Unspecified Kind as local time and shifts it, so
            ' the value must have Kind Utc.
            Dim pcFileTime As Long = currentTimeUtc.ToFileTime
            ' Last access and last write get the same time.
            NativeMethods.SetFileTime(fileHandle.DangerousGetHandle, 0, pcFileTime, pcFileTime)
        Catch ex As EntryPointNotFoundException
            ' Outside Windows (Mono) kernel32 has no SetFileTime: the file system keeps its own dates.
        Finally
            If fileHandleReferenceAcquired Then
                fileHandle.DangerousRelease()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A simple method to combine two uri parts. 
    ''' </summary>
    ''' <param name="uri1">uri 1</param>
    ''' <param name="uri2">uri 2</param>
    ''' <returns>Uri1 + Uri2</returns>
    ''' <exception cref="ArgumentNullException">if any part is null or empty</exception>
    Public Shared Function CombineUriParts(uri1 As String, uri2 As String) As String
        If uri1 Is Nothing Then Throw New ArgumentNullException("uri1")
        If uri2 Is Nothing Then Throw New ArgumentNullException("uri2")
        ' Exactly one slash joins the parts: "api/" and "/items" give "api/items".
        uri1 = uri1.TrimEnd("/"c)
        uri2 = uri2.TrimStart("/"c)
        Return String.Format("{0}/{1}", uri1, uri2)
    End Function

    Friend Shared Function GetResourcesPath() As String
        Dim rootPath As String = Core.ApplicationSettings.TenantPath

        ' Search order: tenant path, its parent in multi-tenant mode, then the application
        ' directory. The last choice is not checked, so the returned folder may not exist.
        If Not IO.Directory.Exists(IO.Path.Combine(rootPath, "Resources")) _
        AndAlso Core.ApplicationSettings.MultiTenantMode = True Then
            rootPath = IO.Path.GetFullPath(IO.Path.Combine(rootPath, ".."))
        End If

        ' In the release version the Resources folder is on tenants level remove to root level
        If Not IO.Directory.Exists(IO.Path.Combine(rootPath, "Resources")) Then
            rootPath = My.Application.Info.DirectoryPath
        End If

        rootPath = IO.Path.Combine(rootPath, "Resources")

        Return rootPath
    End Function

End Class
