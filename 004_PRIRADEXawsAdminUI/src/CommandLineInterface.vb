' Runs one remark operation given on the command line, then either ends the process with an exit
' code or hands the prepared work to the interactive UI. Execute parses the arguments into
' instance fields, checks the admin permission, opens the XML data source (optionally retrying
' while it is blocked), finds the remark group id among desktop or mobile groups and dispatches
' the action to a matching handler. In FullUI mode the handlers fill NavigationPath,
' ActionParameter and RemarkPropertiesToOverwrite for the UI to finish the change, although
' disabling is stored before that. In ResultUI and Silent mode they store, optionally publish,
' close the data source and report through ShowText. Every failure ends in Execute's catch block,
' which turns the exception type and message id into the process exit code.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Execution
Imports PRIRADEX.aws.Admin.Core.Publish
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.Utils
Imports System.Text
Imports System.Text.RegularExpressions
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' All argument state lives in instance fields and caches such as _identifiers are never reset, so
''' one object is meant to serve a single Execute call; Instance returns a shared object, while the
''' public constructor still allows separate ones.
''' </summary>
Public Class CommandLineInterface
#Region "Declarations"

#Region "Properties"

#Region "Const"

#Region "Relative Time"

    ''' <summary>
    ''' Variable names recognised inside braces in time arguments such as startTime and threshold.
    ''' GetTime matches them with RegexOptions.IgnoreCase, so "{NOW}" works as well. The now
    ''' variable stands for the current time; the others are replaced by the matching part of the
    ''' current local date and time.
    ''' </summary>
    Private Const NowIdentifier As String = "now"
    Private Const YearIdentifier As String = "year"
    Private Const MonthIdentifier As String = "month"
    Private Const DayIdentifier As String = "day"
    Private Const HourIdentifier As String = "hour"
    Private Const MinuteIdentifier As String = "minute"

    ''' <summary>
    ''' GetTime only looks for the per-part variables when both brace characters occur somewhere in
    ''' the value; otherwise the value is parsed as a plain date.
    ''' </summary>
    Private Const VariableIdentifierStart As String = "{"
    Private Const VariableIdentifierEnd As String = "}"

    ''' <summary>
    ''' Optional sign followed by optional digits, with blanks allowed between them, captured as
    ''' group 1. Because the digits are optional, "{now+}" still matches the pattern, but
    ''' ExtractVariableModifierValue then rejects the lone sign.
    ''' </summary>
    Private Const ModifierRegex As String = "([-+]\s*\d*)?"

#End Region

#End Region

#Region "Shared"

#Region "Instance"

    ''' <summary>
    ''' Backing field for Instance, created on first read.
    ''' </summary>
    Private Shared _instance As CommandLineInterface

#End Region

#End Region

#End Region

#Region "Variables"

    ''' <summary>
    ''' Decides whether ShowText and LogError open dialogs. Execute sets it to True for FullUI and
    ''' ResultUI and False for Silent. Until then the default True applies, so an invalid mode value
    ''' is still reported in an error dialog.
    ''' </summary>
    Private _showResult As Boolean = True

    Private _cmdArgs As CommandLineArguments
    ''' <summary>
    ''' Used when no mode argument is given, which lets a call with only unrelated arguments start
    ''' the normal UI.
    ''' </summary>
    Private _applicationMode As Mode = Mode.FullUI
    ''' <summary>
    ''' Only meaningful once Execute has parsed the action argument. A missing action raises an
    ''' error in every case except the plain FullUI start without a remark group.
    ''' </summary>
    Private _action As Actions = Actions.Create

    ''' <summary>
    ''' Values parsed from optional arguments. The has-flags for externalId and origin are True only
    ''' when non-blank text was supplied. The handlers use them to filter existing remarks and to
    ''' build the identifier text in messages.
    ''' </summary>
    Private _hasExternalId As Boolean = False
    Private _hasOrigin As Boolean = False
    ''' <summary>
    ''' When True together with CreateIfNotExisting, an existing remark with the same origin counts
    ''' as a duplicate. It also satisfies the identifier requirement for that action.
    ''' </summary>
    Private _checkOrigin As Boolean = False
    Private _publish As Boolean = False
    ''' <summary>
    ''' Parsed only when publish is True, so any value given without publishing is ignored. The
    ''' default True lets a mobile publication send a push.
    ''' </summary>
    Private _notifyMobileClients As Boolean = True
    Private _externalId As String = Nothing
    Private _origin As String = Nothing
    ''' <summary>
    ''' Nothing when waitIfBlocked is absent, in which case the data source gets one open attempt.
    ''' Zero when the option is present with a blank or zero value, meaning retry with no deadline.
    ''' A positive value is the number of minutes to keep retrying.
    ''' </summary>
    Private _waitIfDataSourceIsBlockedTimeoutDuration As Integer?
    Private _hasTemplateId As Boolean = False
    Private _hasTemplatePath As Boolean = False

    ''' <summary>
    ''' Data source obtained in Execute just before opening; ReleaseAdmin closes it when it is set.
    ''' </summary>
    Private _dataSource As DataSource = Nothing

    ''' <summary>
    ''' Caches filled by the first call to GetCurrentIdentifiers and GetCurrentIdentifiersString and
    ''' never cleared. The flags passed on that first call therefore fix the list and the text for
    ''' the rest of the object's life.
    ''' </summary>
    Private _identifiers As List(Of String) = Nothing
    Private _identifiersString As String = Nothing

    ''' <summary>
    ''' Value handed to Environment.Exit. It is 0 on success, 1 for a generic failure, and otherwise
    ''' the exception class digit placed in front of the message id, as computed in Execute's catch
    ''' block.
    ''' </summary>
    Private _exitCode As Integer = 0
    ''' <summary>
    ''' Set when a DataSourceException is caught. It forces the data source to be closed and the
    ''' process to exit even in FullUI mode.
    ''' </summary>
    Private _hasCriticalError As Boolean = False
    Private _remarkContentType As RemarkContentType = RemarkContentType.Default
    Private _resolveMessageContentType As ResolveMessageContentType = ResolveMessageContentType.Default
    ''' <summary>
    ''' Set by whichever handler parses contenttype. It governs _remarkContentType when creating and
    ''' _resolveMessageContentType when resolving, which works because only one action runs per
    ''' call.
    ''' </summary>
    Private _hasContentType As Boolean = False

#End Region

#End Region

