' Fills two labels with the version numbers from the current and the startup application
' information, and restarts the application when the admin-mode button is clicked.
Imports PRIRADEX.aws.Admin.Core

Public Class frmDataSourceUpdateRequired
    Public Sub New()
        InitializeComponent()

        ' This must run after InitializeComponent, because the labels it writes to are created
        ' there.
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Dim aai = ApplicationInformation.LoadCurrentApplicationInformation()
        Dim ais = ApplicationInformation.LoadStartupApplicationInformation()

        lblAdminVersionCurrent.Text = aai.ApplicationVersion.ToStringOrNotAvailable(3)
        lblAdminVersionPrevious.Text = ais.ApplicationVersion.ToStringOrNotAvailable(3)
    End Sub

    Private Sub btnAdminMode_Click(sender As Object, e As EventArgs) Handles btnAdminMode.Click
        Execution.Application.Restart(False, True)
    End Sub
End Class
