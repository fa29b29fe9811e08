''' <summary>
''' Collects Impact values for one remark ID; the constructor creates both Guid-keyed maps empty and
''' leaves the two single impacts at their default.
''' </summary>
Public Class RemarkCountResult
    Public RemarkId As Guid
    Public WarningImpacts As Dictionary(Of Guid, Impact)
    Public StatusUpdateImpacts As Dictionary(Of Guid, Impact)
    Public ResolveMessageImpact As Impact
    Public RemarkImpact As Impact


    Public Sub New(remarkId As Guid)
        Me.RemarkId = remarkId
        Me.WarningImpacts = New Dictionary(Of Guid, Impact)
        Me.StatusUpdateImpacts = New Dictionary(Of Guid, Impact)
    End Sub
End Class
