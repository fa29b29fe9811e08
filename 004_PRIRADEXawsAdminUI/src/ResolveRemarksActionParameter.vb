''' <summary>
''' Carries a resolve request naming exactly one remark in a group; the base records the group id
''' and the ResolveRemarks action, and RemarkId holds the target.
''' </summary>
Public Class ResolveRemarksActionParameter
    Inherits CommandLineActionParameter

    Public Property RemarkId() As Guid
        Get
            Return m_RemarkId
        End Get
        Set(value As Guid)
            m_RemarkId = Value
        End Set
    End Property
    Private m_RemarkId As Guid
    Public Sub New(remarkGroupId As Guid, remarkId As Guid)
        MyBase.New(remarkGroupId, CommandLineActionParameterType.ResolveRemarks)

        Me.RemarkId = remarkId
    End Sub
End Class
