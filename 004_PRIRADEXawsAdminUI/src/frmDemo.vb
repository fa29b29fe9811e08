' Shows an evaluation dialog that counts down the days left in a trial period. On load it stores
' the first start date in user settings and reads the desktop-client licence expiry date. From
' these it derives the total and remaining days, which drive a progress bar and two labels. The
' start button closes the dialog with OK, and the link label opens the product website in the
' default browser.
Imports PRIRADEX.aws.Admin.Core.Security
Public Class frmDemo

    Private Sub frmDemo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim startupDate As Date = DateTime.Now
        Dim totalDays As Integer = 0
        Dim daysLeft As Integer = 0

        ' A year of 1970 marks a first start date that was never set, so the current time becomes
        ' the stored start of the trial.
        If My.Settings.FirstStartupDate.Year = 1970 Then
            My.Settings.FirstStartupDate = startupDate
        Else
            Try
                startupDate = My.Settings.FirstStartupDate
            Catch ex As Exception
                My.Settings.FirstStartupDate = startupDate
            End Try
        End If

        Try
            My.Settings.Save()
        Catch ex As Exception
            Core.Logger.Instance.Log(ex, "7B7F")
        End Try

        Dim expirationDate As Date = Licence.GetLicence(Licence.ProductType.DesktopClients).ExpiryDate.Date

        ' For example, an expiry 30 days after the first start with 10 days elapsed gives
        ' totalDays 30 and daysLeft 20.
        totalDays = expirationDate.Subtract(startupDate).Days
        daysLeft = totalDays - Date.Now.Date.Subtract(startupDate).Days
        If daysLeft < 0 Then daysLeft = 0


        ' Keeps Maximum at least as large as Value, because the progress bar rejects a value above
        ' its maximum; an expiry before the start date leaves both at 0.
        If totalDays < daysLeft Then totalDays = daysLeft
        pgbDaysLeft.Minimum = 0
        pgbDaysLeft.Maximum = totalDays
        pgbDaysLeft.Value = daysLeft

        Select Case daysLeft
            Case 0
                lblDaysLeft.Font = New Font(lblDaysLeft.Font, FontStyle.Bold)
                lblDaysLeft.Text = My.Resources.frmDemo_lblDaysLeft_Expired
            Case 1
                lblDaysLeft.Text = My.Resources.frmDemo_lblDaysLeft_Today
            Case Else
                lblDaysLeft.Text = String.Format(My.Resources.frmDemo_lblDaysLeft_Days, daysLeft)
        End Select

        If daysLeft = 0 Then
            lblIntroduction.Text = My.Resources.frmDemo_lblIntroduction_EvaluationExpired
        Else
            lblIntroduction.Text = String.Format(My.Resources.frmDemo_lblIntroduction_EvaluationPhase, expirationDate.ToShortDateString)
        End If

        lnkWebsite.Text = "https://www.product-site.example"

    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub lnkWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
        Try
            Process.Start("https://www.product-site.example")
        Catch ex As Exception

        End Try
    End Sub
End Class
