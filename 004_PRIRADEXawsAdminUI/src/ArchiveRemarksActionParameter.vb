''' <summary>
''' Carries an archive request for a remark group: the base records the group id and the
''' ArchiveRemark action, and RemarkIds keeps the given list as passed.
''' </summary>
Public Class ArchiveRemarksActionParameter
    Inherits CommandLineActionParameter

    Public Property RemarkIds() As List(Of Guid)
        Get
            Return m_RemarkIds
        End Get
        Set(value As List(Of Guid))
            m_RemarkIds = Value
        End Set
    End Property
    Private m_RemarkIds As List(Of Guid)

    Public Sub New(remarkGroupId As Guid, remarkIds As List(Of Guid))
        MyBase.New(remarkGroupId, CommandLineActionParameterType.ArchiveRemark)
        Me.RemarkIds = remarkIds
    End Sub
End Class
