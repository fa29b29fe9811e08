''' <summary>
''' Shows one Teams channel read-only. The constructor stores the channel, and the Load handler
''' copies its fields into labels, showing a dash for an empty name. A discontinuation warning
''' appears only for incoming-webhook channels, and its link opens workflow setup help.
''' </summary>
Public Class frmMicrosoftTeamsChannelDetails

    Public Property TeamsChannel As Core.MicrosoftTeamsChannel


    Public Sub New(channel As Core.MicrosoftTeamsChannel)

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' May be Nothing; Load then leaves the detail labels at their designer values.
        Me.TeamsChannel = channel

    End Sub

    Private Sub frmMicrosoftTeamsChannelDetails_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.MicrosoftTeams)
        ' Caps the width at its current value and the height at the primary screen height.
        Me.MaximumSize = New Size(Me.Width, Screen.PrimaryScreen.Bounds.Height)

        If Me.TeamsChannel IsNot Nothing Then

            Me.lblName.Text = If(
                String.IsNullOrEmpty(Me.TeamsChannel.Name),
                "-",
                Me.TeamsChannel.Name
            )

            Me.txtDescription.Text = Me.TeamsChannel.Description
            Me.lblLanguage.Text = Me.TeamsChannel.GetLanguageString()
            ' Leaves the label empty when no webhook URI is set.
            Me.lblUri.Text = Me.TeamsChannel.WebhookUri?.ToString()
            Me.lblTimezone.Text = Me.TeamsChannel.GetTimezoneString()

        End If

        Me.btnClose.Select()

        ' Hidden when there is no channel, without dereferencing Nothing.
        Me.tlpEndOfSupportWarning.Visible = Me.TeamsChannel IsNot Nothing AndAlso Me.TeamsChannel.ChannelType = Core.MicrosoftTeamsChannelType.IncomingWebhook
        Me.lblEndOfSupprtInfo.Text = My.Resources.Warning_TeamsIncomingWebhookDiscontinuation

    End Sub

    Private Sub lnkFurtherInformation_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFurtherInformation.LinkClicked
        Core.Help.ShowHelp(Core.Help.HelpLinkType.SetUpMicrosoftTeamsWorkflow)
    End Sub

End Class
