Imports System.IO
Imports System.Threading
Imports Newtonsoft.Json
Imports PRIRADEX.aws.Admin.Core.Data.Delegates
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling

Namespace Data.Xml
    ''' <summary>
    ''' The file layer: Data.xml in the data folder, the lock file "~Data.xml" (JSON
    ''' LockFileInformation), the unlock request file "~Data.xml.unlock" and the backups
    ''' "Data.xml*.bak". In admin mode the file stays open and locked from Initialize to
    ''' ReleaseResources; otherwise every OpenXmlFile/CloseXmlFileIfNotAdmin pair locks, reads and
    ''' releases it. Pairs may nest; only the outermost one opens and closes the file.
    ''' </summary>
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

        ''' <summary>
        ''' Every other path in this file derives from this name: the lock file is "~Data.xml", the
        ''' unlock request is "~Data.xml.unlock", and backups match "Data.xml*.bak".
        ''' </summary>
        Private Const XML_FILE_NAME As String = "Data.xml"
        Private Const LOCK_FILE_PREFIX As String = "~"
        Private Const UNLOCK_REQUEST_FILE_EXTENSION As String = ".unlock"
        Private Const BACKUP_FILE_EXTENSION As String = ".bak"
        ''' <summary>
        ''' Caps both retry loops. OpenFileStream makes 5 attempts with 400 ms sleeps between them,
        ''' so about 1.6 s pass before it reports who holds the file. OnUnlockRequestFileCreated
        ''' makes 5 reads 100 ms apart.
        ''' </summary>
        Private Const MAX_LOCK_ATTEMPTS As Integer = 5

        ''' <summary>
        ''' Captured by Initialize and reused by Create and Restore. In admin mode
        ''' CloseXmlFileIfNotAdmin never releases the stream, and the lock file marks the lock as
        ''' exclusive.
        ''' </summary>
        Private _isAdminMode As Boolean
        ''' <summary>
        ''' Non-Nothing exactly while this instance holds Data.xml open with write access. Its
        ''' presence is what OpenXmlFile checks to decide whether to open and lock the file.
        ''' </summary>
        Private _fileStream As FileStream
        ''' <summary>
        ''' Nesting counter of OpenXmlFile/CloseXmlFileIfNotAdmin pairs. Only the transition back to
        ''' zero may release the file.
        ''' </summary>
        Private _openCount As Integer
        Private _transactionDepth As Integer
        ''' <summary>
        ''' Deep copy of the document taken at the outermost BeginTransaction. RollbackTransaction
        ''' puts it back as _xmlDoc.
        ''' </summary>
        Private _transactionSnapshot As XDocument
        Private _isTransactionModified As Boolean
        Private _lastChange As String
        ''' <summary>
        ''' UTC write time of Data.xml as last read or written by this instance. CheckHealth
        ''' compares against it to spot writes by other instances.
        ''' </summary>
        Private _lastFileWriteTime As Date
        Private ReadOnly _dataChangedDelegates As New List(Of DataChangedDelegate)
        Private _unlockRequestWatcher As FileSystemWatcher

        Public Sub New()
            ' Every SyncLock in this file uses this object, so it must exist before any other
            ' member runs.
            _dataWriteSyncObject = New Object()
        End Sub

#Region " State "

        Public ReadOnly Property Type As Provider.ProviderType Implements IDataProvider.Type
            Get
                Return Provider.ProviderType.Xml
            End Get
        End Property

        Public ReadOnly Property IsLockRequired As Boolean Implements IDataProvider.IsLockRequired
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' A stamp that changes with every save of this instance and with every change of the file
        ''' by another instance that CheckHealth notices.
        ''' </summary>
        Public ReadOnly Property LastChange As String Implements IDataProvider.LastChange
            Get
                Return _lastChange
            End Get
        End Property

        ''' <summary>
        ''' The data folder: the tenant path (app setting Data_XmlFileLocation, else the program
        ''' folder).
        ''' </summary>
        Public Shared Function GetXmlFilePath() As String
            Return ApplicationSettings.TenantPath
        End Function

        Public Function GetLocation() As String Implements IDataProvider.GetLocation
            Return Path.Combine(GetXmlFilePath(), XML_FILE_NAME)
        End Function

        Private Function GetLockFilePath() As String
            Return Path.Combine(GetXmlFilePath(), LOCK_FILE_PREFIX & XML_FILE_NAME)
        End Function

        Private Function GetUnlockRequestFilePath() As String
            Return GetLockFilePath() & UNLOCK_REQUEST_FILE_EXTENSION
        End Function

        Public Function Exists() As Boolean Implements IDataProvider.Exists
            Try
                Using stream As New FileStream(GetLocation(), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    ' FileShare.ReadWrite is needed because a holder opened the file with write
                    ' access. A narrower share would fail and report False. A missing file,
                    ' unreadable XML or another root name also give False.
                    Return XDocument.Load(stream).Root.Name.LocalName = "root"
                End Using
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes a new, empty Data.xml of the current version and opens it.
        ''' </summary>
        Public Sub Create() Implements IDataProvider.Create
            Directory.CreateDirectory(GetXmlFilePath())
            ' Saved by path before any stream is open, so it would fail while another instance
            ' holds the file.
            CreateBlankXmlDocument().Save(GetLocation())

            ' On a fresh instance _isAdminMode is still False here, so the new file is opened in
            ' the non-admin way.
            Initialize(_isAdminMode)
        End Sub

        Public Sub Initialize(isAdminMode As Boolean) Implements IDataProvider.Initialize
            _isAdminMode = isAdminMode

            ' Checked before ReleaseResources, so a missing file leaves the current stream and
            ' lock untouched.
            If Not File.Exists(GetLocation()) Then
                Throw New XmlException(XmlException.ExMsg.FileNotFound, "B6E1", ErrorSeverity.Higher, New String() {GetLocation()})
            End If

            ' Drops any held stream and resets both counters. The following OpenXmlFile(True)
            ' therefore always opens, locks and reads the file anew.
            ReleaseResources()

            Try
                ' On failure the exception escapes after the Finally, so BackupXmlFile is skipped
                ' and the previous "Data.xml.bak" is not overwritten by an unloadable state.
                OpenXmlFile(True)
            Finally
                CloseXmlFileIfNotAdmin()
            End Try

            ' A document that loaded is kept as the latest backup.
            BackupXmlFile(Nothing)
        End Sub

        Public Sub ReleaseResources() Implements IDataProvider.ReleaseResources
            SyncLock _dataWriteSyncObject
                If _unlockRequestWatcher IsNot Nothing Then
                    ' Events are switched off before Dispose, so no unlock request callback starts
                    ' during teardown.
                    _unlockRequestWatcher.EnableRaisingEvents = False
                    _unlockRequestWatcher.Dispose()
                    _unlockRequestWatcher = Nothing
                End If

                CloseFileStream()
                ' Counters are forced to zero even if callers still hold open pairs. Their later
                ' Close calls are harmless because CloseXmlFileIfNotAdmin never lets the count
                ' drop below zero.
                _openCount = 0
                _transactionDepth = 0
            End SyncLock
        End Sub

        ''' <summary>
        ''' Throws when the data file is gone; calls the data-changed delegates when another instance
        ''' has written the file since this one last read or wrote it.
        ''' </summary>
        Public Sub CheckHealth() Implements IDataProvider.CheckHealth
            If Not File.Exists(GetLocation()) Then
                Throw New XmlException(XmlException.ExMsg.FileNotFound, "C3E5", ErrorSeverity.Higher, New String() {GetLocation()})
            End If

            Dim isChanged As Boolean
            SyncLock _dataWriteSyncObject
                ' Saves by this instance update _lastFileWriteTime in WriteXmlDocument, so they
                ' are not reported here. The document is not reloaded; only the stamp changes and
                ' the delegates are told.
                Dim writeTime As Date = File.GetLastWriteTimeUtc(GetLocation())
                If writeTime <> _lastFileWriteTime Then
                    _lastFileWriteTime = writeTime
                    _lastChange = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
                    isChanged = True
                End If
            End SyncLock

            If isChanged Then
                ' The list is copied and the delegates run outside the lock, so a delegate may
                ' register another delegate or call back into the provider.
                For Each dataChanged In _dataChangedDelegates.ToList()
                    dataChanged(EventArgs.Empty)
                Next
            End If
        End Sub

        Public Sub RegisterForDataChanges(dataChangedDelegate As DataChangedDelegate) Implements IDataProvider.RegisterForDataChanges
            ' Nothing is ignored. Registering the same delegate twice makes it run twice per
            ' change.
            If dataChangedDelegate IsNot Nothing Then _dataChangedDelegates.Add(dataChangedDelegate)
        End Sub

