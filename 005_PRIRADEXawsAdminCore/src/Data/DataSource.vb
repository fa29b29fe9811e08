' Gives the process one shared data store and runs its startup checks. GetDataSource creates the
' single DataSource, which takes its IDataProvider from Provider. Open then initializes the
' provider. It turns known XmlException and UnauthorizedAccessException cases into calls to
' caller-supplied handlers, passing event-args objects whose Cancel flag the handler may set.
' After that, Open checks the stored versions. Most other members simply forward to the provider,
' so Open is meant to run before data work. Close only resets the shared open flag, so Open can be
' run again.
Option Strict Off


Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Encryption
Imports PRIRADEX.Utils.ExceptionHandling
Imports System.IO
Imports PRIRADEX.aws.Admin.Core.Data.XMLSchema_0_1_0_1.Elements
Imports PRIRADEX.aws.Admin.Core.Utils.Extensions
Imports System.Security.Cryptography
Imports PRIRADEX.aws.Admin.Core.Data.Delegates
Imports System.ServiceModel
Imports PRIRADEX.aws.Admin.Core.Configuration.Client
Imports PRIRADEX.aws.Admin.Core.Data.Xml

Namespace Data
    Public Class DataSource

        ''' <summary>
        ''' Process-wide instance, created once by GetDataSource. Close never clears it, so one
        ''' instance lives for the life of the process.
        ''' </summary>
        Private Shared _dataSource As DataSource
        ''' <summary>
        ''' Shared open flag. Open sets it and Close resets it. While it is True, Open returns at
        ''' once.
        ''' </summary>
        Private Shared _isOpen As Boolean

        Public ReadOnly Property ProviderType As Provider.ProviderType
            Get
                Return _provider.Type
            End Get
        End Property
        ''' <summary>
        ''' Comes from Provider.GetProvider, which caches its own shared provider. Any DataSource
        ''' therefore works through that same provider object.
        ''' </summary>
        Private ReadOnly _provider As IDataProvider

        Public Shared ReadOnly Property Current As DataSource
            Get
                Return _dataSource
            End Get
        End Property
        Public Shared ReadOnly Property IsOpen As Boolean
            Get
                Return _isOpen
            End Get
        End Property
        Public ReadOnly Property LastChange As String
            Get
                Return _provider.LastChange
            End Get
        End Property

        ''' <summary>
        ''' Private, so instances can only come from GetDataSource.
        ''' </summary>
        Private Sub New(ByVal type As Provider.ProviderType)
            _provider = Provider.GetProvider(type)
        End Sub
        ''' <summary>
        ''' The type is only used on the first call. Later calls return the existing instance
        ''' whatever type they pass.
        ''' </summary>
        Public Shared Function GetDataSource(ByVal type As Provider.ProviderType) As DataSource
            If _dataSource Is Nothing Then
                _dataSource = New DataSource(type)
            End If

            Return _dataSource
        End Function

        Public Function Open(ByVal isAdminMode As Boolean, ByVal unavailable As UnavailableDataSourceDelegate, ByVal locked As LockedDataSourceDelegate, ByVal restore As CorruptDataSourceDelegate, ByVal update As ObsoleteDataSourceDelegate, ByVal inaccessible As InaccessibleDataSourceDelegate, ByVal unlockRequest As UnlockRequestReceivedDelegate) As Boolean
            ' Once open, the store is not initialized again and none of the handlers run. Close
            ' resets this flag.
            If IsOpen Then Return True

            ' Only Xml has an open path. Any other type leaves the store closed and calls no
            ' handler.
            Select Case _provider.Type
                Case Provider.ProviderType.Xml : _isOpen = OpenXmlDataSource(isAdminMode, unavailable, locked, restore, update, inaccessible, unlockRequest)
                Case Else : _isOpen = False
            End Select

            Return IsOpen
        End Function
        Public Sub RequestUnlock(ByVal timeout As Integer, ByVal completed As UnlockRequestCreationCompletedDelegate, ByVal progress As UnlockRequestProgressChangedDelegate)
            _provider.RequestUnlock(timeout, completed, progress)
        End Sub
        Public Sub RegisterForDataChanges(ByVal dataChangedDelegate As PRIRADEX.aws.Admin.Core.Data.Delegates.DataChangedDelegate)
            _provider.RegisterForDataChanges(dataChangedDelegate)
        End Sub
        ''' <summary>
        ''' Keeps both the instance and the provider, so a later Open runs the whole initialization
        ''' and its handler logic again.
        ''' </summary>
        Public Sub Close()
            If _provider IsNot Nothing Then _provider.ReleaseResources()
            _isOpen = False
        End Sub

        ''' <summary>
        ''' Only Create wraps a failure. Any exception becomes a DataSourceException carrying the
        ''' provider location and the original as inner exception. The other forwarding members let
        ''' provider exceptions pass unchanged.
        ''' </summary>
        Public Sub Create()
            Try
                _provider.Create()
            Catch ex As Exception
                Throw New DataSourceException(DataSourceException.ExMsg.CreationFailed, "5F89", ErrorSeverity.Highest, {_provider.GetLocation()}, ex)
            End Try
        End Sub
        Public Sub Update()
            _provider.Update()
        End Sub
        Public Sub Restore(ByVal backup As DataSourceBackup)
            _provider.Restore(backup)
        End Sub
        Public Sub Backup(ByVal backupTarget As DataSourceBackup)
            _provider.Backup(backupTarget)
        End Sub

        ''' <summary>
        ''' Guards against a missing provider by returning an empty string instead of throwing.
        ''' </summary>
        Public Function GetLocation() As String
            If _provider IsNot Nothing Then
                Return _provider.GetLocation()
            End If

            Return String.Empty
        End Function

        Public Sub StartExternalRecipientSubmissionTransaction()
            _provider.StartExternalRecipientSubmissionTransaction()
        End Sub
        Public Sub StopExternalRecipientSubmissionTransaction()
            _provider.StopExternalRecipientSubmissionTransaction()
        End Sub

        ''' <summary>
        ''' No transaction state is kept here. Pairing each BeginTransaction with a Commit or
        ''' Rollback is up to the caller.
        ''' </summary>
        Public Sub BeginTransaction()
            _provider.BeginTransaction()
        End Sub
        Public Sub CommitTransaction()
            _provider.CommitTransaction()
        End Sub
        Public Sub RollbackTransaction()
            _provider.RollbackTransaction()
        End Sub
        Public Sub CheckHealth()
            _provider.CheckHealth()
        End Sub

        ''' <summary>
        ''' Returns True only when initialization succeeded, or when the missing-file handler did
        ''' not cancel, and the version step was not cancelled. The handler for each reached case
        ''' must be non-null. Only unlockRequest is checked before use.
        ''' </summary>
        Private Function OpenXmlDataSource(ByVal isAdminMode As Boolean, ByVal unavailable As UnavailableDataSourceDelegate, ByVal locked As LockedDataSourceDelegate, ByVal restore As CorruptDataSourceDelegate, ByVal update As ObsoleteDataSourceDelegate, ByVal inaccessible As InaccessibleDataSourceDelegate, ByVal unlockRequest As UnlockRequestReceivedDelegate) As Boolean
            Try
                _provider.Initialize(isAdminMode)

                ' This call is inside the Try, so an XmlException it raises goes through the same
                ' mapping as one from Initialize.
                If unlockRequest IsNot Nothing Then _provider.RegisterForUnlockRequests(unlockRequest)
            Catch xe As XmlException
                ' Missing file: the handler gets DataSourceDoesNotExist and CanCreateDataSource
                ' both True. IsBackupAvailable is True when the history has any entry, and
                ' LatestBackup is the first entry, or Nothing when the history is empty. If the
                ' handler leaves Cancel False, execution leaves the Catch and the version checks
                ' below run against the provider as the handler left it.
                If xe.MessageID = XmlException.ExMsg.FileNotFound Then
                    Dim backupHistory As List(Of DataSourceBackup) = _provider.GetBackupHistory()
                    Dim dsue As New UnavailableDataSourceEventArgs(Me, True, True, _provider.GetLocation, backupHistory.Count > 0, backupHistory.FirstOrDefault)

                    unavailable(dsue)

                    If dsue.Cancel Then
                        Return False
                    End If
                ElseIf xe.MessageID = XmlException.ExMsg.XmlLoadException Then
                    Dim backupHistory = _provider.GetBackupHistory()
                    Dim ea As New CorruptDataSourceEventArgs(Me, backupHistory.Count > 0, True, backupHistory.FirstOrDefault)

                    restore(ea)

                    Return False
                ElseIf xe.MessageID = XmlException.ExMsg.FileLockedByAdminProcess Then
                    ' Relies on the exception carrying the list of locking users as its first info
                    ' object. Any other type there makes DirectCast throw.
                    Dim lockedBy As List(Of UserInformation) = DirectCast(xe.InfoObjects(0), List(Of UserInformation))
                    Dim ea As New LockedDataSourceEventArgs(Me, True, xe, lockedBy)

                    locked(ea)

                    Return False
                ElseIf xe.MessageID = XmlException.ExMsg.FileLockedByUnknownProcess Then
                    Dim ea As New LockedDataSourceEventArgs(Me, False, xe)

                    locked(ea)

                    Return False
                Else
                    ' Any other message ID is rethrown with its original stack trace. No handler
                    ' is called.
                    Throw
                End If
            Catch uae As UnauthorizedAccessException
                Dim ea As New InaccessibleDataSourceEventArgs(Me, uae)

                inaccessible(ea)

                Return False
            End Try

            ' Both values are read before branching, because each branch needs the stored
            ' application information.
            Dim dataSourceVersionComparisonResult = _provider.IsValidDataSourceVersion()
            Dim appInfoInDb = _provider.GetStartupApplicationInformation()

            If dataSourceVersionComparisonResult <> VersionComparison.Equal Then
                Dim appInfoInCode = ApplicationInformation.LoadCurrentApplicationInformation()
                ' A client update is flagged if any one of the desktop, mobile or web-client
                ' checks reports one. OrElse stops at the first that does.
                Dim clientUpdateNecessary = appInfoInDb.IsDesktopClientUpdateRequired(appInfoInCode.MessageDatabaseVersionDesktopClient) OrElse appInfoInDb.IsMobileClientUpdateRequired(appInfoInCode.MessageDatabaseVersionMobileClient) OrElse appInfoInDb.IsWebClientUpdateRequired(appInfoInCode.MessageDatabaseVersionDesktopRemarksWebClient, appInfoInCode.MessageDatabaseVersionMobileRemarksWebClient)
                ' IsUpdatePossible is True only for a LessThan result. For example, GreaterThan
                ' reaches the handler with IsUpdatePossible False.
                Dim ea As New ObsoleteDataSourceEventArgs(Me, dataSourceVersionComparisonResult = VersionComparison.LessThan, dataSourceVersionComparisonResult, clientUpdateNecessary, _provider.GetCurrentDataSourceVersion)

                update(ea)

                If ea.Cancel Then
                    Return False
                End If

                ' Runs only when the handler did not cancel, so the stored application information
                ' is rewritten after the version mismatch has been handled.
                _provider.UpdateApplicationInformation()
            Else
                Dim appInfoInCode = ApplicationInformation.LoadCurrentApplicationInformation()

                ' With matching store versions, the stored information is rewritten only when the
                ' running application is newer. For example, code 2.1 against stored 2.0 writes,
                ' while equal or older code leaves it unchanged.
                If appInfoInCode.ApplicationVersion.CompareTo(appInfoInDb.ApplicationVersion) > 0 Then
                    _provider.UpdateApplicationInformation()
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' Handler signatures for the cases Open maps. Each handler receives the args object and
        ''' may set Cancel where Open reads it.
        ''' </summary>
        Public Delegate Sub CorruptDataSourceDelegate(ByVal e As CorruptDataSourceEventArgs)
        Public Delegate Sub InaccessibleDataSourceDelegate(ByVal e As InaccessibleDataSourceEventArgs)
        Public Delegate Sub LockedDataSourceDelegate(ByVal e As LockedDataSourceEventArgs)
        Public Delegate Sub ObsoleteDataSourceDelegate(ByVal e As ObsoleteDataSourceEventArgs)
        Public Delegate Sub UnavailableDataSourceDelegate(ByVal e As UnavailableDataSourceEventArgs)
    End Class
    
    ''' <summary>
    ''' The Friend constructor means only this assembly can derive concrete backup types. The
    ''' creation date is fixed at construction.
    ''' </summary>
    Public MustInherit Class DataSourceBackup

        Public ReadOnly Property CreationDate As DateTime
            Get
                Return _creationDate
            End Get
        End Property
        Private _creationDate As DateTime

        Friend Sub New(ByVal creationDate As DateTime)
            _creationDate = creationDate
        End Sub

    End Class 

    ''' <summary>
    ''' Passed to the restore handler. OpenXmlDataSource always builds it with CanRestore True and
    ''' ignores Cancel afterwards.
    ''' </summary>
    Public Class CorruptDataSourceEventArgs
        Inherits DataSourceEventArgs


        Public ReadOnly Property IsBackupAvailable As Boolean
            Get
                Return _isBackupAvailable
            End Get
        End Property
        Private _isBackupAvailable As Boolean
        Public ReadOnly Property CanRestore As Boolean
            Get
                Return _canRestore
            End Get
        End Property
        Private _canRestore As Boolean
        Public Readonly Property LatestBackup As DataSourceBackup
            Get
                Return _latestBackup
            End Get
        End Property
        Private _latestBackup As DataSourceBackup

        Friend Sub New(ByVal source As DataSource, ByVal isBackupAvailable As Boolean, ByVal canRestore As Boolean, ByVal latestBackup As DataSourceBackup)
            MyBase.New(source)

            _isBackupAvailable = isBackupAvailable
            _canRestore = canRestore
            _latestBackup = latestBackup
        End Sub

    End Class
    ''' <summary>
    ''' Base for all Open handler args. Cancel starts False, and Open reads it after the handler
    ''' returns only in the missing-file and version cases.
    ''' </summary>
    Public Class DataSourceEventArgs
        Inherits EventArgs

        Public ReadOnly Property DataSource As DataSource
            Get
                Return _dataSource
            End Get
        End Property
        Private _dataSource As DataSource
        Public Property Cancel As Boolean = False

        Friend Sub New(ByVal dataSource As DataSource)
            _dataSource = dataSource
        End Sub

    End Class
    ''' <summary>
    ''' Built in two ways. An admin-process lock includes the locking users, while an
    ''' unknown-process lock leaves that list Nothing. Both carry the triggering exception.
    ''' </summary>
    Public Class LockedDataSourceEventArgs
        Inherits DataSourceEventArgs

        Public ReadOnly Property IsLockedByAdminProcess As Boolean
            Get
                Return _IsLockedByAdminProcess
            End Get
        End Property
        Private _IsLockedByAdminProcess As Boolean

        Public ReadOnly Property Exception As Exception
            Get
                Return _Exception
            End Get
        End Property
        Private _Exception As Exception

        Public ReadOnly Property LockingUsersInformation As List(Of UserInformation)
            Get
                Return _LockingUsersInformation
            End Get
        End Property
        Private _LockingUsersInformation As List(Of UserInformation)

        Friend Sub New(ByVal source As DataSource, ByVal isLockedByAdminProcess As Boolean, ByVal exception As Exception, Optional ByVal lockingUsersInformation As List(Of UserInformation) = Nothing)
            MyBase.New(source)

            _LockingUsersInformation = lockingUsersInformation
            _IsLockedByAdminProcess = isLockedByAdminProcess
            _Exception = exception
        End Sub

    End Class
    ''' <summary>
    ''' Version is the provider's current store version. VersionComparisonResult is never Equal when
    ''' these args are raised from Open.
    ''' </summary>
    Public Class ObsoleteDataSourceEventArgs
        Inherits DataSourceEventArgs

        Public ReadOnly Property IsUpdatePossible As Boolean
            Get
                Return _IsUpdatePossible
            End Get
        End Property
        Private _IsUpdatePossible As Boolean

        Public ReadOnly Property VersionComparisonResult As VersionComparison
            Get
                Return _VersionComparisonResult
            End Get
        End Property
        Private _VersionComparisonResult As VersionComparison

        Public ReadOnly Property Version As String
            Get
                Return _Version
            End Get
        End Property
        Private _Version As String

        Public ReadOnly Property IsClientUpdateRequired As Boolean
            Get
                Return _IsClientUpdateRequired
            End Get
        End Property
        Private _IsClientUpdateRequired As Boolean

        Friend Sub New(ByVal source As DataSource, ByVal isPossible As Boolean, ByVal versionComparisonResult As VersionComparison, ByVal isClientUpdateRequired As Boolean, ByVal version As String)
            MyBase.New(source)

            _IsUpdatePossible = isPossible
            _VersionComparisonResult = versionComparisonResult
            _IsClientUpdateRequired = isClientUpdateRequired
            _Version = version
        End Sub

    End Class
    ''' <summary>
    ''' Raised only for a missing file, so both existence flags are always True when Open builds it.
    ''' DataSourceLocation is the provider's location.
    ''' </summary>
    Public Class UnavailableDataSourceEventArgs
        Inherits DataSourceEventArgs

        Public ReadOnly Property DataSourceDoesNotExist As Boolean
            Get
                Return _dataSourceDoesNotExist
            End Get
        End Property
        Private _dataSourceDoesNotExist As Boolean
        Public ReadOnly Property CanCreateDataSource As Boolean
            Get
                Return _canCreateDataSource
            End Get
        End Property
        Private _canCreateDataSource As Boolean
        Public ReadOnly Property DataSourceLocation As String
            Get
                Return _dataSourceLocation
            End Get
        End Property
        Private _dataSourceLocation As String
        Public ReadOnly Property IsBackupAvailable As Boolean
            Get
                Return _isBackupAvailable
            End Get
        End Property
        Private _isBackupAvailable As Boolean
        Public Readonly Property LatestBackup As DataSourceBackup
            Get
                Return _latestBackup
            End Get
        End Property
        Private _latestBackup As DataSourceBackup

        Friend Sub New(ByVal source As DataSource, ByVal dataSourceDoesNotExist As Boolean, ByVal canCreateDataSource As Boolean, ByVal dataSourceLocation As String, ByVal isBackupAvailable As Boolean, ByVal latestBackup As DataSourceBackup)
            MyBase.New(source)

            _dataSourceDoesNotExist = dataSourceDoesNotExist
            _canCreateDataSource = canCreateDataSource
            _dataSourceLocation = dataSourceLocation
            _isBackupAvailable = isBackupAvailable
            _latestBackup = latestBackup
        End Sub

    End Class

    ''' <summary>
    ''' Creates and caches the one IDataProvider for the process in a shared field.
    ''' </summary>
    Public Class Provider

        Public Enum ProviderType

            Xml

        End Enum

        ''' <summary>
        ''' Never reset here, so the first provider created stays for the process.
        ''' </summary>
        Private Shared _provider As IDataProvider

        ''' <summary>
        ''' The type only matters when no provider exists yet. An unknown type throws a
        ''' DataSourceException, and nothing is cached in that case.
        ''' </summary>
        Friend Shared Function GetProvider(ByVal providerType As ProviderType) As IDataProvider
            If _provider Is Nothing Then
                Select Case providerType
                    Case ProviderType.Xml : _provider = New PRIRADEX.aws.Admin.Core.Data.Xml.XmlDataProvider()
                    Case Else : Throw New DataSourceException(DataSourceException.ExMsg.InvalidProviderType, "0757", ErrorSeverity.Lower, Nothing)
                End Select
            End If

            Return _provider
        End Function
        ''' <summary>
        ''' Throws until GetProvider has created a provider, for example through GetDataSource, so
        ''' callers have to follow that order.
        ''' </summary>
        Friend Shared Function GetCurrentProvider() As IDataProvider
            If _provider Is Nothing Then Throw New DataSourceException(DataSourceException.ExMsg.NoProviderAvailable, "A004", ErrorSeverity.Lower, Nothing)

            Return _provider
        End Function

    End Class

End Namespace
