''' <summary>
''' Carries a publish request for a remark group, tagged Publish by the base constructor; the
''' constructor takes only the group id, and RemarkId is settable afterwards.
''' </summary>
Public Class PublishRemarksActionParameter
    Inherits CommandLineActionParameter
    Public Sub New(remarkGroupId As Guid)
        MyBase.New(remarkGroupId, CommandLineActionParameterType.Publish)

        RemarkId = RemarkId
    End Sub

#Region "Public variables"
    Public Property RemarkId() As Guid
        Get
            Return m_RemarkId
        End Get
        Set(value As Guid)
            m_RemarkId = value
        End Set
    End Property
    Private m_RemarkId As Guid
#End Region
End Class
