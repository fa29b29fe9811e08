' Collects the executing assembly's version and four message database versions into one read-only
' snapshot: desktop, mobile, and the web-client script files for each. The values are set only by
' the constructor. LoadCurrentApplicationInformation reads them live from the assembly and the
' publish files. LoadStartupApplicationInformation instead asks the current data provider and
' returns the derived StartupApplicationInformation.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Publish.Xml
Imports System.Reflection

Public Class ApplicationInformation

    Public ReadOnly Property ApplicationVersion As Version

    Public ReadOnly Property MessageDatabaseVersionDesktopClient As Version

    Public ReadOnly Property MessageDatabaseVersionMobileClient As Version

    Public ReadOnly Property MessageDatabaseVersionDesktopRemarksWebClient As Version

    Public ReadOnly Property MessageDatabaseVersionMobileRemarksWebClient As Version

    Public Sub New(applicationVersion As Version, messageDatabaseVersionDesktopClient As Version, messageDatabaseVersionMobileClient As Version, messageDatabaseVersionDesktopRemarksWebClient As Version, messageDatabaseVersionMobileRemarksWebClient As Version)
        _ApplicationVersion = applicationVersion
        _MessageDatabaseVersionDesktopClient = messageDatabaseVersionDesktopClient
        _MessageDatabaseVersionMobileClient = messageDatabaseVersionMobileClient
        _MessageDatabaseVersionDesktopRemarksWebClient = messageDatabaseVersionDesktopRemarksWebClient
        _MessageDatabaseVersionMobileRemarksWebClient = messageDatabaseVersionMobileRemarksWebClient
    End Sub

    ''' <summary>
    ''' Loads the version information for the current state of the application and the underlying data.
    ''' </summary>
    ''' <returns>The current application information</returns>
    Public Shared Function LoadCurrentApplicationInformation() As ApplicationInformation
        ' This is the assembly that contains this code, which need not be the entry executable
        ' that launched the process.
        Dim applicationVersion As Version = Assembly.GetExecutingAssembly().GetName().Version

        ' Each publish file type reports its own version independently, so the four values can
        ' differ from one another.
        Dim messageDatabaseVersionDesktopClient As Version = DefaultXmlFile.CurrentVersion()
        Dim messageDatabaseVersionMobileClient As Version = MobileXmlFile.CurrentVersion()
        Dim messageDatabaseVersionDesktopRemarksWebClient As Version = DefaultJavaScriptFile.CurrentVersion()
        Dim messageDatabaseVersionMobileRemarksWebClient As Version = MobileJavaScriptFile.CurrentVersion()

        Return New ApplicationInformation(applicationVersion, messageDatabaseVersionDesktopClient, messageDatabaseVersionMobileClient, messageDatabaseVersionDesktopRemarksWebClient, messageDatabaseVersionMobileRemarksWebClient)
    End Function

    ''' <summary>
    ''' Nothing is read from the assembly here; every value, including the flags the subclass adds,
    ''' comes from the current provider.
    ''' </summary>
    Public Shared Function LoadStartupApplicationInformation() As StartupApplicationInformation
        Return Provider.GetCurrentProvider().GetStartupApplicationInformation()
    End Function

End Class