#End Region

#Region " File "

        ''' <summary>
        ''' Opens (locks) and reads the data file unless an enclosing call already did; in admin mode
        ''' the file stays open, and reload forces the document to be read again.
        ''' </summary>
        Private Sub OpenXmlFile(reload As Boolean)
            SyncLock _dataWriteSyncObject
                ' Incremented before any step that can throw. Callers therefore put OpenXmlFile
                ' inside Try, so their Finally CloseXmlFileIfNotAdmin balances the count even when
                ' opening fails.
                _openCount += 1

                If _fileStream Is Nothing Then
                    ' The order matters: the stream is the real lock, so the lock file is written
                    ' only after it is held, and reading uses that same stream.
                    _fileStream = OpenFileStream()
                    WriteLockFile()
                    LoadXmlDocument()
                ElseIf _openCount = 1 AndAlso (reload OrElse _xmlDoc Is Nothing) Then
                    LoadXmlDocument()
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' Ends an OpenXmlFile call; the outermost one releases the file unless in admin mode or
        ''' inside a transaction. The last document read stays in memory.
        ''' </summary>
        Private Sub CloseXmlFileIfNotAdmin()
            SyncLock _dataWriteSyncObject
                ' Clamped at zero so extra closes after ReleaseResources or a failed open cannot
                ' make the counter negative.
                If _openCount > 0 Then _openCount -= 1

                ' Inside a transaction the file stays open even at count zero. CommitTransaction
                ' and RollbackTransaction release it later.
                If _openCount = 0 AndAlso _transactionDepth = 0 AndAlso Not _isAdminMode Then
                    CloseFileStream()
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' Writes the document; inside a transaction the write waits for the commit.
        ''' </summary>
        Private Sub SaveXmlFile()
            SyncLock _dataWriteSyncObject
                If _transactionDepth > 0 Then
                    ' Only the flag is set. CommitTransaction writes once if any save happened
                    ' since the outermost begin.
                    _isTransactionModified = True
                Else
                    WriteXmlDocument()
                End If
            End SyncLock
        End Sub

        Private Sub WriteXmlDocument()
            Try
                ' The file is truncated first, so a shorter document leaves no trailing bytes of
                ' the old one. SetLength also pulls the position back to zero, so Save writes from
                ' the start.
                _fileStream.SetLength(0)
                _xmlDoc.Save(_fileStream)
                ' Flush(True) pushes the data to disk before the write time is read back.
                _fileStream.Flush(True)
            Catch ex As Exception
                Throw New XmlException(XmlException.ExMsg.FileSaveException, "4E66", ErrorSeverity.Highest, New String() {GetLocation()}, ex)
            End Try

            ' Recording this instance's own write time keeps CheckHealth from treating this save
            ' as a foreign change.
            _lastFileWriteTime = File.GetLastWriteTimeUtc(GetLocation())
            _lastChange = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
        End Sub

        Private Sub LoadXmlDocument()
            Try
                ' Earlier reads or writes leave the position at the end, so it is rewound first.
                ' CloseInput = False keeps the shared stream open when the reader is disposed.
                _fileStream.Position = 0
                Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(_fileStream, New System.Xml.XmlReaderSettings With {.CloseInput = False})
                    _xmlDoc = XDocument.Load(reader)
                End Using
            Catch ex As Exception
                ' A file that cannot be read is released, so that it can be restored.
                CloseFileStream()
                Throw New XmlException(XmlException.ExMsg.XmlLoadException, "A634", ErrorSeverity.Highest, New String() {GetLocation()}, ex)
            End Try

            _lastFileWriteTime = File.GetLastWriteTimeUtc(GetLocation())
            ' Set only once. Later reloads keep the stamp, and it changes on saves or when
            ' CheckHealth notices a foreign write.
            If _lastChange Is Nothing Then _lastChange = XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()
        End Sub

        ''' <summary>
        ''' Opens the data file for writing while others may only read it. A file held by another
        ''' process is tried again a few times; then the lock file tells who holds it.
        ''' </summary>
        Private Function OpenFileStream() As FileStream
            ' Counts attempts so only the fifth consecutive IOException gives up.
            Dim attempt As Integer = 0
            Do
                attempt += 1
                Try
                    ' FileShare.Read lets Exists and other readers read the file while this
                    ' instance holds it for writing.
                    Return New FileStream(GetLocation(), FileMode.Open, FileAccess.ReadWrite, FileShare.Read)
                Catch ex As FileNotFoundException
                    Throw New XmlException(XmlException.ExMsg.FileNotFound, "B6E2", ErrorSeverity.Higher, New String() {GetLocation()}, ex)
                Catch ex As IOException
                    If attempt >= MAX_LOCK_ATTEMPTS Then
                        ' The lock file is consulted only after the last attempt, to name the
                        ' holder in the exception.
                        Dim info As LockInfo = TryGetLockInfo()
                        If IsExclusiveLockByKnownProcess(info) Then
                            Throw New XmlException(XmlException.ExMsg.FileLockedByAdminProcess, "CC5F", ErrorSeverity.Higher, New Object() {New List(Of UserInformation) From {GetLockUserInformation(info)}}, ex)
                        Else
                            Throw New XmlException(XmlException.ExMsg.FileLockedByUnknownProcess, "CA7C", ErrorSeverity.Higher, ex)
                        End If
                    End If
                End Try
                ' Reached only after an IOException that was not the last one. Success returns,
                ' and other exceptions propagate unretried.
                Thread.Sleep(400)
            Loop
        End Function

        Private Sub CloseFileStream()
            If _fileStream IsNot Nothing Then
                ' The lock file is deleted only when this instance actually had the stream. An
                ' instance that never opened the file does not remove another instance's lock
                ' file.
                _fileStream.Dispose()
                _fileStream = Nothing
                RemoveLockFile()
            End If
        End Sub

        Private Shared Function GetCurrentUserInformation() As UserInformation
            Return New UserInformation With {.UserName = Environment.UserName,
                                             .MachineName = Environment.MachineName,
                                             .ProcessId = Process.GetCurrentProcess().Id}
        End Function

        ''' <summary>
        ''' Failures are ignored: the data file itself is the lock, the lock file only tells who
        ''' holds it.
        ''' </summary>
        Private Sub WriteLockFile()
            Try
                ' IsExclusiveLock mirrors admin mode, which is the case where the file stays
                ' locked for the whole session.
                Dim info As New LockFileInformation With {.UserInformation = GetCurrentUserInformation(), .IsExclusiveLock = _isAdminMode}
                File.WriteAllText(GetLockFilePath(), JsonConvert.SerializeObject(info))
                ' Marked hidden in addition to the "~" prefix.
                File.SetAttributes(GetLockFilePath(), File.GetAttributes(GetLockFilePath()) Or FileAttributes.Hidden)
            Catch
            End Try
        End Sub

        Private Sub RemoveLockFile()
            Try
                File.Delete(GetLockFilePath())
            Catch
            End Try
        End Sub

        Private Function TryGetLockInfo() As LockInfo
            ' Starts as unknown, so a missing, unreadable or empty lock file leaves it unknown.
            Dim info As New LockInfo With {.IsLockedByUnknownProcess = True}
            Try
                info.Information = JsonConvert.DeserializeObject(Of LockFileInformation)(File.ReadAllText(GetLockFilePath()))
                ' A file that parses but carries no user information also counts as unknown.
                info.IsLockedByUnknownProcess = (info.Information Is Nothing OrElse info.Information.UserInformation Is Nothing)
            Catch
            End Try
            Return info
        End Function

#End Region

#Region " Transactions "

        ''' <summary>
        ''' Keeps the file open and defers every save until the outermost commit; a rollback returns
        ''' to the document as it was at the outermost begin.
        ''' </summary>
        Public Sub BeginTransaction() Implements IDataProvider.BeginTransaction
            SyncLock _dataWriteSyncObject
                Try
                    ' Opening before the depth increment lets the Finally CloseXmlFileIfNotAdmin
                    ' see depth greater than zero and keep the stream open for the whole
                    ' transaction.
                    OpenXmlFile(False)
                    If _transactionDepth = 0 Then
                        ' Only the outermost begin takes the snapshot. Nested begins share it, and
                        ' so does the modified flag.
                        _transactionSnapshot = New XDocument(_xmlDoc)
                        _isTransactionModified = False
                    End If
                    _transactionDepth += 1
                Finally
                    CloseXmlFileIfNotAdmin()
                End Try
            End SyncLock
        End Sub

        Public Sub CommitTransaction() Implements IDataProvider.CommitTransaction
            SyncLock _dataWriteSyncObject
                ' Commit without a matching begin is a no-op.
                If _transactionDepth = 0 Then Return
                _transactionDepth -= 1
                If _transactionDepth = 0 Then
                    Try
                        ' Only the outermost commit writes, and only if a save was deferred. A
                        ' transaction that saved nothing leaves the file untouched.
                        If _isTransactionModified Then WriteXmlDocument()
                    Finally
                        _transactionSnapshot = Nothing
                        ' Paired with the next call's decrement, so the count nets to zero. For
                        ' example, with _openCount 0 it goes to 1 and back to 0, and the stream is
                        ' released unless in admin mode or other opens remain.
                        _openCount += 1
                        CloseXmlFileIfNotAdmin()
                    End Try
                End If
            End SyncLock
        End Sub

        Public Sub RollbackTransaction() Implements IDataProvider.RollbackTransaction
            SyncLock _dataWriteSyncObject
                If _transactionDepth = 0 Then Return
                _transactionDepth -= 1
                If _transactionDepth = 0 Then
                    ' Nothing reached the disk during the transaction, so restoring the in-memory
                    ' snapshot is enough to undo it.
                    _xmlDoc = _transactionSnapshot
                    _transactionSnapshot = Nothing
                    ' Same balancing increment as in CommitTransaction, so the file is released at
                    ' the end of the outermost rollback.
                    _openCount += 1
                    CloseXmlFileIfNotAdmin()
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' While external recipients are notified, the data file stays open and the program may not
        ''' shut down.
        ''' </summary>
        Public Sub StartExternalRecipientSubmissionTransaction() Implements IDataProvider.StartExternalRecipientSubmissionTransaction
            ' Shutdown is blocked before the open. If opening throws, Stop clears the flag again
            ' and the exception is rethrown.
            ApplicationSettings.IsShutdownBlocked = True
            Try
                ' No matching close here: the raised _openCount keeps the file open until
                ' StopExternalRecipientSubmissionTransaction.
                OpenXmlFile(False)
            Catch
                StopExternalRecipientSubmissionTransaction()
                Throw
            End Try
        End Sub

        Public Sub StopExternalRecipientSubmissionTransaction() Implements IDataProvider.StopExternalRecipientSubmissionTransaction
            Try
                ' The Finally clears the shutdown block even if releasing the file throws.
                CloseXmlFileIfNotAdmin()
            Finally
                ApplicationSettings.IsShutdownBlocked = False
            End Try
        End Sub

#End Region

#Region " Backup "

        ''' <summary>
        ''' Saves the loaded document next to the data file: "Data.xml.bak" on every open, or
        ''' "Data.xml.v{version}.bak" before an upgrade from that version.
        ''' </summary>
        Private Sub BackupXmlFile(version As String)
            ' For example, version "3.2" gives "Data.xml.v3.2.bak" next to the data file, and
            ' Nothing or "" gives "Data.xml.bak", which each Initialize overwrites.
            Dim fileName As String = GetLocation() & If(String.IsNullOrEmpty(version), String.Empty, ".v" & version) & BACKUP_FILE_EXTENSION
            SyncLock _dataWriteSyncObject
                ' Uses the loaded _xmlDoc, so it must run after a successful load.
                _xmlDoc.Save(fileName)
            End SyncLock
        End Sub

        ''' <summary>
        ''' The newest backup comes first.
        ''' </summary>
        Public Function GetBackupHistory() As List(Of DataSourceBackup) Implements IDataProvider.GetBackupHistory
            If Not Directory.Exists(GetXmlFilePath()) Then Return New List(Of DataSourceBackup)

            ' The "Data.xml*.bak" pattern picks up both the plain backup and the versioned ones.
            ' They are ordered by local last write time.
            Return (From fileName In Directory.GetFiles(GetXmlFilePath(), XML_FILE_NAME & "*" & BACKUP_FILE_EXTENSION)
                    Let info = New FileInfo(fileName)
                    Order By info.LastWriteTime Descending
                    Select CType(New XmlDataSourceBackup(info.LastWriteTime, info.FullName), DataSourceBackup)).ToList()
        End Function

        Public Function IsBackupAvailable() As Boolean Implements IDataProvider.IsBackupAvailable
            Return GetBackupHistory().Count > 0
        End Function

        Public Sub Backup(backupTarget As DataSourceBackup) Implements IDataProvider.Backup
            Try
                OpenXmlFile(False)
                ' DirectCast throws InvalidCastException when the target is not an
                ' XmlDataSourceBackup.
                _xmlDoc.Save(DirectCast(backupTarget, XmlDataSourceBackup).FileName)
            Finally
                CloseXmlFileIfNotAdmin()
            End Try
        End Sub

        ''' <summary>
        ''' Replaces the data file with a copy of the backup and opens it again; the backup stays.
        ''' </summary>
        Public Sub Restore(backup As DataSourceBackup) Implements IDataProvider.Restore
            Dim fileName As String = DirectCast(backup, XmlDataSourceBackup).FileName
            ' Checked before releasing anything, so a missing backup leaves the open file as it
            ' was.
            If Not File.Exists(fileName) Then
                Throw New XmlException(XmlException.ExMsg.FileNotFound, "C5B4", ErrorSeverity.Higher, New String() {fileName})
            End If

            ' The own stream must be released first, because FileShare.Read would block
            ' overwriting Data.xml.
            ReleaseResources()
            ' Overwrites the data file while another instance holding it would make the copy fail.
            File.Copy(fileName, GetLocation(), True)

            ' Reopens with the mode in use, reads the restored data and rewrites "Data.xml.bak"
            ' from it.
            Initialize(_isAdminMode)
        End Sub

#End Region

#Region " Unlock Requests "

        ''' <summary>
        ''' Asks the admin instance that holds the lock to release it: writes the unlock request file
        ''' and waits up to timeout seconds for the lock file to disappear.
        ''' </summary>
        Public Sub RequestUnlock(timeout As Integer, completed As UnlockRequestCreationCompletedDelegate, progress As UnlockRequestProgressChangedDelegate) Implements IDataProvider.RequestUnlock
            ' The path is resolved on the calling thread before the worker starts.
            Dim params As New UnlockRequestCreationThreadParams With {.Timeout = timeout, .UnlockFilePath = GetUnlockRequestFilePath()}
            ' A background thread does not keep the process alive while it waits.
            Dim requestThread As New Thread(Sub() CreateUnlockRequest(params, completed, progress)) With {.IsBackground = True}
            requestThread.Start()
        End Sub

        Private Sub CreateUnlockRequest(params As UnlockRequestCreationThreadParams, completed As UnlockRequestCreationCompletedDelegate, progress As UnlockRequestProgressChangedDelegate)
            Dim result As UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult
            Dim isRequestWritten As Boolean = False
            Try
                ' No lock file means nobody to ask. An existing request file means another request
                ' is still pending, and this call leaves that file alone.
                If Not File.Exists(GetLockFilePath()) Then
                    result = UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.NoLockFileExisting
                ElseIf File.Exists(params.UnlockFilePath) Then
                    result = UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.PendingRequestExisting
                Else
                    File.WriteAllText(params.UnlockFilePath, JsonConvert.SerializeObject(GetCurrentUserInformation()))
                    isRequestWritten = True

                    result = UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.Timeout
                    ' Runs from 0 to Timeout inclusive, with a one-second sleep after each check.
                    ' For example, Timeout 3 makes four checks and ends as Timeout after about 4
                    ' s.
                    For elapsed As Integer = 0 To params.Timeout
                        If Not File.Exists(GetLockFilePath()) Then
                            result = UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.RequestSuccessful
                            Exit For
                        End If

                        If progress IsNot Nothing Then
                            Dim e As New UnlockRequestProgressChangedEventArgs With {.ElapsedTime = elapsed}
                            progress(e)
                            ' Cancel is read after the delegate returns, so the delegate sets it
                            ' to stop waiting.
                            If e.Cancel Then
                                result = UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.UserAborted
                                Exit For
                            End If
                        End If

                        Thread.Sleep(1000)
                    Next
                End If
            Catch
                ' Any exception, including one thrown by the progress delegate, ends with
                ' PendingRequestCheckFailed.
                result = UnlockRequestCreationCompletedEventArgs.UnlockRequestCreationResult.PendingRequestCheckFailed
            Finally
                ' Only a request file written by this call is deleted, whatever the result.
                If isRequestWritten Then
                    Try
                        File.Delete(params.UnlockFilePath)
                    Catch
                    End Try
                End If
            End Try

            ' Runs on the background thread, not on the caller's thread.
            If completed IsNot Nothing Then completed(New UnlockRequestCreationCompletedEventArgs With {.RequestResult = result})
        End Sub

        ''' <summary>
        ''' Watches for unlock request files written by other instances and hands each request to
        ''' the delegate.
        ''' </summary>
        Public Sub RegisterForUnlockRequests(received As UnlockRequestReceivedDelegate) Implements IDataProvider.RegisterForUnlockRequests
            ' Without a delegate, no watcher is created and any existing one stays.
            If received Is Nothing Then Return

            ' The filter is the request file name, so only creation of "~Data.xml.unlock" in the
            ' data folder raises events.
            Dim watcher As New FileSystemWatcher(GetXmlFilePath(), Path.GetFileName(GetUnlockRequestFilePath()))
            ' The handler runs on a thread of the watcher, not on the thread that registered it.
            AddHandler watcher.Created, Sub(sender, e) OnUnlockRequestFileCreated(e.FullPath, received)
            watcher.EnableRaisingEvents = True

            SyncLock _dataWriteSyncObject
                ' A new registration replaces and disposes the previous watcher, so only one is
                ' active at a time.
                If _unlockRequestWatcher IsNot Nothing Then _unlockRequestWatcher.Dispose()
                _unlockRequestWatcher = watcher
            End SyncLock
        End Sub

        Private Sub OnUnlockRequestFileCreated(fileName As String, received As UnlockRequestReceivedDelegate)
            Dim requester As UserInformation = Nothing
            ' The Created event can fire before the requester has finished writing, so reading is
            ' retried up to 5 times, 100 ms apart.
            For attempt As Integer = 1 To MAX_LOCK_ATTEMPTS
                Try
                    requester = JsonConvert.DeserializeObject(Of UserInformation)(File.ReadAllText(fileName))
                    If requester IsNot Nothing Then Exit For
                Catch
                End Try
                Thread.Sleep(100)
            Next

            ' A request that stays unreadable is dropped without calling the delegate.
            If requester IsNot Nothing Then received(New UnlockRequestReceivedEventArgs(requester.UserName, requester.MachineName))
        End Sub

#End Region

#Region " Blank data file "

        ''' <summary>
        ''' Every section the readers and writers expect, at the latest data version.
        ''' </summary>
        Private Shared Function CreateBlankXmlDocument() As XDocument
            ' The root's version attribute is set to the latest known version, so a new file never
            ' needs an upgrade.
            Dim version As Version = XmlFileVersionHistory.Instance.LatestVersion()
            Return New XDocument(
                New XDeclaration("1.0", "utf-8", Nothing),
                <root version=<%= version.ToString() %>>
                    <settings>
                        <applicationInformation/>
                        <externalRecipients/>
                        <email/>
                        <microsoftTeams/>
                        <defaultDirectoryService/>
                        <proxy/>
                        <directoryServices/>
                    </settings>
                    <applicationPool>
                        <applications/>
                        <applicationGroups/>
                    </applicationPool>
                    <addressPool>
                        <addresses/>
                        <addressGroups/>
                    </addressPool>
                    <attributePool>
                        <attributes/>
                        <attributeGroups/>
                    </attributePool>
                    <emailPool>
                        <emailAddresses/>
                        <emailAddressGroups/>
                    </emailPool>
                    <registryPool>
                        <registryEntries/>
                        <registryGroups/>
                    </registryPool>
                    <microsoftTeamsPool>
                        <channels/>
                        <groups/>
                    </microsoftTeamsPool>
                    <remarkGroups/>
                    <impacts/>
                    <exportedExternalFragments/>
                    <remarkTemplates>
                        <templates/>
                    </remarkTemplates>
                    <specialRemarkGroups>
                        <standaloneRemarks/>
                    </specialRemarkGroups>
                    <directoryServiceObjectFavorites/>
                </root>)
        End Function

#End Region

    End Class
End Namespace
