' Persistable holder of the Teams preview channel. It is marked loaded after construction and
' marked modified only when the setter receives a channel that Object.Equals reports as different.
Imports PRIRADEX.Utils.Persistency

Public Class MicrosoftTeamsSettings
    Inherits ObjectBase

    Private _previewChannel As MicrosoftTeamsChannel

    Public Property PreviewChannel() As MicrosoftTeamsChannel
        Get
            Return Me._previewChannel
        End Get
        Set(value As MicrosoftTeamsChannel)
            If Not Object.Equals(value, Me._previewChannel) Then
                Me._previewChannel = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public Sub New(previewChannel As MicrosoftTeamsChannel)
        Me._previewChannel = previewChannel
        MarkAsLoaded()
    End Sub
End Class
