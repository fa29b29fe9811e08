' Shows the name, description and channel list of the group passed to the constructor, filling the
' controls on Load and calling the list control's CloseView when the form closes.
Imports PRIRADEX.aws.Admin.Core

Public Class frmMicrosoftTeamsGroupDetails

#Region "Public Properties"

	Public Property TeamsGroup As MicrosoftTeamsGroup

#End Region


#Region "Construtors"

	Public Sub New(teamsGroup As MicrosoftTeamsGroup)
		Me.InitializeComponent()
		Me.TeamsGroup = teamsGroup
	End Sub

#End Region


#Region "Form Events"

	Private Sub frmMicrosoftTeamsGroupDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Me.Icon = NativeMethods.IconFromBitmap(My.Resources.MicrosoftTeamsPackage)
		' Without a group, the controls keep their designer values.
		If Me.TeamsGroup IsNot Nothing Then
			' A null or empty name shows "-".
			Me.lblName.Text = If(String.IsNullOrEmpty(Me.TeamsGroup.Name), "-", Me.TeamsGroup.Name)
			Me.txtDescription.Text = Me.TeamsGroup.Description
			Me.selTeams.FillList(Me.TeamsGroup.TeamsChannels, Nothing)
			' Clears the grid's selection after filling, so no row looks chosen.
			Me.selTeams.dgvTeamsEntries.ClearSelection()
		End If
		Me.btnClose.Select()
	End Sub

	Private Sub frmMicrosoftTeamsGroupDetails_Closing() Handles Me.Closing
		Me.selTeams.CloseView()
	End Sub

#End Region

End Class
