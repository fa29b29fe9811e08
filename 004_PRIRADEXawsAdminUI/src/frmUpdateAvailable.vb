''' <summary>
''' Shows the running assembly's version next to an offered release, and lets the user open the
''' release notes, additional info or download location. The caller must set ReleaseInfo before the
''' form loads. Load uses it to fill the labels, show the critical-update icon and enable the links
''' and button.
''' </summary>
Public Class frmUpdateAvailable

#Region "Properties"

    ''' <summary>
    ''' If this is Nothing, the critical icon stays hidden and the new-version controls keep their
    ''' designer defaults.
    ''' </summary>
    Public Property ReleaseInfo As Core.UpdateService.ReleaseInfo

#End Region

#Region "Constructors"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Eventhandlers"

    Private Sub frmUpdateAvailable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim version As Version = Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Dim versionString As String = String.Format("{0}.{1}.{2}", version.Major, version.Minor, version.Build)

        lblCurrentVersion.Text = versionString

        pbxCriticalUpdates.Visible = ReleaseInfo IsNot Nothing AndAlso ReleaseInfo.ContainsCriticalUpdates

        If ReleaseInfo IsNot Nothing AndAlso ReleaseInfo.NewRelease IsNot Nothing Then
            lblNewVersion.Text = ReleaseInfo.NewRelease.Version.ToString()
            lnkReleaseNotes.Visible = ReleaseInfo.NewRelease.ReleaseNotesLocation IsNot Nothing
            lnkAdditionalInfos.Visible = ReleaseInfo.NewRelease.AdditionalInfoLocation IsNot Nothing
            ' Each control shows only when its URI exists, which keeps the click handlers below
            ' from reaching a missing location.
            btnDownload.Enabled = ReleaseInfo.NewRelease.PublishingLocation IsNot Nothing
        End If
    End Sub

    Private Sub lnkReleaseNotes_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkReleaseNotes.LinkClicked
        Try
            ' The shell opens the absolute URI with its default handler. Any failure is caught and
            ' ignored, leaving the dialog open without notice.
            Process.Start(ReleaseInfo.NewRelease.ReleaseNotesLocation.AbsoluteUri)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDownload_Click(sender As Object, e As System.EventArgs) Handles btnDownload.Click
        Try
            Process.Start(ReleaseInfo.NewRelease.PublishingLocation.AbsoluteUri)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lnkAdditionalInfos_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAdditionalInfos.LinkClicked
        Try
            Process.Start(ReleaseInfo.NewRelease.AdditionalInfoLocation.AbsoluteUri)
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