#Region "Construction and Initialization"

    ''' <summary>
    ''' Creates the object on first read and returns that same object on every later read.
    ''' </summary>
    Public Shared ReadOnly Property Instance As CommandLineInterface
        Get
            If (_instance Is Nothing) Then
                _instance = New CommandLineInterface
            End If
            Return _instance
        End Get
    End Property

    Private _navigationPath As String
    ''' <summary>
    ''' Read-once property: the getter returns the stored path and clears it, so a second read
    ''' yields Nothing. Consumers must act on the first value they read. Handlers set it in FullUI
    ''' mode to paths such as "RemarkGroups/&lt;id&gt;/Remarks".
    ''' </summary>
    Public Property NavigationPath As String
        Get
            Dim tempPath As String = _navigationPath
            _navigationPath = Nothing

            Return tempPath
        End Get
        Set(ByVal value As String)
            _navigationPath = value
        End Set
    End Property

    Private _ActionParameter As CommandLineActionParameter
    ''' <summary>
    ''' Payload describing the operation the UI should complete in FullUI mode. Unlike
    ''' NavigationPath, reading it does not clear it.
    ''' </summary>
    Public Property ActionParameter As CommandLineActionParameter
        Get
            Return _ActionParameter
        End Get
        Set(value As CommandLineActionParameter)
            _ActionParameter = value
        End Set
    End Property

    Private _RemarkPropertiesToOverwrite As Dictionary(Of RemarkProperty, Object)
    ''' <summary>
    ''' Property values the UI should apply to the remark named in ActionParameter. The resolve
    ''' handlers add the ResolveMessage entry in FullUI mode.
    ''' </summary>
    Public Property RemarkPropertiesToOverwrite As Dictionary(Of RemarkProperty, Object)
        Get
            Return _RemarkPropertiesToOverwrite
        End Get
        Set(value As Dictionary(Of RemarkProperty, Object))
            _RemarkPropertiesToOverwrite = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the dictionary up front so the resolve handlers can add to it without a null check.
    ''' </summary>
    Public Sub New()
        RemarkPropertiesToOverwrite = New Dictionary(Of RemarkProperty, Object)
    End Sub

#End Region

#Region "Execution"

    ''' <summary>
    ''' Does nothing when no arguments were given, which leaves the UI to start normally. Otherwise
    ''' the method returns only in FullUI mode without a critical error. Every other path ends the
    ''' process through Environment.Exit, so code after the call runs only in FullUI mode.
    ''' </summary>
    Public Sub Execute(cmdArgs As CommandLineArguments)
        If cmdArgs.Any Then
            _cmdArgs = cmdArgs

            ' The full argument list is logged before any validation, so rejected invocations can
            ' still be traced in the log.
            Logger.Instance.Log($"PRIRADEX-aws Admin started with following arguments: {cmdArgs.ToString()}", LogType.Info, LogSource.CommandLineInterface)

            Try
                If cmdArgs.Exists("mode") Then
                    ' The mode is parsed first because it decides both _showResult and whether a
                    ' missing action is acceptable.
                    If Not cmdArgs.GetValue("mode").TryParseSecure(_applicationMode, True) Then
                        Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                                       "DE11",
                                                       New ArgumentException($"The specified value for '{"mode"}' is invalid."))
                    End If
                End If
                ' Silent mode gives False, so errors and results then reach only the console and
                ' the log.
                _showResult = _applicationMode = Mode.FullUI OrElse
                              _applicationMode = Mode.ResultUI


                Dim hasAction As Boolean = cmdArgs.Exists("action")

                ' FullUI with neither action nor remarkGroupId is a plain UI start. Exit Try skips
                ' all remaining validation, and the FullUI check after the Try block returns
                ' without exiting. FullUI with a remarkGroupId but no action falls through and
                ' fails on the missing action.
                If _applicationMode = Mode.FullUI AndAlso
                   Not hasAction AndAlso
                   Not cmdArgs.Exists("remarkGroupId") Then
                    Exit Try
                End If

                If hasAction Then
                    If Not cmdArgs.GetValue("action").TryParseSecure(_action, True) Then
                        Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                                       "A8A9",
                                                       New ArgumentException($"The specified value for '{"action"}' is invalid."))
                    End If
                Else
                    ' Reached in ResultUI or Silent mode, or in FullUI when remarkGroupId is
                    ' present without an action.
                    Throw New CommandLineException(CommandLineException.ExMsg.MissingArgument,
                                                   "AAAF",
                                                   New ArgumentException($"No '{"action"}' was specified."))
                End If

                ' Here only presence is checked; the Guid format is validated after the optional
                ' arguments, so the argument errors surface in that order.
                If Not _cmdArgs.Exists("remarkGroupId") Then
                    Throw New CommandLineException(CommandLineException.ExMsg.MissingArgument,
                                                   "41FB",
                                                   New ArgumentException($"No '{"remarkGroupId"}' was specified."))
                End If

                ' In multi-tenant mode Tenant is mandatory. It is resolved against the configured
                ' tenant root: a root of "tenants" with Tenant "a" is combined into "tenants" plus
                ' "a" and made absolute. TenantFinder must confirm that the folder exists.
                If ApplicationSettings.MultiTenantMode Then
                    If Not cmdArgs.Exists("Tenant") Then
                        Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                                       "EA7B",
                                                       New ArgumentException($"No '{"Tenant"}' was specified."))
                    End If

                    Dim tenantPath As String = Helper.MakePathAbsolute(IO.Path.Combine(ApplicationSettings.TenantPath, cmdArgs.GetValue("Tenant")))

                    If String.IsNullOrWhiteSpace(tenantPath) OrElse Not TenantFinder.ValidateExists(tenantPath) Then
                        Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                                       "444E",
                                                       New ArgumentException($"The specified value for '{"Tenant"}' is invalid."))
                    Else
                        ' Overwrites the global setting, so every later reader of
                        ' ApplicationSettings.TenantPath, including the data source opened below,
                        ' sees the tenant folder.
                        ApplicationSettings.TenantPath = tenantPath
                    End If
                End If

                ' Boolean.TryParse accepts "true" or "false" in any letter case and with
                ' surrounding blanks. Values such as "1" or "yes" are rejected with an error.
                If _cmdArgs.Exists("publish") AndAlso
                   Not Boolean.TryParse(cmdArgs.GetValue("publish"), _publish) Then

                    Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                                   "8286",
                                                   New ArgumentException($"The specified value for '{"publish"}' is invalid."))
                End If

                ' Only checked when publishing, so an invalid notifyMobileClients value is
                ' silently ignored when publish is false or absent.
                If _publish AndAlso
                   _cmdArgs.Exists("notifyMobileClients") AndAlso
                   Not Boolean.TryParse(cmdArgs.GetValue("notifyMobileClients"), _notifyMobileClients) Then

                    Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                                   "2CDF",
                                                   New ArgumentException($"The specified value for '{"notifyMobileClients"}' is invalid."))
                End If


                ' A blank externalId counts as not given. A non-blank value is stored trimmed, so
                ' " A1 " filters on "A1".
                If _cmdArgs.Exists("externalId") Then
                    Dim externalId As String = cmdArgs.GetValue("externalId")

                    If Not String.IsNullOrWhiteSpace(externalId) Then
                        _externalId = externalId.Trim
                        _hasExternalId = True
                    Else
                        _hasExternalId = False
                    End If

                End If

                ' Same rule as externalId: blank means absent, otherwise the trimmed text is kept.
                If _cmdArgs.Exists("origin") Then
                    Dim origin As String = cmdArgs.GetValue("origin")

                    If Not String.IsNullOrWhiteSpace(origin) Then
                        _origin = origin.Trim
                        _hasOrigin = True
                    Else
                        _hasOrigin = False
                    End If

                End If

                ' Accepts the same true/false spellings as publish. An invalid value raises an
                ' error even when the action never uses it.
                If _cmdArgs.Exists("checkOrigin") AndAlso
                    Not Boolean.TryParse(cmdArgs.GetValue("checkOrigin"), _checkOrigin) Then

                    Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                                   "5D7F",
                                                   New ArgumentException($"The specified value for '{"checkOrigin"}' is invalid."))
                End If

                ' A blank value is accepted and leaves the minutes at 0, which means wait without
                ' a deadline. Text that is not an integer, or a negative number, raises an error.
                ' For example "15" allows 15 minutes of retries.
                If _cmdArgs.Exists("waitIfBlocked") Then
                    Dim waitIfBlockedString As String = cmdArgs.GetValue("waitIfBlocked")
                    Dim waitIfBlockedInt As Integer = 0

                    If Not String.IsNullOrWhiteSpace(waitIfBlockedString) AndAlso
                       (Not Integer.TryParse(waitIfBlockedString, waitIfBlockedInt) OrElse waitIfBlockedInt < 0) Then
                        Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                               "82AD",
                                               New ArgumentException($"The specified value for '{"waitIfBlocked"}' is invalid."))
                    End If

                    _waitIfDataSourceIsBlockedTimeoutDuration = waitIfBlockedInt
                End If

                Dim remarkGroupId As Guid
                ' Guid.TryParse accepts the usual textual Guid forms, with or without braces and
                ' hyphens. Anything else raises an error before the permission check.
                If Not Guid.TryParse(cmdArgs.GetValue("remarkGroupId"), remarkGroupId) Then
                    Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                                   "98F2",
                                                   New ArgumentException($"The specified value for '{"remarkGroupId"}' is invalid."))
                End If

                ' user right (admin)
                If Not ApplicationPermissions.HasAdminModePermission() Then
                    ' The permission is checked only after every argument has been validated and
                    ' before the data source is opened. As a result, argument errors are reported
                    ' even to users without admin rights.
                    Throw New CommandLineException(CommandLineException.ExMsg.MissingAdminPermission,
                                                   "3849",
                                                   New ArgumentException("Missing permission for using admin mode."))
                End If

                ' Recorded here for AddRemark and AddMobileRemark, which reject having both at
                ' once and need at least one outside FullUI mode.
                _hasTemplateId = cmdArgs.Exists("templateId")
                _hasTemplatePath = cmdArgs.Exists("templatePath")

                ' open Datasource
                _dataSource = DataSource.GetDataSource(Core.Data.Provider.ProviderType.Xml)

                ' If option "waitIfBlocked" is set, the execution of the command will be blocked until the data source
                ' is available or the specified timeout (if greater than zero) is reached.
                Dim waitIfBlocked As Boolean = _waitIfDataSourceIsBlockedTimeoutDuration.HasValue
                ' The deadline uses UTC, so local clock changes do not move it. For example, a
                ' value of 10 gives UtcNow plus 10 minutes. Zero or absent gives Date.MaxValue,
                ' which the retry check can never reach.
                Dim waitIfBlockedTimeout As Date = If(_waitIfDataSourceIsBlockedTimeoutDuration.HasValue AndAlso _waitIfDataSourceIsBlockedTimeoutDuration.Value > 0,
                                                      Date.UtcNow.AddMinutes(_waitIfDataSourceIsBlockedTimeoutDuration.Value),
                                                      Date.MaxValue)
                ' Supplies a random pause between attempts, so that several waiting processes do
                ' not retry in lockstep.
                Dim randomNumberGenerator As New Random()

                ' Open reports problems through the five handler delegates, and each of them
                ' throws a DataSourceException, so a failed open arrives in the Catch. Without
                ' waitIfBlocked the loop runs once and the exception propagates. With it, any
                ' exception before the deadline leads to an unlock request, a pause and another
                ' attempt. Once the deadline has passed, the last exception is rethrown.
                Do
                    Try
                        If DataSource.Current.Open(True,
                                                   New DataSource.UnavailableDataSourceDelegate(AddressOf UnavailableDataSourceHandler),
                                                   New DataSource.LockedDataSourceDelegate(AddressOf LockedDataSourceHandler),
                                                   New DataSource.CorruptDataSourceDelegate(AddressOf CorruptDataSourceHandler),
                                                   New DataSource.ObsoleteDataSourceDelegate(AddressOf ObsoleteDataSourceHandler),
                                                   New DataSource.InaccessibleDataSourceDelegate(AddressOf InaccessibleDataSourceHandler),
                                                   Nothing) Then
                            ' Only a successful open ends the waiting loop.
                            waitIfBlocked = False
                        End If
                    Catch ex As Exception
                        If waitIfBlocked AndAlso Date.UtcNow < waitIfBlockedTimeout Then
                            ' Asks the current holder of the data source to release it before the
                            ' next attempt.
                            DataSource.Current.RequestUnlock(ApplicationSettings.UnlockRequestTime, Nothing, Nothing)

                            ' Random.Next excludes its upper bound, so the pause lasts 1000 to
                            ' 4999 milliseconds.
                            Threading.Thread.Sleep(randomNumberGenerator.Next(1000, 5000))
                        Else
                            ' Rethrows the original exception with its stack intact, so Execute's
                            ' catch block classifies it as usual.
                            Throw
                        End If
                    End Try
                Loop While waitIfBlocked

                ' RemarkGroup
                If RemarkGroups.List.Keys.Contains(remarkGroupId) Then
                    Dim remarkGroup As RemarkGroup = RemarkGroups.List.Item(remarkGroupId)

                    ' Desktop groups are searched first, so an id present in both lists is treated
                    ' as a desktop group. Create and CreateIfNotExisting share one handler, which
                    ' reads _action to tell them apart.
                    Select Case _action
                        Case Actions.Create,
                             Actions.CreateIfNotExisting
                            AddRemark(remarkGroup)
                        Case Actions.Disable
                            DisableRemark(remarkGroup)
                        Case Actions.Resolve
                            ResolveRemark(remarkGroup)
                        Case Actions.Publish
                            PublishRemarkGroup(remarkGroup)
                        Case Actions.Archive
                            ArchiveRemarks(remarkGroup)
                    End Select

                ElseIf MobileRemarkGroups.List.Keys.Contains(remarkGroupId) Then
                    ' Mobile groups get their own handlers because mobile remarks carry different
                    ' fields and publishing also sends push notifications.
                    Dim remarkGroup As MobileRemarkGroup = MobileRemarkGroups.List.Item(remarkGroupId)

                    Select Case _action
                        Case Actions.Create,
                             Actions.CreateIfNotExisting
                            AddMobileRemark(remarkGroup)
                        Case Actions.Disable
                            DisableMobileRemark(remarkGroup)
                        Case Actions.Resolve
                            ResolveMobileRemark(remarkGroup)
                        Case Actions.Publish
                            PublishMobileRemarkGroup(remarkGroup)
                        Case Actions.Archive
                            ArchiveMobileRemarks(remarkGroup)
                    End Select
                Else
                    ' The id was a valid Guid but matches no known group.
                    Throw New CommandLineException(CommandLineException.ExMsg.NoMessageGroupWithTheSpecifiedRemarkGroupIdFound,
                                                   "3C27",
                                                   New ArgumentException($"No message group with the specified '{"remarkGroupId"}' was found."))
                End If

            Catch ex As Exception
                ' Every failure exits with 1 unless an AdminException below refines the code.
                _exitCode = 1

                Const genericError As String = "6351"

                ' The source id is passed to the log so the failing spot can be identified.
                ' Exceptions that are not AdminException use the generic id.
                Dim priradexId As String = genericError
                Dim adminException As AdminException = TryCast(ex, AdminException)
                If adminException IsNot Nothing Then
                    priradexId = adminException.SourceID

                    Dim exceptionMessageIdentifier As Integer = 1
                    Dim exceptionClass As Integer = 0
                    ' Select Case True picks the first TypeOf test that matches, so the order only
                    ' matters if one type derives from another.
                    Select Case True
                        Case TypeOf ex Is DataSourceException
                            exceptionMessageIdentifier = CType(ex, DataSourceException).MessageID
                            exceptionClass = 1

                            ' A broken data source cannot be used further, so it is treated as
                            ' critical even in FullUI mode.
                            _hasCriticalError = True
                        Case TypeOf ex Is CommandLineException
                            exceptionMessageIdentifier = CType(ex, CommandLineException).MessageID
                            exceptionClass = 2
                        Case TypeOf ex Is XmlTemplateException
                            exceptionMessageIdentifier = CType(ex, XmlTemplateException).MessageID
                            exceptionClass = 3
                        ' Any other AdminException keeps identifier 1 and class 0, which gives
                        ' exit code 1.
                        Case Else
                    End Select

                    Try
                        ' The class digit is placed in front of the message id. For example, a
                        ' CommandLineException with MessageID 15 gives 2 * 10^2 + 15 = 215, and a
                        ' DataSourceException with MessageID 3 gives 1 * 10 + 3 = 13. The power
                        ' yields a Double that is converted back to Integer; if any step throws,
                        ' the Catch leaves the exit code at 1.
                        _exitCode = exceptionClass * (10 ^ GetLength(exceptionMessageIdentifier)) + exceptionMessageIdentifier
                    Catch
                        ' never
                    End Try
                End If

                ' Closes the data source before the error is logged and shown.
                If _hasCriticalError Then
                    ReleaseAdmin()
                End If

                ' Logs the error, writes it to the console and shows a dialog when results are
                ' shown.
                LogError(ex, priradexId)
            End Try

            ' In FullUI mode without a critical error, control returns to the caller, and the UI
            ' then opens with NavigationPath and ActionParameter or with the error already shown.
            ' The data source stays open for the UI in that case.
            If _applicationMode = Mode.FullUI AndAlso
               Not _hasCriticalError Then
                Return
            End If

            ' May run a second time after a handler or the catch block has already called
            ' ReleaseAdmin in the same run.
            ReleaseAdmin()

            ' Ends the process, so nothing after Execute runs in ResultUI or Silent mode.
            Environment.Exit(_exitCode)
        End If
    End Sub

    ''' <summary>
    ''' The number of decimal digits of a non-negative number, e.g. 15 gives 2.
    ''' </summary>
    Private Function GetLength(value As Integer) As Integer
        ' Math.Abs drops the sign, so -15 also gives 2. Integer.MinValue makes Math.Abs throw, and
        ' the caller's Try absorbs that.
        Return Math.Abs(value).ToString(Globalization.CultureInfo.InvariantCulture).Length
    End Function

    Private Sub LogError(ByVal ex As Exception, ByVal priradexId As String)
        ' The error always goes to the log and the console. A dialog follows only in FullUI and
        ' ResultUI mode.
        Logger.Instance.Log(ex, priradexId, LogType.Error, LogSource.CommandLineInterface)

        Console.WriteLine(ex.ToString)

        If _showResult Then
            ErrorDialog.ShowError(ex, ex.Message)
        End If
    End Sub

    ''' <summary>
    ''' Each handler turns a data source state reported by Open into a DataSourceException. The
    ''' exception reaches the retry loop and, failing that, Execute's catch block, where it sets the
    ''' critical flag.
    ''' </summary>
    Private Sub UnavailableDataSourceHandler(ByVal e As UnavailableDataSourceEventArgs)
        Throw New DataSourceException(DataSourceException.ExMsg.Unavailable, "3903", New IO.FileNotFoundException("Data source is unavailable."))
    End Sub

    Private Sub LockedDataSourceHandler(ByVal e As LockedDataSourceEventArgs)
        ' A lock held by another admin process lists the holders as "[user, machine]" entries
        ' separated by commas; for two holders the text is "[u1, m1], [u2, m2]". A lock of any
        ' other kind gets a message without details.
        If e.IsLockedByAdminProcess Then
            Dim infoListing As New Text.StringBuilder()
            For Each userInfo In e.LockingUsersInformation
                If infoListing.Length > 0 Then
                    infoListing.Append(", ")
                End If

                infoListing.Append($"[{userInfo.UserName}, {userInfo.MachineName}]")
            Next

            Throw New DataSourceException(DataSourceException.ExMsg.Locked, "17C3", New IO.FileLoadException($"Data source is locked by PRIRADEX-aws Admin process. ({infoListing})"))
        Else
            Throw New DataSourceException(DataSourceException.ExMsg.Locked, "875E", New IO.FileLoadException("Data source is locked by unknown process."))
        End If
    End Sub

    ''' <summary>
    ''' Same pattern: the corrupt state becomes a DataSourceException with its own source id.
    ''' </summary>
    Private Sub CorruptDataSourceHandler(ByVal e As CorruptDataSourceEventArgs)
        Throw New DataSourceException(DataSourceException.ExMsg.Corrupt, "5438", New IO.FileLoadException("Data source is corrupt."))
    End Sub

    ''' <summary>
    ''' Same pattern: the obsolete state becomes a DataSourceException with its own source id.
    ''' </summary>
    Private Sub ObsoleteDataSourceHandler(ByVal e As ObsoleteDataSourceEventArgs)
        Throw New DataSourceException(DataSourceException.ExMsg.Obsolete, "77FE", New IO.FileLoadException("Data source is obsolete."))
    End Sub

    ''' <summary>
    ''' Same pattern: the inaccessible state becomes a DataSourceException with its own source id.
    ''' </summary>
    Private Sub InaccessibleDataSourceHandler(ByVal e As InaccessibleDataSourceEventArgs)
        Throw New DataSourceException(DataSourceException.ExMsg.Inaccessible, "9D04", New IO.FileLoadException("Data source is inaccessible."))
    End Sub

#End Region

#Region "User Interface"
    ''' <summary>
    ''' Writes the result to the console and the log in every mode and adds a message box only when
    ''' _showResult is set. MessageBox.Show blocks until the box is closed, and in ResultUI mode the
    ''' handlers call ReleaseAdmin before ShowText, so the data source is already closed while the
    ''' box waits.
    ''' </summary>
    Private Sub ShowText(ByVal message As String)
        Console.WriteLine(message)
        Logger.Instance.Log(message, LogType.Info, LogSource.CommandLineInterface)

        If _showResult Then
            MessageBox.Show(message,
                            My.Resources.Common_ProductName,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End If
    End Sub

#Region "Remarks"

    ''' <summary>
    ''' Builds a desktop remark from a template id, a template file or, in FullUI mode only, a blank
    ''' remark. It then either hands the remark to the UI or, outside FullUI mode, shifts it to the
    ''' requested start, checks it for duplicates, validates it, stores it and optionally publishes.
    ''' </summary>
    Private Sub AddRemark(ByVal remarkGroup As RemarkGroup)
        ' Both template sources at once are ambiguous, so the call is rejected before anything is
        ' loaded.
        If _hasTemplateId AndAlso _hasTemplatePath Then
            Throw New CommandLineException(CommandLineException.ExMsg.MultipleTemplatesSpecified,
                                           "A3B8",
                                           New ArgumentException("More than one template was specified."))
        End If

        Dim startTime As DateTime? = GetTime("startTime")
        ' Outside FullUI mode the start time is mandatory. In FullUI mode with a template, a
        ' missing start stays Nothing and is passed to the UI that way; only the blank remark gets
        ' the default of now.
        If _applicationMode <> Mode.FullUI AndAlso
           Not startTime.HasValue Then
            Throw New CommandLineException(CommandLineException.ExMsg.MissingArgument,
                                           "7024",
                                           New ArgumentException($"No '{"startTime"}' was specified."))
        End If

        ' template
        Dim template As RemarkTemplate = Nothing
        ' Only the templatePath branch fills this variable; the templateId branch uses the
        ' template's own Remark instead.
        Dim remark As Remark = Nothing
        Dim originString As String = String.Empty

        ' The origin uses the trimmed id, while the lookup uses the raw argument text.
        If _hasTemplateId Then
            Dim templateId As String = _cmdArgs.GetValue("templateId")
            originString = templateId.Trim
            template = RemarkTemplates.List.GetRemarkTemplate(templateId)

            ' A template must exist and must contain a desktop remark; a template with only a
            ' mobile part is rejected here.
            If template Is Nothing Then
                Throw New CommandLineException(CommandLineException.ExMsg.NoTemplateWithSpecifiedTemplateIdFound,
                                               "9062",
                                               New ArgumentException($"No message template with the specified '{"templateId"}' was found."))
            ElseIf template.Remark Is Nothing Then
                Throw New CommandLineException(CommandLineException.ExMsg.TemplateContainsNoDesktopMessage,
                                               "C0CE",
                                               New ArgumentException($"The template '{"templateId"}' contains no message for desktop clients."))
            End If
        ElseIf _hasTemplatePath Then
            ' The origin is the trimmed path, but the file is loaded from the untrimmed argument.
            originString = _cmdArgs.GetValue("templatePath").Trim
            remark = RemarkTemplateXmlFile.LoadRemark(_cmdArgs.GetValue("templatePath"), remarkGroup)
        End If

        If _cmdArgs.Exists("contenttype") Then
            ' Enum.TryParse ignores letter case here and also accepts numeric text. Any other
            ' value raises an error.
            _hasContentType = [Enum].TryParse(_cmdArgs.GetValue("contenttype"), True, _remarkContentType)
            If Not _hasContentType Then
                Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                               "86B4",
                                               New ArgumentException($"The specified value for '{"contenttype"}' is invalid."))
            End If
        End If

        ' Chooses what to store. A listed template is used as it is, a loaded file remark is
        ' wrapped in a new template with a fresh id, and a FullUI call without a template gets an
        ' empty template around a new remark. Outside FullUI mode a template is required.
        Dim templateToStore As RemarkTemplate
        If _hasTemplateId Then
            templateToStore = template
        ElseIf _hasTemplatePath Then
            templateToStore = RemarkTemplate.CreateTemplate(Guid.NewGuid(), originString)
            templateToStore.Remark = remark
        ElseIf _applicationMode = Mode.FullUI Then
            templateToStore = RemarkTemplate.CreateTemplate(Guid.NewGuid(), String.Empty)
            templateToStore.Remark = Remark.CreateRemark(Guid.NewGuid, remarkGroup)

            ' Apply default values
            If Not startTime.HasValue Then
                startTime = Date.Now
            End If
        Else
            Throw New CommandLineException(CommandLineException.ExMsg.MissingTemplate,
                                           "8358",
                                           New ArgumentException("No template was specified."))
        End If

        ' The origin is always overwritten: with the template id, with the template path, or with
        ' an empty string for the blank remark.
        templateToStore.Remark.Origin = originString

        ' Identifier
        Dim hasIdentifier As Boolean = False
        Dim identifier As String = String.Empty

        ' An externalId on the command line takes precedence over the ExternalId already in the
        ' template.
        If _hasExternalId Then
            identifier = _externalId
            hasIdentifier = True
        ElseIf Not String.IsNullOrWhiteSpace(templateToStore.Remark.ExternalId) Then
            identifier = templateToStore.Remark.ExternalId
            hasIdentifier = True
        End If

        ' CreateIfNotExisting needs a way to recognise duplicates, either an identifier or an
        ' origin comparison.
        If _action = Actions.CreateIfNotExisting AndAlso
           Not hasIdentifier AndAlso
           Not _checkOrigin Then

            Throw New CommandLineException(CommandLineException.ExMsg.MissingIdentifiers,
                                           "2C77",
                                           New ArgumentException($"No identifier was specified. Possible identifiers are: '{"externalId"}', '{"checkOrigin"}'."))
        End If

        If hasIdentifier Then
            templateToStore.Remark.ExternalId = identifier
        End If

        If _hasContentType Then
            templateToStore.Remark.ContentType = _remarkContentType
        End If

        ' In FullUI mode nothing is stored here. The two flags tell the UI whether to compare the
        ' external id and whether to compare the origin when looking for duplicates.
        If _applicationMode = Mode.FullUI Then
            NavigationPath = $"RemarkGroups/{remarkGroup.ID}/Remarks"
            ActionParameter = New CreateRemarkActionParameter(remarkGroup.ID,
                                                              templateToStore,
                                                              startTime,
                                                              _action = Actions.CreateIfNotExisting AndAlso hasIdentifier,
                                                              _action = Actions.CreateIfNotExisting AndAlso _checkOrigin)
        Else
            ' Adjust StartTime
            Dim createdRemark As Remark = templateToStore.Remark.Copy(remarkGroup, RemarkPropertyCollection.NoProperties)
            ' Moves the copy so that it starts at the requested time. For example, a template
            ' starting 08:00 and a startTime of 10:30 give a shift of 2 h 30 min.
            createdRemark.ShiftStartTime(startTime.Value - createdRemark.StartTime)

            ' The earliest point the remark becomes visible, whether through its start or through
            ' a warning before it. With a start of 10:00, an offset warning of 45 minutes gives
            ' 09:15; a date warning at 09:00 would be earlier still and wins. Warnings of any
            ' other type leave the value unchanged.
            Dim startTimeOfEarliestWarning As Date = createdRemark.StartTime
            For Each warning In createdRemark.Warnings.Values
                Dim warningDateTime As Date = startTimeOfEarliestWarning
                Select Case warning.Time.Type
                    Case WarningTime.TimeType.Offset
                        warningDateTime = createdRemark.StartTime.AddMinutes(-DirectCast(warning.Time, WarningTimeOffset).Value)
                    Case WarningTime.TimeType.Date
                        warningDateTime = DirectCast(warning.Time, WarningTimeDate).Value
                    Case Else
                End Select

                If warningDateTime < startTimeOfEarliestWarning Then
                    startTimeOfEarliestWarning = warningDateTime
                End If
            Next

            ' A duplicate is an enabled remark in the group that matches on every identifier in
            ' use and still runs after the new remark's earliest visible moment. Disabled remarks
            ' never block creation.
            If _action = Actions.CreateIfNotExisting AndAlso
               remarkGroup.Remarks.Any(Function(r)
                                           Return r.Value.Enabled AndAlso
                                               (Not hasIdentifier OrElse r.Value.ExternalId = createdRemark.ExternalId) AndAlso
                                               (Not _checkOrigin OrElse r.Value.Origin = createdRemark.Origin) AndAlso
                                               r.Value.CurrentEndTime > startTimeOfEarliestWarning
                                       End Function) Then

                ' Closes the data source before the message box. Execute then closes it once more
                ' and exits with code 0.
                If _applicationMode = Mode.ResultUI Then
                    ReleaseAdmin()
                End If

                ' Passing hasIdentifier and _checkOrigin here is the first use of the identifier
                ' cache on this path, so the message reflects exactly these two flags.
                ShowText(String.Format(My.Resources.CLI_NoRemarkCreatedBecauseOverlappingRemarkWithIdenticalPropertiesExists, GetCurrentIdentifiersString(hasIdentifier, _checkOrigin)))

                Return
            End If

            ' Adjust Properties not set via the cmd line
            createdRemark.RequiredConfirmation = remarkGroup.RequiredConfirmation

            ' Without a resolve message, its fields are passed as 0 or Nothing. The resolve start
            ' value is passed only when its type is SpecificDate.
            Dim hasResolveMessage As Boolean = createdRemark.ResolveMessage IsNot Nothing
            Dim validationError As ValidationError(Of RemarkValidationErrorType) =
                Remark.Validate(createdRemark.StartTime,
                                createdRemark.EndTime,
                                createdRemark.Reason,
                                createdRemark.Message,
                                createdRemark.PresentationType,
                                createdRemark.Warnings.Any,
                                createdRemark.Warnings.Values.ToList,
                                createdRemark.StatusUpdates.Any,
                                createdRemark.StatusUpdates.Values.ToList,
                                hasResolveMessage,
                                If(hasResolveMessage, createdRemark.ResolveMessage.DisplayDuration, 0),
                                If(hasResolveMessage, createdRemark.ResolveMessage.PresentationType, 0),
                                If(hasResolveMessage, createdRemark.ResolveMessage.StartTime.Type, 0),
                                If(hasResolveMessage AndAlso createdRemark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate, createdRemark.ResolveMessage.StartTime.Value, Nothing),
                                hasResolveMessage AndAlso createdRemark.ResolveMessage.Content IsNot Nothing,
                                If(hasResolveMessage, createdRemark.ResolveMessage.Content, Nothing),
                                createdRemark.Applications.Any OrElse createdRemark.ApplicationGroups.Any,
                                createdRemark.Applications.Values.ToList,
                                createdRemark.ApplicationGroups.Values.ToList,
                                createdRemark.NetworkRestrictions.Any,
                                createdRemark.NetworkRestrictions,
                                createdRemark.DirectoryServiceObjectRestrictions.Any,
                                createdRemark.DirectoryServiceObjectRestrictions.Values.ToList,
                                createdRemark.DirectoryServiceAttributeRestrictions.Any,
                                createdRemark.DirectoryServiceAttributeRestrictions.Values.ToList,
                                createdRemark.RegistryRestrictions.Any,
                                createdRemark.RegistryRestrictions.Values.ToList,
                                createdRemark.EmailRecipients.Any OrElse createdRemark.MicrosoftTeamsRecipients.Any,
                                createdRemark.EmailRecipients.Values.ToList,
                                createdRemark.MicrosoftTeamsRecipients.Values.ToList,
                                createdRemark.Enabled,
                                False)

            ' An invalid remark raises an error, so nothing is added, stored or published.
            If validationError IsNot Nothing Then
                Throw New CommandLineException(CommandLineException.ExMsg.CreatedMessageIsInvalid,
                                               "CAD2",
                                               New ArgumentException($"The created message is invalid and cannot be stored. ({validationError.Error})"))
            End If

            ' Stored before publishing, so the publication works on the saved state. Publish then
            ' stores the group itself as well.
            remarkGroup.Remarks.Add(createdRemark)
            remarkGroup.Remarks.Store()

            ' Publishing is optional and follows the store in every successful branch.
            If _publish Then
                Publish(remarkGroup)
            End If

            ' Closes the data source before ShowText opens the blocking message box.
            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ShowText(If(_publish,
                        My.Resources.CLI_RemarkCreatedAndStoredAndPublished,
                        My.Resources.CLI_RemarkCreatedAndStored))
        End If
    End Sub

    ''' <summary>
    ''' Disables every enabled running or upcoming remark that matches the given externalId and
    ''' origin. The change is stored in every mode. In FullUI mode the UI additionally receives the
    ''' disabled ids, while the other modes may publish and then report.
    ''' </summary>
    Private Sub DisableRemark(ByVal remarkGroup As RemarkGroup)
        Dim currentIdentifiers As List(Of String) = GetCurrentIdentifiers()

        ' At least one identifier is required. With none, GetRemarkPropertyRestrictions would
        ' return an empty filter and every enabled remark in the group would match.
        If Not currentIdentifiers.Any() Then
            Throw New CommandLineException(CommandLineException.ExMsg.MissingIdentifiers,
                                           "F730",
                                           New ArgumentException($"No identifier was specified. Possible identifiers are: {GetAllIdentifiersString()}."))
        End If

        ' Uses the current time with its seconds, unlike resolving, which truncates to the whole
        ' minute.
        Dim candidateRemarks As List(Of KeyValuePair(Of Guid, Remark)) =
            GetEnabledActiveAndUpcomingRemarks(remarkGroup.Remarks,
                                               currentTime:=Date.Now,
                                               propertiesToConsider:=GetRemarkPropertyRestrictions())

        If Not candidateRemarks.Any Then
            Throw New CommandLineException(CommandLineException.ExMsg.NoMessagesWithSpecifiedIdentifiersFound,
                                           "CF89",
                                           New ArgumentException($"No matching message with the specified {If(currentIdentifiers.Count = 1, "identifier", "identifiers")} '{GetCurrentIdentifiersString()}' was found."))
        End If

        ' All matches are disabled, not just the first one.
        For Each candidate In candidateRemarks
            candidate.Value.Enabled = False
        Next

        ' Stored before the mode branch, so disabling is persisted even when the UI takes over.
        remarkGroup.Remarks.Store()

        ' Set parameter for command line userinterface
        If _applicationMode = Mode.FullUI Then
            NavigationPath = $"RemarkGroups/{remarkGroup.ID}/Remarks"
            ' The UI receives the ids of the remarks that were just disabled.
            ActionParameter = New DisableRemarksActionParameter(remarkGroup.ID, candidateRemarks.Select(Function(keyValuePair) keyValuePair.Key).ToList)
        Else
            ' Publishing happens only outside FullUI mode.
            If _publish Then
                Publish(remarkGroup)
            End If

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ' The identifier text fills the resource placeholder, for example "externalId',
            ' 'origin" inside the quotes the resource supplies.
            ShowText(String.Format(If(_publish,
                                      My.Resources.CLI_RemarksDisabledAndPublishedByProperties,
                                      My.Resources.CLI_RemarksDisabledByProperties),
                                   GetCurrentIdentifiersString()))
        End If
    End Sub

    ''' <summary>
    ''' Attaches or updates a resolve message on each matching running or upcoming remark. FullUI
    ''' mode allows only one match and leaves the change to the UI through
    ''' RemarkPropertiesToOverwrite. The other modes validate each remark separately, store,
    ''' optionally publish and report any remarks that were left unchanged.
    ''' </summary>
    Private Sub ResolveRemark(ByVal remarkGroup As RemarkGroup)
        Dim currentIdentifiers As List(Of String) = GetCurrentIdentifiers()

        If Not currentIdentifiers.Any() Then
            Throw New CommandLineException(CommandLineException.ExMsg.MissingIdentifiers,
                                           "C3E6",
                                           New ArgumentException($"No identifier was specified. Possible identifiers are: {GetAllIdentifiersString()}."))
        End If

        Dim currentTime As DateTime = Date.Now
        ' Drops the seconds, so a current time of 14:37:52 becomes 14:37:00. The same minute is
        ' used for choosing candidates and as the resolve start time.
        Dim currentDateTime As New DateTime(currentTime.Year, currentTime.Month, currentTime.Day, currentTime.Hour, currentTime.Minute, 0)
        Dim candidateRemarks As List(Of KeyValuePair(Of Guid, Remark)) =
            GetEnabledActiveAndUpcomingRemarks(remarkGroup.Remarks,
                                               currentDateTime,
                                               propertiesToConsider:=GetRemarkPropertyRestrictions())

        If Not candidateRemarks.Any Then
            Throw New CommandLineException(CommandLineException.ExMsg.NoMessagesWithSpecifiedIdentifiersFound,
                                           "9401",
                                           New ArgumentException($"No matching message with the specified {If(currentIdentifiers.Count = 1, "identifier", "identifiers")} '{GetCurrentIdentifiersString()}' was found."))
        End If

        ' The UI can edit only one remark, so several matches are rejected in FullUI mode.
        If _applicationMode = Mode.FullUI AndAlso candidateRemarks.Count > 1 Then
            Throw New CommandLineException(CommandLineException.ExMsg.ResolvingMultipleMessagesInModeFullUi,
                                           "B39D",
                                           New ArgumentException("In 'FullUI' mode, only one message can be resolved but several messages have been found."))
        End If

        ' Get arguments
        Dim displayDurationSpecified As Boolean = _cmdArgs.Exists("displayDuration")
        ' The default of 1440 is used only when the argument is missing. In FullUI mode an
        ' existing resolve message supplies its own value instead. In batch mode the default
        ' applies only to newly created resolve messages.
        Dim displayDuration As Integer = 1440
        If displayDurationSpecified AndAlso
           Not Integer.TryParse(_cmdArgs.GetValue("displayDuration"), displayDuration) Then
            Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                           "A18F",
                                           New ArgumentException($"The specified value for '{"displayDuration"}' is invalid."))
        End If

        Dim presentationTypeSpecified As Boolean = _cmdArgs.Exists("presentationType")
        ' Insertion is the default presentation type. A given value is parsed and rejected with an
        ' error when it is invalid.
        Dim presentationType As PresentationType = Core.PresentationType.Insertion
        If presentationTypeSpecified AndAlso
           Not _cmdArgs.GetValue("presentationType").TryParseSecure(presentationType, True) Then
            Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                           "212E",
                                           New ArgumentException($"The specified value for '{"presentationType"}' is invalid."))
        End If

        ' Parsed into the resolve content type. The flag records whether the user chose one, which
        ' decides later whether existing values are kept.
        If _cmdArgs.Exists("contenttype") Then
            _hasContentType = [Enum].TryParse(_cmdArgs.GetValue("contenttype"), True, _resolveMessageContentType)
            If Not _hasContentType Then
                Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                               "EA43",
                                               New ArgumentException($"The specified value for '{"contenttype"}' is invalid."))
            End If
        End If

        ' FullUI mode builds one resolve message for the UI to apply and changes nothing in the
        ' stored remark.
        If _applicationMode = Mode.FullUI Then
            Dim candidate As KeyValuePair(Of Guid, Remark) = candidateRemarks.First
            Dim remarkToResolve As Remark = candidate.Value
            ' The null-conditional guards a remark that has no resolve message yet; in that case
            ' the content stays Nothing.
            Dim content As MultilingualString = If(remarkToResolve.ResolveMessage?.Content IsNot Nothing,
                                                   remarkToResolve.ResolveMessage.Content,
                                                   Nothing)

            ' Values from the existing resolve message replace the defaults unless the user gave
            ' their own.
            If remarkToResolve.ResolveMessage IsNot Nothing Then
                If Not displayDurationSpecified Then
                    displayDuration = remarkToResolve.ResolveMessage.DisplayDuration
                End If

                If Not presentationTypeSpecified Then
                    presentationType = remarkToResolve.ResolveMessage.PresentationType
                End If

                If Not _hasContentType Then
                    _resolveMessageContentType = remarkToResolve.ResolveMessage.ContentType
                End If
            End If

            NavigationPath = $"RemarkGroups/{remarkGroup.ID}/Remarks"
            ' The UI receives the group id and the id of the single remark to resolve.
            ActionParameter = New ResolveRemarksActionParameter(remarkGroup.ID,
                                                                    remarkToResolve.Id)

            Dim resolveMessageToSet As ResolveMessage
            If remarkToResolve.ResolveMessage IsNot Nothing Then
                ' An existing message keeps its creation and modification dates; only its start
                ' time is set to the current minute.
                resolveMessageToSet = New ResolveMessage(displayDuration,
                                                                presentationType,
                                                                content,
                                                                New ResolveMessageTime(ResolveMessageTime.TimeType.SpecificDate, currentDateTime),
                                                                _resolveMessageContentType,
                                                                remarkToResolve.ResolveMessage.CreationDate,
                                                                remarkToResolve.ResolveMessage.ModificationDate)
            Else
                resolveMessageToSet = New ResolveMessage(displayDuration,
                                                                presentationType,
                                                                content,
                                                                New ResolveMessageTime(ResolveMessageTime.TimeType.SpecificDate, currentDateTime),
                                                                _resolveMessageContentType)
            End If

            ' Dictionary.Add throws if a ResolveMessage entry is already present, so each object
            ' can resolve only once.
            RemarkPropertiesToOverwrite.Add(RemarkProperty.ResolveMessage, resolveMessageToSet)
        Else
            ' Remarks that fail validation are collected with their error and reported; the others
            ' are updated.
            Dim validationErrors As New Dictionary(Of Remark, RemarkValidationErrorType)
            Dim hasValidationError As Boolean = False

            For Each candidate In candidateRemarks
                Dim remarkToResolve As Remark = candidate.Value

                Dim resolveMessageToSet As ResolveMessage
                ' A remark without a resolve message gets a new one with no content and the parsed
                ' settings. An existing one is replaced by an altered copy obtained from Clone.
                If remarkToResolve.ResolveMessage Is Nothing Then
                    resolveMessageToSet = New ResolveMessage(displayDuration,
                                                             presentationType,
                                                             Nothing,
                                                             New ResolveMessageTime(ResolveMessageTime.TimeType.SpecificDate, currentDateTime),
                                                             _resolveMessageContentType)
                Else
                    ' Only the options the user actually gave override the cloned values.
                    resolveMessageToSet = remarkToResolve.ResolveMessage.Clone

                    If displayDurationSpecified Then
                        resolveMessageToSet.DisplayDuration = displayDuration
                    End If

                    If presentationTypeSpecified Then
                        resolveMessageToSet.PresentationType = presentationType
                    End If

                    If _hasContentType Then
                        resolveMessageToSet.ContentType = _resolveMessageContentType
                    End If

                    ' The start time is always moved to the current minute, resolving from now on.
                    resolveMessageToSet.StartTime = New ResolveMessageTime(ResolveMessageTime.TimeType.SpecificDate, currentDateTime)
                End If

                ' Every candidate now has a resolve message, so validation always checks it.
                Const hasResolveMessage As Boolean = True
                Dim validationError As ValidationError(Of RemarkValidationErrorType) =
                    Remark.Validate(remarkToResolve.StartTime,
                                    remarkToResolve.EndTime,
                                    remarkToResolve.Reason,
                                    remarkToResolve.Message,
                                    remarkToResolve.PresentationType,
                                    remarkToResolve.Warnings.Any,
                                    remarkToResolve.Warnings.Values.ToList,
                                    remarkToResolve.StatusUpdates.Any,
                                    remarkToResolve.StatusUpdates.Values.ToList,
                                    hasResolveMessage,
                                    resolveMessageToSet.DisplayDuration,
                                    resolveMessageToSet.PresentationType,
                                    resolveMessageToSet.StartTime.Type,
                                    resolveMessageToSet.StartTime.Value,
                                    resolveMessageToSet.Content IsNot Nothing,
                                    resolveMessageToSet.Content,
                                    remarkToResolve.Applications.Any OrElse remarkToResolve.ApplicationGroups.Any,
                                    remarkToResolve.Applications.Values.ToList,
                                    remarkToResolve.ApplicationGroups.Values.ToList,
                                    remarkToResolve.NetworkRestrictions.Any,
                                    remarkToResolve.NetworkRestrictions,
                                    remarkToResolve.DirectoryServiceObjectRestrictions.Any,
                                    remarkToResolve.DirectoryServiceObjectRestrictions.Values.ToList,
                                    remarkToResolve.DirectoryServiceAttributeRestrictions.Any,
                                    remarkToResolve.DirectoryServiceAttributeRestrictions.Values.ToList,
                                    remarkToResolve.RegistryRestrictions.Any,
                                    remarkToResolve.RegistryRestrictions.Values.ToList,
                                    remarkToResolve.EmailRecipients.Any OrElse remarkToResolve.MicrosoftTeamsRecipients.Any,
                                    remarkToResolve.EmailRecipients.Values.ToList,
                                    remarkToResolve.MicrosoftTeamsRecipients.Values.ToList,
                                    remarkToResolve.Enabled,
                                    False)

                ' The remark receives the new message only when validation passes; an invalid
                ' remark stays exactly as it was.
                If validationError Is Nothing Then
                    remarkToResolve.ResolveMessage = resolveMessageToSet
                Else
                    validationErrors.Add(remarkToResolve, validationError.Error)
                    hasValidationError = True
                End If
            Next

            ' Stored even when some or all remarks failed validation.
            remarkGroup.Remarks.Store()

            If _publish Then
                Publish(remarkGroup)
            End If

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ' The error text is the resource sentence followed by one block per failed remark: its
            ' id in brackets, its default reason and the error caption, each on its own line, with
            ' blank lines between blocks.
            If hasValidationError Then
                ShowText(String.Format(If(_publish,
                                          My.Resources.CLI_RemarksResolvedAndPublishedByPropertiesWithErrors,
                                          My.Resources.CLI_RemarksResolvedByPropertiesWithErrors),
                                       GetCurrentIdentifiersString()) &
                         Environment.NewLine &
                         Environment.NewLine &
                         String.Join(Environment.NewLine & Environment.NewLine,
                                     validationErrors.Select(Function(item) $"[{item.Key.Id}]{Environment.NewLine}{item.Key.Reason.Default}{Environment.NewLine}{item.Value.GetCaption}")))
            Else
                ShowText(String.Format(If(_publish,
                                          My.Resources.CLI_RemarksResolvedAndPublishedByProperties,
                                          My.Resources.CLI_RemarksResolvedByProperties),
                                       GetCurrentIdentifiersString()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' In FullUI mode the UI performs the publication; otherwise the group is published at once.
    ''' </summary>
    Private Sub PublishRemarkGroup(ByVal remarkGroup As RemarkGroup)
        If _applicationMode = Mode.FullUI Then
            NavigationPath = $"RemarkGroups/{remarkGroup.ID}"
            ActionParameter = New PublishRemarksActionParameter(remarkGroup.ID)
        Else
            ' Publishes without storing remarks first, because none were changed.
            Publish(remarkGroup)

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ShowText(My.Resources.CLI_RemarkGroupPublished)
        End If
    End Sub

    ''' <summary>
    ''' Moves remarks whose end lies before the publication limit from the active list to the
    ''' archive.
    ''' </summary>
    Private Sub ArchiveRemarks(ByVal remarkGroup As RemarkGroup)
        ' The threshold accepts the same forms as startTime and defaults to now.
        Dim thresholdTime As DateTime? = GetTime("threshold")
        If Not thresholdTime.HasValue Then
            thresholdTime = Date.Now
        End If

        ' GetPublicationLimit caps the threshold, so remarks that are still published are never
        ' archived.
        Dim archiveRemarks As List(Of KeyValuePair(Of Guid, Remark)) =
            GetExpiredRemarks(remarkGroup.Remarks,
                              thresholdTime.Value)

        If _applicationMode = Mode.FullUI Then
            NavigationPath = $"RemarkGroups/{remarkGroup.ID}/Remarks"
            ActionParameter = New ArchiveRemarksActionParameter(remarkGroup.ID, archiveRemarks.Select(Function(keyValuePair) keyValuePair.Key).ToList)
        Else
            ' Each remark is added to the archive before it is removed from the active list.
            For Each archiveRemark In archiveRemarks
                remarkGroup.ArchivedRemarks.Add(archiveRemark.Value)
                remarkGroup.Remarks.Remove(archiveRemark.Value.Id)
            Next

            ' Both lists are stored, the archive first.
            remarkGroup.ArchivedRemarks.Store()
            remarkGroup.Remarks.Store()

            If _publish Then
                Publish(remarkGroup)
            End If

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ' The threshold is formatted with the general "g" pattern of the current culture,
            ' together with the number of remarks archived.
            ShowText(String.Format(If(_publish,
                                      My.Resources.CLI_RemarksArchivedAndPublished,
                                      My.Resources.CLI_RemarksArchived),
                                   thresholdTime.Value.ToString("g"),
                                   archiveRemarks.Count))
        End If
    End Sub

