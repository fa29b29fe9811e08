''' <summary>
''' Stores a remark's impacts. The constructor creates empty warning and status-update dictionaries
''' keyed by Guid. LastServiceCheck, RemarkImpact and ResolveMessageImpact start as Nothing.
''' </summary>
Public Class RemarkImpact

    Public RemarkId As Guid

    Public Property LastServiceCheck As DateTime?

    Public Property RemarkImpact As Impact

    Public Property WarningImpacts As Dictionary(Of Guid, Impact)

    Public Property StatusUpdateImpacts As Dictionary(Of Guid, Impact)

    Public Property ResolveMessageImpact As Impact

    Public Sub New(remarkId As Guid)
        WarningImpacts = New Dictionary(Of Guid, Impact)()
        StatusUpdateImpacts = New Dictionary(Of Guid, Impact)()
        Me.RemarkId = remarkId
    End Sub

End Class
