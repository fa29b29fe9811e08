Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.Data.Xml
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization


''' <summary>
''' Process-wide logger. Error entries go as JSON lines to the Errors folder and to the event
''' log, and activity entries go as tab-separated text into the Logs folder. Any failure while
''' logging is swallowed.
''' </summary>
Public Class Logger
    Private _logFileName As String
    Private _errorLogFilePath As String
    Private _errorFolderPath As String
    Private _logDirectoryPath As String

#Region "Singleton Logic"

    Private Shared ReadOnly _lockObject As New Object()
    Public Shared ReadOnly Property Instance As Logger
        Get
            SyncLock _lockObject
                ' The static local is created once, on first access, so the folder paths it
                ' reads stay fixed for the life of the process.
                Static _instance As New Logger()
                Return _instance
            End SyncLock
        End Get
    End Property
#End Region

    Private Sub New()
        InitializeLogFilePath()
        InitializeLogsDirectory()
    End Sub

#Region "Public Methods"

    Public Sub Log(ex As Exception, errorId As String)
        ' All overloads share this lock, so entries from different threads of this process
        ' never interleave within a file.
        SyncLock _lockObject
            Dim logEntry As LogEntry
            Try
                logEntry = CreateErrorLogEntry(ex, errorId)
            Catch
                ' Without an entry there is nothing to write, so neither the file nor the
                ' event log is tried.
                Return ' Ignore error
            End Try

            ' Log to the file
            Try
                ' The Errors folder is never created here. If it is missing, only the event
                ' log receives the entry.
                If Directory.Exists(_errorFolderPath) Then LogToFile(logEntry)
            Catch
                ' Ignore error
            End Try

            ' Log to the event log
            Try
                ' Runs even when the file write failed, so the event log still gets a record.
                LogToEventLog(logEntry)
            Catch
                ' Ignore error
            End Try
        End SyncLock
    End Sub

    Public Sub Log(exception As Exception, priradexId As String, logType As LogType, logSource As LogSource)
        SyncLock _lockObject
            Try
                ' A Nothing exception throws here and is swallowed, so nothing is logged.
                Dim logEntry As String = CreateLogEntryString(exception.ToString(), priradexId, logType)
                LogToFile(logEntry, logSource)
            Catch
                ' Ignore error
            End Try
        End SyncLock
    End Sub

    Public Sub Log(logText As String, logType As LogType, logSource As LogSource)
        SyncLock _lockObject
            Try
                Dim logEntry As String = CreateLogEntryString(logText, Nothing, logType)
                LogToFile(logEntry, logSource)
            Catch
                ' Ignore error
            End Try
        End SyncLock
    End Sub
#End Region


#Region "Private Methods"

    Private Sub LogToFile(logEntry As LogEntry)
        Dim settings = New JsonSerializerSettings()
        settings.ContractResolver = New CamelCasePropertyNamesContractResolver()

        ' Formatting.None keeps each entry on one line, so the error file holds one JSON
        ' object per line, with camel-case keys such as utcTime.
        Dim data As String = JsonConvert.SerializeObject(logEntry, Formatting.None, settings)
        LogToFile(data, _errorLogFilePath)
    End Sub

    Private Sub LogToEventLog(logEntry As LogEntry)
        Dim settings = New JsonSerializerSettings()
        settings.ContractResolver = New CamelCasePropertyNamesContractResolver()

        Dim data As String = JsonConvert.SerializeObject(logEntry, Formatting.Indented, settings)

        Dim eventSource As IntPtr = Win32.RegisterEventSource(IntPtr.Zero, "PRIRADEX-aws Admin")
        ' If the source cannot be registered, the entry is left out of the event log without
        ' any error.
        If eventSource = IntPtr.Zero Then Return

        Try


            ' Make sure that the length of message is less than 31,839 (since the message itself might be trucated otherwise: see https://www.codeproject.com/Questions/239315/Max-event-log-message-size).
            If data.Length > 31839 Then
                ' Cut to 31,835 characters so that, with the four-character suffix, the text
                ' is exactly 31,839 long.
                data = data.Substring(0, 31839 - " ...".Length)
                data = data + " ..."
            End If

            Dim strings(0) As String
            strings(0) = data
            ' One insertion string, no category, event ID 0 and no raw data. A Nothing Byte is
            ' passed as zero, and it is ignored because dataSize is 0.
            Dim ret As Integer = Win32.ReportEvent(eventSource, Win32.EVENTLOG_ERROR_TYPE, 0, 0, IntPtr.Zero, 1, 0, strings, Nothing)
            If ret = 0 Then
                ' A failed report is retried once with a fixed short text. A second failure is
                ' not checked.
                strings(0) = "Error Message is too long. See error file for details (46D0)"
                Win32.ReportEvent(eventSource, Win32.EVENTLOG_ERROR_TYPE, 0, 0, IntPtr.Zero, 1, 0, strings, Nothing)
            End If
        Finally
            If eventSource <> IntPtr.Zero Then
                Win32.DeregisterEventSource(eventSource)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written if the Logs folder was missing when the logger was built. The
    ''' command-line source gets the "cli-" prefix, and any other source uses its lower-case
    ''' enum name with no separator. For example, machine PC01 gives cli-pc01.log.
    ''' </summary>
    Private Sub LogToFile(logEntryString As String, logSource As LogSource)
        If _logDirectoryPath IsNot Nothing Then
            Dim fileNamePrefix As String
            Select Case (logSource)
                Case LogSource.CommandLineInterface
                    fileNamePrefix = "cli-"
                Case Else
                    fileNamePrefix = logSource.ToString().ToLowerInvariant()
            End Select
            LogToFile(logEntryString, Path.Combine(_logDirectoryPath, $"{fileNamePrefix}{_logFileName}"))
        End If
    End Sub

    Private Sub LogToFile(logEntryString As String, filePath As String)
        ' FileShare.None locks the file while writing. A second process holding it makes Open
        ' throw, and the caller drops the entry.
        Using fileStream As FileStream = File.Open(filePath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
            ' Position the stream at the end of the file
            fileStream.Position = fileStream.Length

            Using writer As New StreamWriter(fileStream, Encoding.UTF8)
                ' A newline goes before every entry except the first, so the file never ends
                ' with one. StreamWriter writes the UTF-8 byte-order mark only when starting
                ' at position 0, that is, into an empty file.
                If fileStream.Position <> 0 Then writer.Write(Environment.NewLine)
                writer.Write(logEntryString)
            End Using
        End Using
    End Sub

    Private Sub InitializeLogsDirectory()
        ' Only an existing folder is used. It is not created, and a folder created later is
        ' not seen by this process.
        Dim logsDirectoryPath As String = Path.Combine(XmlDataProvider.GetXmlFilePath(), "Logs")
        If Directory.Exists(logsDirectoryPath) Then
            _logDirectoryPath = logsDirectoryPath
        End If
    End Sub

    Private Sub InitializeLogFilePath()
        Dim xmlFilePath = XmlDataProvider.GetXmlFilePath()
        _errorFolderPath = Path.Combine(xmlFilePath, "Errors")

        ' The name is the lower-case machine name plus .log, with invalid file-name characters
        ' stripped. For example, PC-01 gives pc-01.log. Error and activity logs share this
        ' name.
        Dim logFileName As String = Environment.MachineName.ToLower() & ".log"
        Dim invalid As Regex = New Regex(String.Format("[{0}]", Regex.Escape(New String(Path.GetInvalidFileNameChars()))))
        logFileName = invalid.Replace(logFileName, "")

        _errorLogFilePath = Path.Combine(_errorFolderPath, logFileName)
        _logFileName = logFileName
    End Sub

    Private Function CreateErrorLogEntry(ex As Exception, errorId As String) As LogEntry
        ' One timestamp feeds both UTC and local time, so they always describe the same
        ' instant.
        Dim utcNow As DateTime = DateTime.UtcNow
        ' GetEntryAssembly returns Nothing when the entry point is unmanaged. The resulting
        ' exception makes the caller skip logging.
        Dim productVersion As String = FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly().Location).ProductVersion
        Dim userName As String = WindowsIdentity.GetCurrent().Name

        Dim logEntry As New LogEntry With {
                 .UtcTime = utcNow,
                 .LocalTime = utcNow.ToLocalTime(),
                 .ProductVersion = productVersion,
                 .UserName = userName,
                 .ErrorId = errorId,
                 .Exception = New ExceptionEntry With {
                     .Type = ex.GetType().ToString(),
                     .Message = ex.Message,
                         .StackTrace = ex.StackTrace
                     },
                 .InnerExceptions = New List(Of ExceptionEntry)()
            }

        ' The chain is stored outermost first. Only InnerException is followed, so for an
        ' AggregateException just its first inner exception and that one's chain appear.
        Dim inner = ex.InnerException
        While inner IsNot Nothing
            logEntry.InnerExceptions.Add(New ExceptionEntry With {
                    .Type = inner.GetType().ToString(),
                        .Message = inner.Message,
                        .StackTrace = inner.StackTrace
                    })
            inner = inner.InnerException
        End While

        Return logEntry
    End Function

    Private Function CreateLogEntryString(message As String, priradexId As String, logType As LogType) As String
        Dim utcNow As DateTime = DateTime.UtcNow
        Dim assembly As Assembly = Assembly.GetEntryAssembly()
        ' Tab-separated fields: product version, upper-case log type in brackets, UTC time,
        ' local time, the ID or "-" when blank, Windows user, then the message. Times use the
        ' current culture's format, and a multi-line message spans several lines.
        Return New StringBuilder().Append(FileVersionInfo.GetVersionInfo(assembly.Location).ProductVersion).Append(vbTab).Append($"[{logType.ToString().ToUpperInvariant()}]").Append(vbTab).Append($"{utcNow} (UTC)").Append(vbTab).Append($"{utcNow.ToLocalTime()} (Local)").Append(vbTab).Append(If(String.IsNullOrWhiteSpace(priradexId), "-", priradexId)).Append(vbTab).Append(WindowsIdentity.GetCurrent().Name).Append(vbTab).Append(message).ToString()
    End Function

