''' <summary>
''' Tracks, in process-wide shared sets, the IDs of remark templates and of remarks grouped by their
''' remark group's ID. The sets are created lazily on first access, the Add overloads only grow
''' them, and IsEmpty reports whether anything has been recorded.
''' </summary>
Public Class RecentlyUsedCache

    Private Shared _remarksPerRemarkGroup As Dictionary(Of Guid, HashSet(Of Guid))
    Public Shared ReadOnly Property RemarksPerRemarkGroup As Dictionary(Of Guid, HashSet(Of Guid))
        Get
            If _remarksPerRemarkGroup Is Nothing Then
                _remarksPerRemarkGroup = New Dictionary(Of Guid, HashSet(Of Guid))
            End If

            Return _remarksPerRemarkGroup
        End Get
    End Property

    Private Shared _remarkTemplates As HashSet(Of Guid)
    Public Shared ReadOnly Property RemarkTemplates As HashSet(Of Guid)
        Get
            If _remarkTemplates Is Nothing Then
                _remarkTemplates = New HashSet(Of Guid)
            End If

            Return _remarkTemplates
        End Get
    End Property

    Public Shared Function IsEmpty() As Boolean

        ' A group entry with an empty set does not count, so the cache is empty when there are no
        ' template IDs and every group set holds no IDs.
        Return Not RemarkTemplates.Any AndAlso Not RemarksPerRemarkGroup.Any(Function(remarksPerRemarkGroup) remarksPerRemarkGroup.Value.Any)

    End Function

    Public Shared Sub Add(value As RemarkTemplate)

        RemarkTemplates.Add(value.ID)

    End Sub

    Public Shared Sub Add(value As Remark)
        ' Remarks without a RemarkGroup are not recorded. The group's set is created on first use,
        ' and the HashSet ignores duplicate IDs.
        If value.RemarkGroup IsNot Nothing Then
            If Not RemarksPerRemarkGroup.ContainsKey(value.RemarkGroup.ID) Then
                RemarksPerRemarkGroup(value.RemarkGroup.ID) = New HashSet(Of Guid)
            End If

            RemarksPerRemarkGroup(value.RemarkGroup.ID).Add(value.Id)
        End If
    End Sub

    Public Shared Sub Add(value As MobileRemark)

        ' Same rule as the Remark overload: no group means nothing is recorded.
        If value.RemarkGroup IsNot Nothing Then
            If Not RemarksPerRemarkGroup.ContainsKey(value.RemarkGroup.ID) Then
                RemarksPerRemarkGroup(value.RemarkGroup.ID) = New HashSet(Of Guid)
            End If

            RemarksPerRemarkGroup(value.RemarkGroup.ID).Add(value.Id)
        End If

    End Sub

End Class