#End Region

#Region "MobileRemarks"

    ''' <summary>
    ''' Mobile counterpart of AddRemark. It parses contenttype before loading the template, cleans
    ''' mismatched restrictions and always wraps the remark in a new template. Its duplicate check
    ''' uses the start time, because mobile remarks have no warnings. Publishing also reports how
    ''' many devices were notified.
    ''' </summary>
    Private Sub AddMobileRemark(ByVal remarkGroup As MobileRemarkGroup)
        If _hasTemplateId AndAlso _hasTemplatePath Then
            Throw New CommandLineException(CommandLineException.ExMsg.MultipleTemplatesSpecified,
                                           "8A0A",
                                           New ArgumentException("More than one template was specified."))
        End If

        ' Get arguments
        Dim startTime As DateTime? = GetTime("startTime")
        ' Same rule as for desktop remarks: a start time is required outside FullUI mode.
        If _applicationMode <> Mode.FullUI AndAlso
           Not startTime.HasValue Then
            Throw New CommandLineException(CommandLineException.ExMsg.MissingArgument,
                                           "8E0C",
                                           New ArgumentException($"No '{"startTime"}' was specified."))
        End If

        ' Parsed before the template is resolved, so an invalid value fails before any lookup or
        ' file load.
        If _cmdArgs.Exists("contenttype") Then
            _hasContentType = [Enum].TryParse(_cmdArgs.GetValue("contenttype"), True, _remarkContentType)
            If Not _hasContentType Then
                Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                               "1835",
                                               New ArgumentException($"The specified value for '{"contenttype"}' is invalid."))
            End If
        End If

        ' template
        Dim template As MobileRemark = Nothing
        Dim originString As String = String.Empty

        ' Template
        If _hasTemplateId Then
            ' The origin uses the trimmed id, while the lookup uses the raw argument text.
            Dim currentTemplateId As String = _cmdArgs.GetValue("templateId")
            originString = currentTemplateId.Trim
            Dim currentTemplate As RemarkTemplate = RemarkTemplates.List.GetRemarkTemplate(currentTemplateId)

            If currentTemplate Is Nothing Then
                Throw New CommandLineException(CommandLineException.ExMsg.NoTemplateWithSpecifiedTemplateIdFound,
                                               "590F",
                                               New ArgumentException($"No message template with the specified '{"templateId"}' was found."))
            ElseIf currentTemplate.MobileRemark Is Nothing Then
                Throw New CommandLineException(CommandLineException.ExMsg.TemplateContainsNoMobileMessage,
                                               "F818",
                                               New ArgumentException($"The template '{"templateId"}' contains no message for mobile clients."))
            Else
                ' Works on a copy made for this group, not on the template's own mobile remark.
                template = currentTemplate.MobileRemark.Copy(remarkGroup, RemarkPropertyCollection.NoProperties)
            End If
        ElseIf _hasTemplatePath Then
            template = MobileRemarkTemplateXmlFile.LoadMobileRemark(_cmdArgs.GetValue("templatePath"), remarkGroup)
            ' Unlike the desktop path, the origin here keeps the path exactly as given, untrimmed.
            originString = _cmdArgs.GetValue("templatePath")
        ElseIf _applicationMode = Mode.FullUI Then
            ' FullUI mode without a template starts from an empty mobile remark and defaults the
            ' start time to now.
            template = MobileRemark.CreateRemark(Guid.NewGuid(), remarkGroup)

            ' Apply default values
            If Not startTime.HasValue Then
                startTime = Date.Now
            End If
        Else
            Throw New CommandLineException(CommandLineException.ExMsg.MissingTemplate,
                                           "42F9",
                                           New ArgumentException("No template was specified."))
        End If

        ' Applied to every source, including the blank remark, before origin and identifiers are
        ' set.
        template.CleanUpMismatchedRestrictions()
        template.Origin = originString

        ' Always a fresh template with a new id, whatever the source was.
        Dim mobileRemarkTemplate As RemarkTemplate = RemarkTemplate.CreateTemplate(Guid.NewGuid, originString)
        mobileRemarkTemplate.MobileRemark = template

        ' Identifier
        Dim hasIdentifier As Boolean = False
        Dim identifier As String = String.Empty

        ' An externalId on the command line takes precedence over the one from the template.
        If _hasExternalId Then
            identifier = _externalId
            hasIdentifier = True
        ElseIf Not String.IsNullOrWhiteSpace(mobileRemarkTemplate.MobileRemark.ExternalId) Then
            identifier = mobileRemarkTemplate.MobileRemark.ExternalId
            hasIdentifier = True
        End If

        ' The same duplicate-detection requirement applies as for desktop remarks.
        If _action = Actions.CreateIfNotExisting AndAlso
           Not hasIdentifier AndAlso
           Not _checkOrigin Then

            Throw New CommandLineException(CommandLineException.ExMsg.MissingIdentifiers,
                                           "A3A0",
                                           New ArgumentException($"No identifier was specified. Possible identifiers are: '{"externalId"}', '{"checkOrigin"}'."))
        End If

        If hasIdentifier Then
            mobileRemarkTemplate.MobileRemark.ExternalId = identifier
        End If

        If _hasContentType Then
            mobileRemarkTemplate.MobileRemark.ContentType = _remarkContentType
        End If

        ' The UI receives the wrapped template and the two duplicate-comparison flags.
        If _applicationMode = Mode.FullUI Then
            NavigationPath = $"RemarkGroups/{remarkGroup.ID}/Remarks"
            ActionParameter = New CreateMobileRemarkActionParameter(remarkGroup.ID,
                                                                    mobileRemarkTemplate,
                                                                    startTime,
                                                                    _action = Actions.CreateIfNotExisting AndAlso hasIdentifier,
                                                                    _action = Actions.CreateIfNotExisting AndAlso _checkOrigin)
        Else
            ' Adjust StartTime
            Dim createdRemark As MobileRemark = mobileRemarkTemplate.MobileRemark.Copy(remarkGroup, RemarkPropertyCollection.NoProperties)
            ' Moves the copy so that its start equals the requested startTime.
            createdRemark.ShiftStartTime(startTime.Value - createdRemark.StartTime)

            ' Mobile remarks have no warnings, so the duplicate threshold is simply the start
            ' time. Any enabled match ending after it blocks creation.
            Dim startTimeOfEarliestStatusUpdate As Date = createdRemark.StartTime

            If _action = Actions.CreateIfNotExisting AndAlso
               remarkGroup.Remarks.Any(Function(r)
                                           Return r.Value.Enabled AndAlso
                                               (Not hasIdentifier OrElse r.Value.ExternalId = createdRemark.ExternalId) AndAlso
                                               (Not _checkOrigin OrElse r.Value.Origin = createdRemark.Origin) AndAlso
                                               r.Value.CurrentEndTime > startTimeOfEarliestStatusUpdate
                                       End Function) Then

                If _applicationMode = Mode.ResultUI Then
                    ReleaseAdmin()
                End If

                ShowText(String.Format(My.Resources.CLI_NoRemarkCreatedBecauseOverlappingRemarkWithIdenticalPropertiesExists, GetCurrentIdentifiersString(hasIdentifier, _checkOrigin)))

                Return
            End If

            ' Adjust Properties not set via the cmd line
            createdRemark.RequiredConfirmation = remarkGroup.RequiredConfirmation

            ' Resolve-message fields are passed as 0 or Nothing when the remark has none.
            Dim hasResolveMessage As Boolean = createdRemark.ResolveMessage IsNot Nothing
            Dim validationError As ValidationError(Of MobileRemarkValidationErrorType) =
                MobileRemark.Validate(createdRemark.StartTime,
                                      createdRemark.EndTime,
                                      createdRemark.Reason,
                                      createdRemark.Message,
                                      createdRemark.StatusUpdates.Any,
                                      createdRemark.StatusUpdates.Values.ToList,
                                      hasResolveMessage,
                                      If(hasResolveMessage, createdRemark.ResolveMessage.DisplayDuration, 0),
                                      If(hasResolveMessage, createdRemark.ResolveMessage.StartTime.Type, 0),
                                      If(hasResolveMessage AndAlso createdRemark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate, createdRemark.ResolveMessage.StartTime.Value, Nothing),
                                      hasResolveMessage AndAlso createdRemark.ResolveMessage.Content IsNot Nothing,
                                      If(hasResolveMessage, createdRemark.ResolveMessage.Content, Nothing),
                                      createdRemark.Categories.Any,
                                      createdRemark.Categories.Values.ToList,
                                      createdRemark.RegistrationOptions.Any,
                                      createdRemark.RegistrationOptions.Values.ToList,
                                      False)

            ' An invalid remark raises an error, so nothing is added, stored or published.
            If validationError IsNot Nothing Then
                Throw New CommandLineException(CommandLineException.ExMsg.CreatedMessageIsInvalid,
                                               "EF31",
                                               New ArgumentException($"The created message is invalid and can not be stored. ({validationError.Error})"))
            End If

            ' Stored before publishing, so the publication works on the saved state.
            remarkGroup.Remarks.Add(createdRemark)
            remarkGroup.Remarks.Store()

            ' When publishing, the text changes and gets the number of notified devices appended
            ' in parentheses.
            Dim message As String = My.Resources.CLI_RemarkCreatedAndStored
            If _publish Then
                Dim pushedDevicesCount As Integer = Publish(remarkGroup)
                message = $"{My.Resources.CLI_RemarkCreatedAndStoredAndPublished} ({String.Format(My.Resources.PushNotification_NotifiedDevices, pushedDevicesCount)})"
            End If

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ShowText(message)
        End If
    End Sub

    ''' <summary>
    ''' Mobile counterpart of DisableRemark. The change is stored in every mode; outside FullUI mode
    ''' the optional publication also reports the number of notified devices.
    ''' </summary>
    Private Sub DisableMobileRemark(ByVal remarkGroup As MobileRemarkGroup)
        Dim currentIdentifiers As List(Of String) = GetCurrentIdentifiers()

        If Not currentIdentifiers.Any() Then
            Throw New CommandLineException(CommandLineException.ExMsg.MissingIdentifiers,
                                           "8AFD",
                                           New ArgumentException($"No identifier was specified. Possible identifier are: {GetAllIdentifiersString()}."))
        End If

        ' An empty filter would match every remark, which is why an identifier is required above.
        Dim candidateRemarks As List(Of KeyValuePair(Of Guid, MobileRemark)) =
            GetEnabledActiveAndUpcomingMobileRemarks(remarkGroup.Remarks,
                                                     currentTime:=Date.Now,
                                                     propertiesToConsider:=GetRemarkPropertyRestrictions())

        If Not candidateRemarks.Any Then
            Throw New CommandLineException(CommandLineException.ExMsg.NoMessagesWithSpecifiedIdentifiersFound,
                                           "420F",
                                           New ArgumentException($"No matching message with the specified {If(currentIdentifiers.Count = 1, "identifier", "identifiers")} '{GetCurrentIdentifiersString()}' was found."))
        End If

        ' Every match is disabled.
        For Each candidate In candidateRemarks
            candidate.Value.Enabled = False
        Next

        ' Stored before the mode branch, so the change persists in FullUI mode too.
        remarkGroup.Remarks.Store()

        If _applicationMode = Mode.FullUI Then
            NavigationPath = $"RemarkGroups/{remarkGroup.ID}/Remarks"
            ActionParameter = New DisableRemarksActionParameter(remarkGroup.ID, candidateRemarks.Select(Function(keyValuePair) keyValuePair.Key).ToList)
        Else
            ' The device count is appended before String.Format fills the identifier placeholder.
            Dim message As String = My.Resources.CLI_RemarksDisabledByProperties

            If _publish Then
                Dim pushedDevicesCount As Integer = Publish(remarkGroup)
                message = $"{My.Resources.CLI_RemarksDisabledAndPublishedByProperties} ({String.Format(My.Resources.PushNotification_NotifiedDevices, pushedDevicesCount)})"
            End If

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ShowText(String.Format(message,
                                   GetCurrentIdentifiersString()))
        End If
    End Sub

    ''' <summary>
    ''' Mobile counterpart of ResolveRemark. It has no presentation type, and batch mode gives new
    ''' resolve messages the Default content type instead of the parsed one.
    ''' </summary>
    Private Sub ResolveMobileRemark(ByVal remarkGroup As MobileRemarkGroup)
        Dim currentIdentifiers As List(Of String) = GetCurrentIdentifiers()

        If Not currentIdentifiers.Any() Then
            Throw New CommandLineException(CommandLineException.ExMsg.MissingIdentifiers,
                                           "4148",
                                           New ArgumentException($"No identifier was specified. Possible identifier are: {GetAllIdentifiersString()}."))
        End If

        Dim currentTime As DateTime = Date.Now
        ' Truncated to the whole minute, as on the desktop path.
        Dim currentDateTime As New DateTime(currentTime.Year, currentTime.Month, currentTime.Day, currentTime.Hour, currentTime.Minute, 0)
        Dim candidateRemarks As List(Of KeyValuePair(Of Guid, MobileRemark)) =
            GetEnabledActiveAndUpcomingMobileRemarks(remarkGroup.Remarks,
                                                     currentDateTime,
                                                     propertiesToConsider:=GetRemarkPropertyRestrictions())

        If Not candidateRemarks.Any Then
            Throw New CommandLineException(CommandLineException.ExMsg.NoMessagesWithSpecifiedIdentifiersFound,
                                           "88E2",
                                           New ArgumentException($"No matching message with the specified {If(currentIdentifiers.Count = 1, "identifier", "identifiers")} '{GetCurrentIdentifiersString()}' was found."))
        End If

        ' Several matches are rejected in FullUI mode because the UI edits a single remark.
        If _applicationMode = Mode.FullUI AndAlso candidateRemarks.Count > 1 Then
            Throw New CommandLineException(CommandLineException.ExMsg.ResolvingMultipleMessagesInModeFullUi,
                                           "B43D",
                                           New ArgumentException("In 'FullUI' mode, only one message can be resolved but several messages have been found."))
        End If

        ' Get arguments
        Dim displayDurationSpecified As Boolean = _cmdArgs.Exists("displayDuration")
        ' The default of 1440 applies unless the argument is given or, in FullUI mode, an existing
        ' resolve message supplies its own value.
        Dim displayDuration As Integer = 1440
        If displayDurationSpecified AndAlso
           Not Integer.TryParse(_cmdArgs.GetValue("displayDuration"), displayDuration) Then
            Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                           "8CF8",
                                           New ArgumentException($"The specified value for '{"displayDuration"}' is invalid."))
        End If

        ' Parsed into the resolve content type; the flag records that the user chose one.
        If _cmdArgs.Exists("contenttype") Then
            _hasContentType = [Enum].TryParse(_cmdArgs.GetValue("contenttype"), True, _resolveMessageContentType)
            If Not _hasContentType Then
                Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                               "166D",
                                               New ArgumentException($"The specified value for '{"contenttype"}' is invalid."))
            End If
        End If

        ' FullUI mode builds one resolve message for the UI to apply and leaves the stored remark
        ' unchanged.
        If _applicationMode = Mode.FullUI Then
            Dim candidate As KeyValuePair(Of Guid, MobileRemark) = candidateRemarks.First
            Dim remarkToResolve As MobileRemark = candidate.Value
            Dim content As MultilingualString = If(remarkToResolve.ResolveMessage?.Content IsNot Nothing,
                                                   remarkToResolve.ResolveMessage.Content,
                                                   Nothing)

            If remarkToResolve.ResolveMessage IsNot Nothing Then
                If Not displayDurationSpecified Then
                    displayDuration = remarkToResolve.ResolveMessage.DisplayDuration
                End If

                ' Keeps the existing content type unless contenttype was given.
                If Not _hasContentType Then
                    _resolveMessageContentType = remarkToResolve.ResolveMessage.ContentType
                End If
            End If

            NavigationPath = $"RemarkGroups/{remarkGroup.ID}/Remarks"
            ActionParameter = New ResolveRemarksActionParameter(remarkGroup.ID,
                                                                remarkToResolve.Id)

            ' Existing creation and modification dates are carried over when a resolve message
            ' already exists.
            Dim resolveMessageToSet As MobileResolveMessage
            If remarkToResolve.ResolveMessage IsNot Nothing Then
                resolveMessageToSet = New MobileResolveMessage(displayDuration,
                                                               content,
                                                               New ResolveMessageTime(ResolveMessageTime.TimeType.SpecificDate, currentDateTime),
                                                               _resolveMessageContentType,
                                                               remarkToResolve.ResolveMessage.CreationDate,
                                                               remarkToResolve.ResolveMessage.ModificationDate)
            Else
                resolveMessageToSet = New MobileResolveMessage(displayDuration,
                                                               content,
                                                               New ResolveMessageTime(ResolveMessageTime.TimeType.SpecificDate, currentDateTime),
                                                               _resolveMessageContentType)
            End If

            ' Add throws if a ResolveMessage entry is already present.
            RemarkPropertiesToOverwrite.Add(RemarkProperty.ResolveMessage, resolveMessageToSet)
        Else
            ' Invalid remarks are collected with their errors and reported; valid ones are
            ' updated.
            Dim validationErrors As New Dictionary(Of MobileRemark, MobileRemarkValidationErrorType)
            Dim hasValidationError As Boolean = False

            For Each candidate In candidateRemarks
                Dim remarkToResolve As MobileRemark = candidate.Value

                Dim resolveMessageToSet As MobileResolveMessage
                If remarkToResolve.ResolveMessage Is Nothing Then
                    ' New messages use ResolveMessageContentType.Default here, even when
                    ' contenttype was given.
                    resolveMessageToSet = New MobileResolveMessage(displayDuration,
                                                                   Nothing,
                                                                   New ResolveMessageTime(ResolveMessageTime.TimeType.SpecificDate, currentDateTime),
                                                                   ResolveMessageContentType.Default)
                Else
                    ' The remark's own message is replaced only after the altered copy passes
                    ' validation.
                    resolveMessageToSet = remarkToResolve.ResolveMessage.Clone

                    If displayDurationSpecified Then
                        resolveMessageToSet.DisplayDuration = displayDuration
                    End If

                    If _hasContentType Then
                        resolveMessageToSet.ContentType = _resolveMessageContentType
                    End If

                    ' The start time is always set to the current minute.
                    resolveMessageToSet.StartTime = New ResolveMessageTime(ResolveMessageTime.TimeType.SpecificDate, currentDateTime)
                End If

                Const hasResolveMessage As Boolean = True
                Dim validationError As ValidationError(Of MobileRemarkValidationErrorType) =
                    MobileRemark.Validate(remarkToResolve.StartTime,
                                          remarkToResolve.EndTime,
                                          remarkToResolve.Reason,
                                          remarkToResolve.Message,
                                          remarkToResolve.StatusUpdates.Any,
                                          remarkToResolve.StatusUpdates.Values.ToList,
                                          hasResolveMessage,
                                          resolveMessageToSet.DisplayDuration,
                                          resolveMessageToSet.StartTime.Type,
                                          resolveMessageToSet.StartTime.Value,
                                          resolveMessageToSet.Content IsNot Nothing,
                                          resolveMessageToSet.Content,
                                          remarkToResolve.Categories.Any,
                                          remarkToResolve.Categories.Values.ToList,
                                          remarkToResolve.RegistrationOptions.Any,
                                          remarkToResolve.RegistrationOptions.Values.ToList,
                                          False)

                ' A failed validation leaves the remark unchanged.
                If validationError Is Nothing Then
                    remarkToResolve.ResolveMessage = resolveMessageToSet
                Else
                    validationErrors.Add(remarkToResolve, validationError.Error)
                    hasValidationError = True
                End If
            Next

            ' Stored even when some remarks failed validation.
            remarkGroup.Remarks.Store()

            ' The device count is appended only to the success text, not to the text that lists
            ' validation errors.
            Dim optionalPushMessage As String = String.Empty
            If _publish Then
                Dim pushedDevicesCount As Integer = Publish(remarkGroup)
                optionalPushMessage = $" ({String.Format(My.Resources.PushNotification_NotifiedDevices, pushedDevicesCount)})"
            End If

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            If hasValidationError Then
                ShowText(String.Format(If(_publish,
                                          My.Resources.CLI_RemarksResolvedAndPublishedByPropertiesWithErrors,
                                          My.Resources.CLI_RemarksResolvedByPropertiesWithErrors),
                                       GetCurrentIdentifiersString()) &
                         Environment.NewLine &
                         Environment.NewLine &
                         String.Join(Environment.NewLine & Environment.NewLine,
                                     validationErrors.Select(Function(item) $"[{item.Key.Id}]{Environment.NewLine}{item.Key.Reason.Default}{Environment.NewLine}{item.Value.GetCaption}")))
            Else
                ShowText(String.Format(If(_publish,
                                          My.Resources.CLI_RemarksResolvedAndPublishedByProperties & optionalPushMessage,
                                          My.Resources.CLI_RemarksResolvedByProperties),
                                       GetCurrentIdentifiersString()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' In FullUI mode the UI publishes; otherwise the group is published at once and the number of
    ''' notified devices is reported.
    ''' </summary>
    Private Sub PublishMobileRemarkGroup(ByVal remarkGroup As MobileRemarkGroup)
        If _applicationMode = Mode.FullUI Then
            NavigationPath = $"RemarkGroups/{remarkGroup.ID}"
            ActionParameter = New PublishRemarksActionParameter(remarkGroup.ID)
        Else
            Dim pushedDevicesCount As Integer = Publish(remarkGroup)

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ShowText($"{My.Resources.CLI_RemarkGroupPublished} ({String.Format(My.Resources.PushNotification_NotifiedDevices, pushedDevicesCount)})")
        End If
    End Sub

    ''' <summary>
    ''' Same as ArchiveRemarks, except that a mobile remark counts as expired by its ExpirationTime.
    ''' </summary>
    Private Sub ArchiveMobileRemarks(ByVal remarkGroup As MobileRemarkGroup)
        Dim thresholdTime As DateTime? = GetTime("threshold")
        If Not thresholdTime.HasValue Then
            thresholdTime = Date.Now
        End If

        ' The threshold is capped by GetPublicationLimit before remarks are compared with it.
        Dim archiveRemarks As List(Of KeyValuePair(Of Guid, MobileRemark)) =
            GetExpiredMobileRemarks(remarkGroup.Remarks, thresholdTime.Value)

        If _applicationMode = Mode.FullUI Then
            NavigationPath = $"RemarkGroups/{remarkGroup.ID}/Remarks"
            ActionParameter = New ArchiveRemarksActionParameter(remarkGroup.ID, archiveRemarks.Select(Function(keyValuePair) keyValuePair.Key).ToList)
        Else
            For Each archiveRemark In archiveRemarks
                remarkGroup.ArchivedRemarks.Add(archiveRemark.Value)
                remarkGroup.Remarks.Remove(archiveRemark.Value.Id)
            Next

            remarkGroup.ArchivedRemarks.Store()
            remarkGroup.Remarks.Store()

            If _publish Then
                Publish(remarkGroup)
            End If

            If _applicationMode = Mode.ResultUI Then
                ReleaseAdmin()
            End If

            ShowText(String.Format(If(_publish,
                                      My.Resources.CLI_RemarksArchivedAndPublished,
                                      My.Resources.CLI_RemarksArchived),
                                   thresholdTime.Value.ToString("g"),
                                   archiveRemarks.Count))
        End If
    End Sub

#End Region

#Region "DateTime"

    ''' <summary>
    ''' Reads a time argument in one of three forms: "{now±minutes}", text containing the part
    ''' variables year, month, day, hour and minute with optional modifiers, or a plain date string.
    ''' Returns Nothing when the argument is absent. Always drops seconds.
    ''' </summary>
    Private Function GetTime(ByVal argumentName As String) As DateTime?
        If Not _cmdArgs.Exists(argumentName) Then
            Return Nothing
        Else
            Dim timeString As String = _cmdArgs.GetValue(argumentName)
            Dim matches As MatchCollection
            Dim time As DateTime

            ' With exactly one now variable, only that variable counts and any other text in the
            ' value, other variables included, is ignored.
            matches = Regex.Matches(timeString,
                                    GetVariableRegexPattern(NowIdentifier),
                                    RegexOptions.IgnoreCase)

            If matches.Count = 1 Then
                ' One occurrence of current time variable

                Dim modifier As String = matches(0).Groups(1)?.Value
                ' The modifier is in minutes, so "{now-30}" gives half an hour ago and "{ now + 90
                ' }" gives 90 minutes ahead. An absent modifier yields 0.
                time = Date.Now.AddMinutes(ExtractVariableModifierValue(modifier, NowIdentifier, argumentName))
            ElseIf matches.Count > 1 Then
                ' More than one occurrence of current time variable
                Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                           "BBE8",
                                           New ArgumentException($"The variable '{NowIdentifier}' is specified several times in the argument '{argumentName}' ('{timeString}')."))

            ElseIf timeString.Contains(VariableIdentifierStart) AndAlso
               timeString.Contains(VariableIdentifierEnd) Then
                ' No occurrence of current time --> the time is derived from time variables for year, month, day, hour and minute.

                Dim yearMatches As MatchCollection = Regex.Matches(timeString,
                                                                   GetVariableRegexPattern(YearIdentifier),
                                                                   RegexOptions.IgnoreCase)
                Dim monthMatches As MatchCollection = Regex.Matches(timeString,
                                                                    GetVariableRegexPattern(MonthIdentifier),
                                                                    RegexOptions.IgnoreCase)
                Dim dayMatches As MatchCollection = Regex.Matches(timeString,
                                                                  GetVariableRegexPattern(DayIdentifier),
                                                                  RegexOptions.IgnoreCase)
                Dim hourMatches As MatchCollection = Regex.Matches(timeString,
                                                                   GetVariableRegexPattern(HourIdentifier),
                                                                   RegexOptions.IgnoreCase)
                Dim minuteMatches As MatchCollection = Regex.Matches(timeString,
                                                                     GetVariableRegexPattern(MinuteIdentifier),
                                                                     RegexOptions.IgnoreCase)

                ' Each part variable may appear at most once; repeating any of them raises an
                ' error.
                If yearMatches.Count > 1 OrElse
                   monthMatches.Count > 1 OrElse
                   dayMatches.Count > 1 OrElse
                   hourMatches.Count > 1 OrElse
                   minuteMatches.Count > 1 Then
                    Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                           "484F",
                                           New ArgumentException($"At least one variable in the argument '{argumentName}' ('{timeString}') is specified several times."))
                Else
                    ' Each variable is replaced by the current year (plain) or by the two-digit
                    ' month, day, hour or minute. The resulting text is then parsed as a date, and
                    ' only after that are the modifiers added, so that calendar arithmetic handles
                    ' overflow.
                    Dim replacedTimeString = timeString
                    Dim now As DateTime = Date.Now

                    Dim yearModifier As Integer = 0
                    Dim monthModifier As Integer = 0
                    Dim dayModifier As Integer = 0
                    Dim hourModifier As Integer = 0
                    Dim minuteModifier As Integer = 0

                    If yearMatches.Count = 1 Then
                        ' For example, "{year}-{month}-{day+1} 08:00" becomes today's date at
                        ' 08:00 and then gains one day through AddDays. On the last day of a month
                        ' this correctly rolls over into the next month, which adding to the day
                        ' number as text would not.
                        replacedTimeString = replacedTimeString.Replace(yearMatches(0).Value,
                                                                        now.Year.ToString)

                        Dim modifier As String = yearMatches(0).Groups(1)?.Value
                        yearModifier = ExtractVariableModifierValue(modifier, YearIdentifier, argumentName)
                    End If

                    If monthMatches.Count = 1 Then
                        replacedTimeString = replacedTimeString.Replace(monthMatches(0).Value,
                                                                        now.Month.ToString("D2"))

                        Dim modifier As String = monthMatches(0).Groups(1)?.Value
                        monthModifier = ExtractVariableModifierValue(modifier, MonthIdentifier, argumentName)
                    End If

                    If dayMatches.Count = 1 Then
                        replacedTimeString = replacedTimeString.Replace(dayMatches(0).Value,
                                                                        now.Day.ToString("D2"))

                        Dim modifier As String = dayMatches(0).Groups(1)?.Value
                        dayModifier = ExtractVariableModifierValue(modifier, DayIdentifier, argumentName)
                    End If

                    If hourMatches.Count = 1 Then
                        replacedTimeString = replacedTimeString.Replace(hourMatches(0).Value,
                                                                        now.Hour.ToString("D2"))

                        Dim modifier As String = hourMatches(0).Groups(1)?.Value
                        hourModifier = ExtractVariableModifierValue(modifier, HourIdentifier, argumentName)
                    End If

                    If minuteMatches.Count = 1 Then
                        replacedTimeString = replacedTimeString.Replace(minuteMatches(0).Value,
                                                                        now.Minute.ToString("D2"))

                        Dim modifier As String = minuteMatches(0).Groups(1)?.Value
                        minuteModifier = ExtractVariableModifierValue(modifier, MinuteIdentifier, argumentName)
                    End If

                    ' DateTime.TryParse uses the current culture, so the order of date parts must
                    ' suit that culture.
                    If Not DateTime.TryParse(replacedTimeString, time) Then
                        Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                               "14D9",
                                               New ArgumentException($"The specified '{argumentName}' '{timeString}' could not be parsed to a valid date."))

                    Else
                        ' Modifiers are applied from years down to minutes. AddMonths clamps the
                        ' day to the target month's length before any day modifier is added.
                        time = time.AddYears(yearModifier)
                        time = time.AddMonths(monthModifier)
                        time = time.AddDays(dayModifier)
                        time = time.AddHours(hourModifier)
                        time = time.AddMinutes(minuteModifier)
                    End If
                End If
            Else
                ' With no variables, the value is parsed directly with the current culture.
                If Not DateTime.TryParse(timeString, time) Then
                    Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                           "8532",
                                           New ArgumentException($"The specified '{argumentName}' '{timeString}' could not be parsed to a valid date."))

                End If
            End If

            ' Rebuilds the value without seconds and fractions, so "{now}" at 14:37:52 returns
            ' 14:37:00.
            Return New DateTime(time.Year, time.Month, time.Day, time.Hour, time.Minute, 0)
        End If
    End Function

