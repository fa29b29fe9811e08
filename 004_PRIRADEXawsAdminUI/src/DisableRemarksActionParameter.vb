''' <summary>
''' Carries a disable request for a remark group: the base records the group id and the
''' DisableRemarks action, and RemarkIds keeps the given list as passed.
''' </summary>
Public Class DisableRemarksActionParameter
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
        MyBase.New(remarkGroupId, CommandLineActionParameterType.DisableRemarks)
        Me.RemarkIds = remarkIds
    End Sub
End Class
