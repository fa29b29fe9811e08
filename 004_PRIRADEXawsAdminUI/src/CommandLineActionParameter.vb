''' <summary>
''' Abstract base for the requests a command line hands on to the interface. Each subclass
''' constructor passes its remark group id and one fixed CommandLineActionParameterType through the
''' protected constructor, so a consumer reads ActionType to know which subclass to cast to.
''' Processed starts False, and nothing here sets it.
''' </summary>
Public MustInherit Class CommandLineActionParameter
    Public Property RemarkGroupId() As Guid
        Get
            Return m_RemarkGroupId
        End Get
        Set(value As Guid)
            m_RemarkGroupId = Value
        End Set
    End Property
    Private m_RemarkGroupId As Guid

    Public Property ActionType() As CommandLineActionParameterType
        Get
            Return m_ActionType
        End Get
        Set(value As CommandLineActionParameterType)
            m_ActionType = Value
        End Set
    End Property
    Private m_ActionType As CommandLineActionParameterType

    Public Property Processed() As Boolean
        Get
            Return m_Processed
        End Get
        Set(value As Boolean)
            m_Processed = Value
        End Set
    End Property
    Private m_Processed As Boolean

    ''' <summary>
    ''' Protected, so only derived classes construct it; both values can still be replaced
    ''' afterwards through the public setters.
    ''' </summary>
    Protected Sub New(remarkGroupId As Guid, actionType As CommandLineActionParameterType)
        Me.RemarkGroupId = remarkGroupId
        Me.ActionType = actionType
    End Sub
End Class

''' <summary>
''' The action a command-line request hands on to the user interface in FullUI mode.
''' </summary>
Public Enum CommandLineActionParameterType
    CreateRemark
    CreateMobileRemark
    DisableRemarks
    ResolveRemarks
    Publish
    ArchiveRemark
End Enum
