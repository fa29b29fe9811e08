''' <summary>
''' Asks whether a named mobile remark group should be removed globally or locally; either button
''' closes the dialog with OK, and the caller reads RemoveLocally afterwards to learn which was
''' chosen.
''' </summary>
Public Class frmRemoveMobileRemarkGroup
    Private ReadOnly _remarkGroupName As String
	Private _removeLocally As Boolean

	Public ReadOnly Property RemoveLocally As Boolean
		Get
			Return _removeLocally
		End Get
	End Property

	Public Sub New(ByVal remarkGroupName As String)
        ' Stored before SetupUI runs, because SetupUI puts this name into the intro text.
        _remarkGroupName = remarkGroupName
        ' This call is required by the designer.
        InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		SetupUI()
	End Sub

	Private Sub btnRemoveGlobal_Click(sender As Object, e As EventArgs) Handles btnRemoveGlobal.Click
		_removeLocally = False
		DialogResult = DialogResult.OK
	End Sub

	Private Sub btnRemoveLocally_Click(sender As Object, e As EventArgs) Handles btnRemoveLocally.Click
		_removeLocally = True
		DialogResult = DialogResult.OK
	End Sub

	Private Sub SetupUI()
        lblIntro.Text = String.Format(My.Resources.frmRemoveMobileRemarkGroup_Remove_Intro, _remarkGroupName)
    End Sub
End Class
