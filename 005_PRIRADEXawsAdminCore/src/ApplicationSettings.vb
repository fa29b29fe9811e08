' Gives shared, read-only access to App.config appSettings values with built-in defaults, plus a
' few process-wide flags that can be set at run time. Most settings load lazily: the getter checks
' a shared backing field (Nothing, or an empty Nullable), calls the matching Initialize function
' on first access, and caches the result for the rest of the process, so later edits to the config
' file are not picked up. Integer and Boolean values are parsed strictly, so malformed text throws
' from the getter on first access instead of falling back to the default. TenantPath is the
' exception to lazy loading, and a locked counter lets several callers block shutdown
' independently.
Imports System.Configuration
Imports System.IO

''' <summary>
''' Parameters that can be read by a config file
''' The default can be overridden by setting the parameter in the AppSettings section of the App.config (e.g. PRIRADEX.aws.Admin.exe.config
''' </summary>
Public Class ApplicationSettings
    ''' <summary>
    ''' Get Or set the IsShutdownBlocked by a process threadsave.
    ''' </summary>
    Private Shared ReadOnly _shutdownBlockCounterLockObject As New Object

    ''' <summary>
    ''' Counts outstanding block requests: each Set True adds one and each Set False removes one, so
    ''' shutdown stays blocked until every blocker has released. Example: two callers set True (2),
    ''' one sets False (1), and the getter still returns True.
    ''' </summary>
    Private Shared _shutdownBlockCounter As Integer = 0

    Public Shared Property IsShutdownBlocked() As Boolean
        Get
            SyncLock _shutdownBlockCounterLockObject
                ' Reads under the same lock as the setter, so a read never sees a half-applied
                ' increment or decrement.
                Return _shutdownBlockCounter > 0
            End SyncLock
        End Get
        Set(value As Boolean)
            SyncLock _shutdownBlockCounterLockObject
                If value Then
                    _shutdownBlockCounter += 1
                Else
                    _shutdownBlockCounter -= 1
                    ' Keeps surplus releases from driving the count negative. Example: at 0, Set
                    ' False gives -1, which is reset to 0, so the next Set True gives 1 and really
                    ' blocks instead of leaving the count at 0.
                    If _shutdownBlockCounter < 0 Then _shutdownBlockCounter = 0
                End If
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Time in Seconds that is used to prolong the runtime of the application with unlock code is active
    ''' </summary>
    ''' <remarks>Default Value: 59 Sec.</remarks>
    Public Shared ReadOnly Property UnlockRequestTime As Integer
        Get
            ' A Nullable backing field is used so that "not loaded yet" can be told apart from a
            ' loaded value.
            If Not _unlockRequestTime.HasValue Then _unlockRequestTime = InitializeUnlockRequestTime()
            Return _unlockRequestTime.Value
        End Get
    End Property
    Private Shared _unlockRequestTime As Integer? = Nothing
    Private Shared Function InitializeUnlockRequestTime() As Integer

        Dim timeSt As String = ConfigurationManager.AppSettings("UnlockRequestTime")
        If Not String.IsNullOrEmpty(timeSt) Then
            ' Integer.Parse throws on non-numeric or out-of-range text; the exception reaches the
            ' property's caller and nothing is cached, so the next read tries again.
            Dim time As Integer = Integer.Parse(timeSt)
            ' Zero and negative values fall back to the default. Example: "0" gives 59, "120"
            ' gives 120.
            If time > 0 Then
                Return time
            End If
        End If
        Return 59
    End Function

    Public Shared ReadOnly Property ReadingConfirmationServiceUrl As Uri
        Get
            ' A Nothing field means the value is not loaded yet; once built, the Uri is reused.
            If _readingConfirmationServiceUrl Is Nothing Then _readingConfirmationServiceUrl = InitializeDefaultReadingConfirmationServiceUrl()
            Return _readingConfirmationServiceUrl
        End Get
    End Property
    Private Shared _readingConfirmationServiceUrl As Uri = Nothing
    Private Shared Function InitializeDefaultReadingConfirmationServiceUrl() As Uri
        Dim url As String = ConfigurationManager.AppSettings("ReadingConfirmationServiceUrl")
        ' Only a missing or empty value falls back; any other text goes to New Uri, which throws
        ' UriFormatException for whitespace or relative text.
        If String.IsNullOrEmpty(url) Then url = "https://count.vendor.example"
        Return New Uri(url)
    End Function

    Public Shared ReadOnly Property MobileServiceUrl As Uri
        Get
            If _mobileServiceUrl Is Nothing Then _mobileServiceUrl = InitializeDefaultMobileServiceUrl()
            Return _mobileServiceUrl
        End Get
    End Property
    Private Shared _mobileServiceUrl As Uri = Nothing
    Private Shared Function InitializeDefaultMobileServiceUrl() As Uri
        Dim url As String = ConfigurationManager.AppSettings("MobileServiceUrl")
        If String.IsNullOrEmpty(url) Then url = "https://mobileservice.vendor.example/api/v2"
        Return New Uri(url)
    End Function

    ''' <summary>
    ''' Address of the update service (appSetting UpdateServiceUrl).
    ''' </summary>
    Public Shared ReadOnly Property UpdateServiceUrl As Uri
        Get
            If _updateServiceUrl Is Nothing Then _updateServiceUrl = InitializeDefaultUpdateServiceUrl()
            Return _updateServiceUrl
        End Get
    End Property
    Private Shared _updateServiceUrl As Uri = Nothing
    Private Shared Function InitializeDefaultUpdateServiceUrl() As Uri
        Dim url As String = ConfigurationManager.AppSettings("UpdateServiceUrl")
        If String.IsNullOrEmpty(url) Then url = "https://update.example/UpdateService.svc"
        Return New Uri(url)
    End Function

    ''' <summary>
    ''' Google OAuth 2.0 token address for the Firebase service-account token (appSetting
    ''' GoogleOAuthTokenUrl); also the audience of the signed assertion.
    ''' </summary>
    Public Shared ReadOnly Property GoogleOAuthTokenUrl As Uri
        Get
            ' Uses the same load-once pattern: an empty or missing appSetting yields Google's
            ' public token endpoint.
            If _googleOAuthTokenUrl Is Nothing Then _googleOAuthTokenUrl = InitializeGoogleOAuthTokenUrl()
            Return _googleOAuthTokenUrl
        End Get
    End Property
    Private Shared _googleOAuthTokenUrl As Uri = Nothing
    Private Shared Function InitializeGoogleOAuthTokenUrl() As Uri
        Dim url As String = ConfigurationManager.AppSettings("GoogleOAuthTokenUrl")
        If String.IsNullOrEmpty(url) Then url = "https://oauth2.googleapis.com/token"
        Return New Uri(url)
    End Function

    ''' <summary>
    ''' Is fixed in code and not read from the config file.
    ''' </summary>
    Public Shared ReadOnly Property ReadingConfirmationOffsetInDays As Integer = 1

    Public Shared ReadOnly Property PushNotificationsEnabled As Boolean
        Get
            If Not _pushNotificationsEnabled.HasValue Then _pushNotificationsEnabled = InitializePushNotificationsEnabled()
            Return _pushNotificationsEnabled.Value
        End Get
    End Property
    Private Shared _pushNotificationsEnabled As Boolean? = Nothing
    Private Shared Function InitializePushNotificationsEnabled() As Boolean
        Dim result As Boolean
        Dim value As String = ConfigurationManager.AppSettings("PushNotificationsEnabled")
        If Not String.IsNullOrEmpty(value) Then
            ' Boolean.Parse accepts only "True" or "False" (case-insensitive, surrounding
            ' whitespace allowed); values such as "1" or "yes" throw FormatException.
            result = Boolean.Parse(value)
        Else
            ' Unlike the other feature and bypass flags in this class, push notifications are on
            ' when the setting is absent.
            result = True
        End If
        Return result
    End Function

    Public Shared ReadOnly Property FtpProxyBypassEnabled As Boolean
        Get
            If Not _ftpProxyBypassEnabled.HasValue Then _ftpProxyBypassEnabled = InitializeFtpProxyBypassEnabled()
            Return _ftpProxyBypassEnabled.Value
        End Get
    End Property
    Private Shared _ftpProxyBypassEnabled As Boolean? = Nothing
    Private Shared Function InitializeFtpProxyBypassEnabled() As Boolean
        Dim result As Boolean
        Dim value As String = ConfigurationManager.AppSettings("FtpProxyBypassEnabled")
        If Not String.IsNullOrEmpty(value) Then
            result = Boolean.Parse(value)
        Else
            result = False
        End If
        Return result
    End Function

    Public Shared ReadOnly Property WebDavProxyBypassEnabled As Boolean
        Get
            If Not _webDavProxyBypassEnabled.HasValue Then _webDavProxyBypassEnabled = InitializeWebDavProxyBypassEnabled()
            Return _webDavProxyBypassEnabled.Value
        End Get
    End Property
    ''' <summary>
    ''' With no initializer, this Nullable still starts empty, so it behaves like the other flag
    ''' fields.
    ''' </summary>
    Private Shared _webDavProxyBypassEnabled As Boolean?
    Private Shared Function InitializeWebDavProxyBypassEnabled() As Boolean
        Dim result As Boolean
        Dim value As String = ConfigurationManager.AppSettings("WebDavProxyBypassEnabled")
        If Not String.IsNullOrEmpty(value) Then
            result = Boolean.Parse(value)
        Else
            result = False
        End If
        Return result
    End Function

    Public Shared ReadOnly Property MicrosoftGraphUrl As Uri
        Get
            If _microsoftGraphUrl Is Nothing Then _microsoftGraphUrl = InitializeMicrosoftGraphUrl()
            Return _microsoftGraphUrl
        End Get
    End Property
    Private Shared _microsoftGraphUrl As Uri = Nothing

    Public Shared ReadOnly Property MicrosoftOnlineLoginUrl As Uri
        Get
            If _microsoftOnlineLoginUrl Is Nothing Then _microsoftOnlineLoginUrl = InitializeMicrosoftOnlineLoginUrl()
            Return _microsoftOnlineLoginUrl
        End Get
    End Property
    Private Shared _microsoftOnlineLoginUrl As Uri = Nothing

    Public Shared ReadOnly Property FeatureFirebaseRealtimeDatabaseEnabled As Boolean
        Get
            If Not _featureFirebaseRealtimeDatabaseEnabled.HasValue Then _featureFirebaseRealtimeDatabaseEnabled = InitializeFeatureFirebaseRealtimeDatabaseEnabled()
            Return _featureFirebaseRealtimeDatabaseEnabled.Value
        End Get
    End Property
    Private Shared _featureFirebaseRealtimeDatabaseEnabled As Boolean? = Nothing
    Private Shared Function InitializeFeatureFirebaseRealtimeDatabaseEnabled() As Boolean
        Dim result As Boolean
        Dim value As String = ConfigurationManager.AppSettings("FeatureFirebaseRealtimeDatabaseEnabled")
        If Not String.IsNullOrEmpty(value) Then
            result = Boolean.Parse(value)
        Else
            result = False
        End If
        Return result
    End Function

    Public Shared ReadOnly Property FirebaseRealtimeDatabaseProxyBypassEnabled As Boolean
        Get
            If Not _firebaseRealtimeDatabaseProxyBypassEnabled.HasValue Then _firebaseRealtimeDatabaseProxyBypassEnabled = InitializeFirebaseRealtimeDatabaseProxyBypassEnabled()
            Return _firebaseRealtimeDatabaseProxyBypassEnabled.Value
        End Get
    End Property
    Private Shared _firebaseRealtimeDatabaseProxyBypassEnabled As Boolean? = Nothing
    Private Shared Function InitializeFirebaseRealtimeDatabaseProxyBypassEnabled() As Boolean
        Dim result As Boolean
        Dim value As String = ConfigurationManager.AppSettings("FirebaseRealtimeDatabaseProxyBypassEnabled")
        If Not String.IsNullOrEmpty(value) Then
            result = Boolean.Parse(value)
        Else
            result = False
        End If
        Return result
    End Function

    Public Shared ReadOnly Property FeatureMongoDbAtlasEnabled As Boolean
        Get
            If Not _featureMongoDbAtlasEnabled.HasValue Then _featureMongoDbAtlasEnabled = InitializeFeatureMongoDbAtlasEnabled()
            Return _featureMongoDbAtlasEnabled.Value
        End Get
    End Property
    Private Shared _featureMongoDbAtlasEnabled As Boolean? = Nothing
    Private Shared Function InitializeFeatureMongoDbAtlasEnabled() As Boolean
        Dim result As Boolean
        Dim value As String = ConfigurationManager.AppSettings("FeatureMongoDbAtlasEnabled")
        If Not String.IsNullOrEmpty(value) Then
            result = Boolean.Parse(value)
        Else
            result = False
        End If
        Return result
    End Function

    ''' <summary>
    ''' Is a plain run-time switch with no config lookup.
    ''' </summary>
    Public Shared Property IsAdminModeEnabled As Boolean = False

    ''' <summary>
    ''' Is computed when the class's shared fields are initialized, not on first read like the other
    ''' settings, and can be replaced through the setter. An exception from InitializeTenantPath
    ''' would therefore surface when the class is first used.
    ''' </summary>
    Public Shared Property TenantPath As String = InitializeTenantPath()


    Private Shared Function InitializeTenantPath() As String
        ' The configured Data_XmlFileLocation is passed through Helper.MakePathAbsolute before the
        ' emptiness test below.
        Dim pathInConfig = Helper.MakePathAbsolute(ConfigurationManager.AppSettings("Data_XmlFileLocation"))

        If String.IsNullOrWhiteSpace(pathInConfig) Then
            ' Falls back to the application's directory when the result is null, empty or
            ' whitespace.
            Return My.Application.Info.DirectoryPath
        Else
            Return pathInConfig
        End If

    End Function


    Public Shared ReadOnly Property TenantName As String
        Get
            ' Trailing separators are trimmed first; otherwise GetFileName would return an empty
            ' string. Example: "C:\Data\TenantA\" becomes "C:\Data\TenantA", which gives
            ' "TenantA". The name is recomputed on every read, so it follows changes made through
            ' the TenantPath setter.
            Return Path.GetFileName(TenantPath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar))
        End Get
    End Property

    Public Shared ReadOnly Property MultiTenantMode As Boolean
        Get
            If Not _multiTenantMode.HasValue Then _multiTenantMode = InitializeMultiTenantMode()
            Return _multiTenantMode.Value
        End Get
    End Property
    Private Shared _multiTenantMode As Boolean? = Nothing
    Private Shared Function InitializeMultiTenantMode() As Boolean
        Dim result As Boolean
        Dim value As String = ConfigurationManager.AppSettings("MultiTenantMode")
        If Not String.IsNullOrEmpty(value) Then
            result = Boolean.Parse(value)
        Else
            result = False
        End If
        Return result
    End Function

    Public Shared ReadOnly Property UserAgent As String
        Get
            If _userAgent Is Nothing Then _userAgent = InitializeUserAgent()
            Return _userAgent
        End Get
    End Property
    Private Shared _userAgent As String = Nothing

#Region "Initialize"
    Private Shared Function InitializeMicrosoftGraphUrl() As Uri
        Dim url As String = ConfigurationManager.AppSettings("MicrosoftGraphUrl")
        ' If callers resolve relative paths against this base with the Uri constructor, the
        ' trailing slash matters: without it, the last segment "v1.0" would be replaced rather
        ' than extended.
        If String.IsNullOrEmpty(url) Then url = "https://graph.microsoft.com/v1.0/"
        Return New Uri(url)
    End Function

    Private Shared Function InitializeMicrosoftOnlineLoginUrl() As Uri
        Dim url As String = ConfigurationManager.AppSettings("MicrosoftOnlineLoginUrl")
        If String.IsNullOrEmpty(url) Then url = "https://login.microsoftonline.com/"
        Return New Uri(url)
    End Function

    Private Shared Function InitializeUserAgent() As String
        ' Version.ToString gives the four-part major.minor.build.revision form, appended after the
        ' slash.
        Return String.Format("PRIRADEX.aws.Admin/{0}", Reflection.Assembly.GetExecutingAssembly().GetName().Version)
    End Function
#End Region
End Class