#End Region

    ''' <summary>
    ''' Property names become camel-case JSON keys, so renaming one changes the logged format.
    ''' </summary>
    Private Structure LogEntry
        Public Property UtcTime As DateTime
        Public Property LocalTime As DateTime
        Public Property ProductVersion As String
        Public Property UserName As String
        Public Property ErrorId As String
        Public Property Exception As ExceptionEntry
        Public Property InnerExceptions As List(Of ExceptionEntry)
    End Structure

    Private Structure ExceptionEntry
        Public Property Type As String
        Public Property Message As String
        Public Property StackTrace As String
    End Structure

#Region "Win32"

    Private Class Win32
        Friend Const EVENTLOG_ERROR_TYPE As UInt16 = &H1US


        'RegisterEventSource Function
        '   http://msdn.microsoft.com/en-us/library/windows/desktop/aa363678%28v=vs.85%29.aspx
        '   <param name="uncServerName">
        '       [in, optional] Pointer to a null-terminated string containing the Universal Naming Convention (UNC) 
        '       path of the server on which this function should be executed, or NULL if the local computer is meant. 
        '       In the Microsoft Win32 environment, the strings must begin with "\\server" and can be followed by 
        '       additional characters as specified by the UNC protocol.
        '   </param>
        '   <param name="sourceName">
        '       [in] Pointer to a null-terminated string containing the name of the module that uses the registered 
        '       handle when logging an event. This name should correspond to a subkey name in one of the keys in 
        '       the event logging registry. For more information, see Event Identifiers and Message Files. This string 
        '       is stored in the Source field of the Event Log entry. If the string specified by the lpSourceName 
        '       parameter cannot be found in the registry key for the specified log file, it is stored as the Source 
        '       and the event is logged in the System log.
        '   </param>
        '
        'If the function succeeds, the return value is a handle to the event log. If the function fails, the return 
        'value is NULL. To get extended error information, call GetLastError.
        <DllImport("advapi32.dll", EntryPoint:="RegisterEventSource", CharSet:=CharSet.Unicode, SetLastError:=True)>
        Friend Shared Function RegisterEventSource(ByVal uncServerName As IntPtr, ByVal sourceName As String) As IntPtr
        End Function

        'DeregisterEventSource Function
        'http://msdn.microsoft.com/en-us/library/windows/desktop/aa363642%28v=vs.85%29.aspx
        '
        '<param name="handle">
        '  [in, out] Handle to the event log, returned by the RegisterEventSource or OpenEventLog function. This 
        '  handle is closed and no longer valid after the call to the DeregisterEventSource function. Do not 
        '  attempt to retrieve additional information about the eventlog using this handle; do not set security on 
        '  the eventlog using this handle.
        '</param>
        '
        'If the function succeeds, the return value is nonzero. If the function fails, the return value is zero. 
        'To get extended error information, call GetLastError.
        <DllImport("advapi32.dll", EntryPoint:="DeregisterEventSource", CharSet:=CharSet.Unicode, SetLastError:=True)>
        Friend Shared Function DeregisterEventSource(ByVal handle As IntPtr) As Boolean
        End Function

        'ReportEvent Function
        'http://msdn.microsoft.com/en-us/library/windows/desktop/aa363679%28v=vs.85%29.aspx
        '
        '<param name="handle">
        '  [in] Handle to the event log, returned by the RegisterEventSource or OpenEventLog function. The event 
        '  log handle must have the EVENTLOG_WRITE_ACCESS access right. If this parameter is NULL, the 
        '  application log on the local computer is used.
        '</param>
        '<param name="type">
        '  [in] Type of event to log. The following event types are written to the event log to distinguish 
        '  successes, failures, and significant events.
        '</param>
        '<param name="category">
        '  [in] Event source-specific category. This category can specifed by the event source. If the event source 
        '  does not provide event categories, this value is zero.
        '</param>
        '<param name="eventID">
        '  [in] Event source-specific value. An event source logs an event by calling this function to specify the 
        '  eventID, which indicates a particular event description (defined in the event source message-text file), 
        '  together with the category and other event data specified in the parameters of this function. The event 
        '  identifier has a certain format described in Event Identifiers.
        '</param>
        '<param name="userSID">
        '  [in, optional] Pointer to the SID of the user that generated the event. Functions for obtaining this SID 
        '  include LookupAccountName. Can be NULL; if lpUserSid is NULL, the current user's SID is used.
        '</param>
        '<param name="wStrings">
        '  [in] Number of insertion strings to be merged into the eventmessage text. The insertion strings are 
        '  stored as an array in the lpStrings parameter. If 0 is specified, lpStrings should be NULL.
        '</param>
        '<param name="dataSize">
        '  [in] Number of bytes of binary data passed in the lpRawData parameter. If 0 is specified, the lpRawData 
        '  parameter is ignored.
        '</param>
        '<param name="strings">
        '  [in, optional] Pointer to a variable containing an array of null-terminated strings that are merged into 
        '  the eventmessage text before it is displayed to the user.
        '</param>
        '<param name="data">
        '  Pointer to a buffer containing the binary data to be placed in the event log entry. This parameter must 
        '  be a pointer to a buffer of raw data bytes. If this parameter is NULL, or the dwDataSize parameter is 
        '  zero, no data is placed. This data is specified by the source module and has an event-specific format.
        '</param>
        '
        'If the function succeeds, the return value is nonzero. If the function fails, the return value is zero. 
        'To get extended error information, call GetLastError.
        <DllImport("advapi32.dll", EntryPoint:="ReportEvent", CharSet:=CharSet.Unicode, SetLastError:=True)>
        Friend Shared Function ReportEvent(ByVal handle As IntPtr, ByVal type As UInt16, ByVal category As UInt16, _
                                    ByVal eventId As UInt32, ByVal usid As IntPtr, ByVal wStrings As UInt16, _
                                    ByVal dataSize As UInt32, ByVal strings() As String, ByVal data As Byte) As Int32
        End Function

    End Class
#End Region

End Class