#End Region

    ''' <summary>
    ''' Loads the desktop licence, publishes to every endpoint of the group and then saves the group
    ''' as XML.
    ''' </summary>
    Private Sub Publish(remarkGroup As RemarkGroup)
        LicenceLoader.LoadDesktopClientsLicence()

        For Each endpoint In remarkGroup.Endpoints
            ' Each endpoint receives the remarks that are valid for publication under its own
            ' expired-remark offset, through the provider chosen for that endpoint.
            Core.Publish.Provider.GetProvider(endpoint.Value).PublishDefault(remarkGroup, remarkGroup.Remarks.ValidForPublication(endpoint.Value.ExpiredRemarkPublicationOffset))
        Next

        ' The group is saved after all endpoints have been published.
        remarkGroup.Store(Core.Data.Provider.ProviderType.Xml)
    End Sub

    ''' <summary>
    ''' Loads the mobile licence, publishes to each endpoint, registers the customer id with the
    ''' mobile service and, when allowed, sends a push notification. Returns the number of devices
    ''' notified, or 0 when no push was sent.
    ''' </summary>
    Private Function Publish(remarkGroup As MobileRemarkGroup) As Integer
        Dim pushedDevicesCount As Integer = 0

        LicenceLoader.LoadMobileClientsLicence()

        ' Set only when at least one remark goes to an endpoint with the Default output format.
        Dim hasPublishToAnyMobileEndpoint As Boolean = False
        Dim publishedMobileRemarks As New Dictionary(Of Guid, MobileRemark)
        Dim publishedMobileRemarksWithFullDocument As New Dictionary(Of Guid, MobileRemark)

        For Each endpoint In remarkGroup.Endpoints
            ' The list is computed per endpoint, because each endpoint has its own expired-remark
            ' offset.
            Dim publishedMobileRemarksByEndpoint As List(Of MobileRemark) = remarkGroup.Remarks.ValidForPublication(endpoint.Value.ExpiredRemarkPublicationOffset)

            For Each publishedMobileRemark As MobileRemark In publishedMobileRemarksByEndpoint
                ' A remark sent to several endpoints is counted once, keyed by its Id.
                If Not publishedMobileRemarks.ContainsKey(publishedMobileRemark.Id) Then
                    publishedMobileRemarks.Add(publishedMobileRemark.Id, publishedMobileRemark)
                End If

                ' Only messages going to default-format (full document) endpoints feed the notification restrictions below.
                ' Other formats are published but never trigger a push.
                If endpoint.Value.OutputFormat.Type = OutputFormatType.Default Then
                    hasPublishToAnyMobileEndpoint = True

                    If Not publishedMobileRemarksWithFullDocument.ContainsKey(publishedMobileRemark.Id) Then
                        publishedMobileRemarksWithFullDocument.Add(publishedMobileRemark.Id, publishedMobileRemark)
                    End If
                End If
            Next

            ' Each endpoint's provider publishes exactly that endpoint's list.
            Core.Publish.Provider.GetProvider(endpoint.Value).PublishMobile(remarkGroup, publishedMobileRemarksByEndpoint)
        Next

        ' The customer id comes from the mobile licence loaded at the start. It is sent to the
        ' mobile service and also kept on the group.
        Dim cId As String = Licence.GetLicence(Licence.ProductType.MobileClients).CustomerId
        MobileService.Instance.UpdateRemarkGroupCustomerId(remarkGroup.PermissionToken, remarkGroup.ID, cId)
        remarkGroup.LastPublicationCustomerId = cId

        ' A push needs a pending push on the group, permission through notifyMobileClients, a
        ' Default-format endpoint and at least one remark in the restrictions.
        If remarkGroup.PendingPush AndAlso
           _notifyMobileClients Then

            If hasPublishToAnyMobileEndpoint Then
                ' The categories, domains and codes of the push come from the full-document
                ' remarks only.
                Dim restrictions As MobileRemarkGroupNotificationRestrictions = remarkGroup.GetNotificationRestrictions(publishedMobileRemarksWithFullDocument.Values.ToList)
                If restrictions.HasAnyPublishedRemark Then
                    pushedDevicesCount = MobileService.Instance.SendPushNotification(remarkGroup.PermissionToken,
                                                                                     remarkGroup.ID,
                                                                                     restrictions.Categories,
                                                                                     restrictions.Domains,
                                                                                     restrictions.Codes)
                End If
            End If
        End If

        ' All published remarks are marked as pushed, even when no notification was sent.
        remarkGroup.MarkAsPushed(publishedMobileRemarks.Values)

        ' 0 unless SendPushNotification ran.
        Return pushedDevicesCount
    End Function
#End Region

    ''' <summary>
    ''' Returns the earlier of the given threshold and the hard limit, which is now minus
    ''' REMARK_PUBLISHING_OFFSET_IN_MINUTES. A threshold later than the hard limit, such as the
    ''' default of now, is pulled back to it.
    ''' </summary>
    Private Function GetPublicationLimit(Optional thresholdTime As DateTime? = Nothing) As DateTime
        Dim hardLimit As Date = Date.Now.AddMinutes(-Core.Constants.REMARK_PUBLISHING_OFFSET_IN_MINUTES)

        If Not thresholdTime.HasValue Then
            Return hardLimit
        Else
            ' Compares the nullable threshold, which has a value on this branch.
            If thresholdTime > hardLimit Then
                Return hardLimit
            Else
                Return thresholdTime.Value
            End If
        End If
    End Function

