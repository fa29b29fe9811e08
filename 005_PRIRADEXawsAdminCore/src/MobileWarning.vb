''' <summary>
''' A warning for mobile clients, created as new through CreateWarning or as loaded through the
''' friend constructors. Clone keeps the ID, the time and both dates, with a cloned message. Copy
''' gets a fresh ID and the current time for both dates.
''' </summary>
Public Class MobileWarning
    Inherits WarningBase

#Region "(protected) Constructor(s)"

    Protected Sub New(ByVal id As Guid, ByVal time As WarningTime, ByVal message As Core.MultilingualString, ByVal isNew As Boolean)
        MyBase.New(id, time, message)
        MyBase.MarkAsNew()
    End Sub

#End Region

#Region "(friend) Constructor(s)"

    Friend Sub New(ByVal id As Guid, ByVal time As WarningTime, ByVal message As MultilingualString)
        ' Without dates, the warning is built as loaded, with both creation and modification set
        ' to the current time.
        Me.New(id, time, message, DateTime.Now, DateTime.Now)
    End Sub

    Friend Sub New(ByVal id As Guid, ByVal time As WarningTime, ByVal message As MultilingualString, ByVal creationDate As DateTime, ByVal modificationDate As DateTime)
        MyBase.New(id, time, message, creationDate, modificationDate)
        MyBase.MarkAsLoaded()
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Shared Function CreateWarning(ByVal id As Guid, ByVal time As WarningTime, ByVal message As MultilingualString) As MobileWarning
        Return New MobileWarning(id, time, message, True)
    End Function

    Public Overrides Function Clone() As Object
        Return New MobileWarning(_id, _time, CType(_message.Clone(), MultilingualString), _creationDate, _modificationDate)
    End Function

    Public Function Copy() As MobileWarning
        Return New MobileWarning(Guid.NewGuid(), _time, CType(_message.Clone(), MultilingualString))
    End Function

#End Region

End Class
