Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Restarts the desktop clients of message groups: each endpoint of each group publishes a
''' restart (Publish provider PublishRestart), showing the progress; the groups are stored
''' afterwards because the endpoints' client sessions change.
''' </summary>
Public Class frmRestartClients
    Inherits frmProgress

    Private ReadOnly _remarkGroups As List(Of RemarkGroup)

    Public Sub New(remarkGroups As List(Of RemarkGroup))
        MyBase.New("Restart clients")
        _remarkGroups = remarkGroups
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim work As New List(Of KeyValuePair(Of RemarkGroup, Endpoints.PublishEndpoint))
        For Each group In _remarkGroups
            For Each endpoint In group.Endpoints.Values
                work.Add(New KeyValuePair(Of RemarkGroup, Endpoints.PublishEndpoint)(group, endpoint))
            Next
        Next
        RunItems(work, Function(p) p.Key.Name & " - " & p.Value.Content(),
                 Sub(p) Publish.Provider.GetProvider(p.Value).PublishRestart(p.Key))
        RemarkGroups.List.Store()
    End Sub

End Class