#Region "Helper"

    ''' <summary>
    ''' Keeps remarks that match every given identifier, are enabled, and either are running (start
    ''' at or before the given time and CurrentEndTime after it) or start later. An empty
    ''' restriction dictionary skips both identifier tests, so every remark that is enabled and
    ''' running or upcoming matches.
    ''' </summary>
    Private Function GetEnabledActiveAndUpcomingRemarks(remarks As Remarks,
                                                        currentTime As DateTime,
                                                        propertiesToConsider As IDictionary(Of RemarkProperty, String)) As List(Of KeyValuePair(Of Guid, Remark))
        Return remarks.Where(Function(currentRemark)
                                 If Not propertiesToConsider.ContainsKey(RemarkProperty.ExternalId) OrElse
                                     currentRemark.Value.ExternalId = propertiesToConsider(RemarkProperty.ExternalId) Then

                                     If Not propertiesToConsider.ContainsKey(RemarkProperty.Origin) OrElse
                                         currentRemark.Value.Origin = propertiesToConsider(RemarkProperty.Origin) Then

                                         ' A remark whose CurrentEndTime equals the given time
                                         ' counts as ended.
                                         Return currentRemark.Value.Enabled AndAlso (
                                             (currentRemark.Value.StartTime <= currentTime AndAlso
                                              currentRemark.Value.CurrentEndTime > currentTime) OrElse
                                             currentRemark.Value.StartTime > currentTime)
                                     Else
                                         Return False
                                     End If
                                 Else
                                     Return False
                                 End If
                             End Function).ToList
    End Function

    ''' <summary>
    ''' A remark counts as expired when its TotalEndTime lies strictly before the capped publication
    ''' limit.
    ''' </summary>
    Private Function GetExpiredRemarks(remarks As Remarks,
                                       thresholdTime As DateTime) As List(Of KeyValuePair(Of Guid, Remark))

        Dim publicationLimit As DateTime = GetPublicationLimit(thresholdTime)
        ' A TotalEndTime exactly at the limit is not archived.
        Return remarks.Where(Function(currentRemark) publicationLimit > currentRemark.Value.TotalEndTime).ToList
    End Function

    ''' <summary>
    ''' Same selection as for desktop remarks, applied to mobile remarks.
    ''' </summary>
    Private Function GetEnabledActiveAndUpcomingMobileRemarks(remarks As MobileRemarks,
                                                              currentTime As DateTime,
                                                              propertiesToConsider As IDictionary(Of RemarkProperty, String)) As List(Of KeyValuePair(Of Guid, MobileRemark))
        Return remarks.Where(Function(currentRemark)
                                 If Not propertiesToConsider.ContainsKey(RemarkProperty.ExternalId) OrElse
                                     currentRemark.Value.ExternalId = propertiesToConsider(RemarkProperty.ExternalId) Then

                                     If Not propertiesToConsider.ContainsKey(RemarkProperty.Origin) OrElse
                                         currentRemark.Value.Origin = propertiesToConsider(RemarkProperty.Origin) Then

                                         Return currentRemark.Value.Enabled AndAlso (
                                             (currentRemark.Value.StartTime <= currentTime AndAlso
                                              currentRemark.Value.CurrentEndTime > currentTime) OrElse
                                             currentRemark.Value.StartTime > currentTime)
                                     Else
                                         Return False
                                     End If
                                 Else
                                     Return False
                                 End If
                             End Function).ToList
    End Function

    ''' <summary>
    ''' Mobile remarks count as expired by ExpirationTime, strictly before the capped limit.
    ''' </summary>
    Private Function GetExpiredMobileRemarks(remarks As MobileRemarks,
                                             thresholdTime As DateTime) As List(Of KeyValuePair(Of Guid, MobileRemark))

        Dim publicationLimit As DateTime = GetPublicationLimit(thresholdTime)
        Return remarks.Where(Function(currentRemark) publicationLimit > currentRemark.Value.ExpirationTime).ToList
    End Function

    ''' <summary>
    ''' Builds the list of identifier names, externalId then origin, on the first call and caches
    ''' it. Every later call returns that cached list whatever flags it passes.
    ''' </summary>
    Private Function GetCurrentIdentifiers(ByVal hasExternalId As Boolean, ByVal hasOrigin As Boolean) As List(Of String)
        ' The cache is never reset, so the first caller decides the content.
        If _identifiers Is Nothing Then
            Dim currentIdentifiers As New List(Of String)
            If hasExternalId Then
                currentIdentifiers.Add("externalId")
            End If

            If hasOrigin Then
                currentIdentifiers.Add("origin")
            End If

            _identifiers = currentIdentifiers
        End If

        Return _identifiers
    End Function

    ''' <summary>
    ''' Uses the flags parsed from the command line.
    ''' </summary>
    Private Function GetCurrentIdentifiers() As List(Of String)
        Return GetCurrentIdentifiers(_hasExternalId, _hasOrigin)
    End Function

    ''' <summary>
    ''' Joins the names with "', '", so callers that add outer quotes show 'externalId', 'origin'.
    ''' Like the list, the text is cached on first use.
    ''' </summary>
    Private Function GetCurrentIdentifiersString(ByVal hasExternalId As Boolean, ByVal hasOrigin As Boolean) As String
        If _identifiersString Is Nothing Then
            _identifiersString = String.Join("', '", GetCurrentIdentifiers(hasExternalId, hasOrigin))
        End If

        Return _identifiersString
    End Function

    Private Function GetCurrentIdentifiersString() As String
        Return GetCurrentIdentifiersString(_hasExternalId, _hasOrigin)
    End Function

    ''' <summary>
    ''' Lists both supported identifiers for messages that report a missing identifier.
    ''' </summary>
    Private Function GetAllIdentifiersString() As String
        Return $"'{"externalId"}', '{"origin"}'"
    End Function

    ''' <summary>
    ''' Turns the parsed identifiers into the filter used by the candidate queries. Only non-blank,
    ''' trimmed values are added, and with neither identifier the dictionary stays empty.
    ''' </summary>
    Private Function GetRemarkPropertyRestrictions() As Dictionary(Of RemarkProperty, String)
        Dim remarkPropertyRestrictions As New Dictionary(Of RemarkProperty, String)
        If _hasExternalId Then
            remarkPropertyRestrictions.Add(RemarkProperty.ExternalId, _externalId)
        End If

        If _hasOrigin Then
            remarkPropertyRestrictions.Add(RemarkProperty.Origin, _origin)
        End If

        Return remarkPropertyRestrictions
    End Function

    ''' <summary>
    ''' Closes the data source when one was obtained. A failure to close is logged with its own
    ''' source id instead of being thrown.
    ''' </summary>
    Private Sub ReleaseAdmin()
        Try
            If _dataSource IsNot Nothing Then
                _dataSource.Close()
            End If
        Catch ex As Exception
            ' A more specific exit code set earlier is kept; only a successful run is changed to
            ' 1.
            If _exitCode = 0 Then
                _exitCode = 1
            End If
            LogError(ex, "5816")
        End Try
    End Sub

    ''' <summary>
    ''' For now the pattern is "{\s*now\s*([-+]\s*\d*)?\s*}", which matches "{now}", "{ now - 15 }"
    ''' and "{NOW+90}" when case is ignored.
    ''' </summary>
    Private Function GetVariableRegexPattern(identifier As String) As String
        Return $"{VariableIdentifierStart}\s*{identifier}\s*{ModifierRegex}\s*{VariableIdentifierEnd}"
    End Function

    ''' <summary>
    ''' Returns 0 for an absent or blank modifier; an unmatched regex group returns an empty Value.
    ''' Otherwise the text after RemoveChar(" "c) must parse as an Integer with a leading sign:
    ''' "+30" gives 30, while a lone "+" raises an error.
    ''' </summary>
    Private Function ExtractVariableModifierValue(modifierString As String, variableName As String, argumentName As String) As Integer
        If String.IsNullOrWhiteSpace(modifierString) Then
            Return 0
        Else
            Dim modifierInteger As Integer

            If Not Integer.TryParse(modifierString.RemoveChar(" "c),
                                    modifierInteger) Then
                Throw New CommandLineException(CommandLineException.ExMsg.InvalidArgumentValue,
                                               "92DB",
                                               New ArgumentException($"The specified modifier '{modifierString}' for '{variableName}' from the argument '{argumentName}' is invalid."))
            End If

            Return modifierInteger
        End If
    End Function

#End Region

#Region "Types"
    ''' <summary>
    ''' FullUI prepares work for the UI; ResultUI does the work and shows the result in a box;
    ''' Silent does the work with console and log output only. Execute exits the process in the last
    ''' two modes.
    ''' </summary>
    Private Enum Mode
        FullUI
        ResultUI
        Silent
    End Enum

    ''' <summary>
    ''' Parsed from the action argument with TryParseSecure. Create and CreateIfNotExisting go to
    ''' the same handler, which adds the duplicate check only for the latter.
    ''' </summary>
    Private Enum Actions
        Create
        CreateIfNotExisting
        Disable
        Resolve
        Publish
        Archive
    End Enum

#End Region

End Class
