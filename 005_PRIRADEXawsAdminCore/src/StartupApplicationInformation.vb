''' <summary>
''' Extends the version snapshot with flags that record which remark group kinds exist, and decides
''' which client message databases need an update. Each check requires the new version to be
''' strictly greater than the stored one and the matching group kind to exist. The mobile check also
''' needs the data source version, queried from the provider on every call, to be at least 1.18. The
''' web check needs it to be at least 1.20 and needs a web endpoint without a web client. For
''' example, a 1.19 data source with mobile groups and a newer mobile version requires a mobile
''' update but never a web update.
''' </summary>
Public Class StartupApplicationInformation
    Inherits ApplicationInformation

    ''' <summary>
    ''' The minimum version for the admin the start supporting mobile remarks.
    ''' </summary>
    Private Shared ReadOnly AdminReleaseVersionMobileRemarkGroup As New Version(1, 18)

    ''' <summary>
    ''' The minimum version for the admin the start supporting web clients.
    ''' </summary>
    Private Shared ReadOnly AdminReleaseVersionWebClient As New Version(1, 20)

    Public ReadOnly Property HasAnyMobileRemarkGroup As Boolean

    Public ReadOnly Property HasAnyWebPublishEndpointWithoutWebClient As Boolean

    Public ReadOnly Property HasAnyDesktopRemarkGroup As Boolean

    Public Sub New(applicationVersion As Version, messageDatabaseVersionDesktopClient As Version, messageDatabaseVersionMobileClient As Version, messageDatabaseVersionDesktopRemarksWebClient As Version, messageDatabaseVersionMobileRemarksWebClient As Version, hasAnyDesktopRemarkGroup As Boolean, hasAnyMobileRemarkGroup As Boolean, hasAnyWebPublishEndpointWithoutWebClient As Boolean)
        MyBase.New(applicationVersion, messageDatabaseVersionDesktopClient, messageDatabaseVersionMobileClient, messageDatabaseVersionDesktopRemarksWebClient, messageDatabaseVersionMobileRemarksWebClient)

        _HasAnyMobileRemarkGroup = hasAnyMobileRemarkGroup
        _HasAnyWebPublishEndpointWithoutWebClient = hasAnyWebPublishEndpointWithoutWebClient
        _HasAnyDesktopRemarkGroup = hasAnyDesktopRemarkGroup
    End Sub

    Public Function IsDesktopClientUpdateRequired(newMessageDatabaseVersion As Version) As Boolean
        Return newMessageDatabaseVersion.CompareTo(MessageDatabaseVersionDesktopClient) > 0 AndAlso HasAnyDesktopRemarkGroup
    End Function

    Public Function IsMobileClientUpdateRequired(newMessageDatabaseVersion As Version) As Boolean
        Return New Version(Data.Provider.GetCurrentProvider().GetCurrentDataSourceVersion()).CompareTo(AdminReleaseVersionMobileRemarkGroup) >= 0 AndAlso
               HasAnyMobileRemarkGroup AndAlso
               newMessageDatabaseVersion.CompareTo(MessageDatabaseVersionMobileClient) > 0
    End Function

    Public Function IsWebClientUpdateRequired(newDesktopRemarkMessageDatabaseVersion As Version, newMobileRemarkMessageDatabaseVersion As Version) As Boolean

        Return New Version(Data.Provider.GetCurrentProvider().GetCurrentDataSourceVersion()).CompareTo(AdminReleaseVersionWebClient) >= 0 AndAlso
               HasAnyWebPublishEndpointWithoutWebClient AndAlso
               (
                   (newDesktopRemarkMessageDatabaseVersion.CompareTo(MessageDatabaseVersionDesktopRemarksWebClient) > 0 AndAlso HasAnyDesktopRemarkGroup) OrElse
                   (newMobileRemarkMessageDatabaseVersion.CompareTo(MessageDatabaseVersionMobileRemarksWebClient) > 0 AndAlso HasAnyMobileRemarkGroup)
               )
    End Function

End Class
