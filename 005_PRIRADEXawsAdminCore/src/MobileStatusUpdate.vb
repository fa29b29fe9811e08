''' <summary>
''' A status update for mobile remarks. It is built as new through CreateStatusUpdate, or as loaded
''' through the friend constructors, which take a creation date. The conversion and copy methods
''' move an update to another remark by keeping its distance from the remark start time, and they
''' give the result a fresh ID. Clone instead keeps the ID and both dates, with a cloned message.
''' Equals compares ID, creation date and message.
''' </summary>
Public Class MobileStatusUpdate
    Inherits StatusUpdateBase

#Region "(protected) Constructor(s)"

    Protected Sub New(ByVal id As Guid, ByVal message As MultilingualString)
        MyBase.New(id, message)
        MyBase.MarkAsNew()
    End Sub

#End Region

#Region "(friend) Constructor(s)"

    Friend Sub New(ByVal id As Guid, ByVal creationDate As DateTime, ByVal message As MultilingualString)
        ' A loaded update built without a modification date uses the current time for it.
        Me.New(id, creationDate, message, DateTime.Now)
    End Sub

    Friend Sub New(ByVal id As Guid, ByVal creationDate As DateTime, ByVal message As MultilingualString, ByVal modificationDate As DateTime)
        MyBase.New(id, message, creationDate, modificationDate)
        _creationDate = creationDate
        MyBase.MarkAsLoaded()
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Shared Function ConvertAndKeepTimeDelta(ByVal statusUpdate As StatusUpdate, ByVal sourceRemarkStartTime As Date, ByVal destinationRemarkStartTime As Date, ByVal availableCultures As List(Of Globalization.CultureInfo)) As MobileStatusUpdate
        Dim cleanMessage = MultilingualString.CleanUpLocalizations(statusUpdate.Message(), availableCultures)

        Dim statusUpdateTime As Date = DateTime.Now()
        ' A Date time keeps its distance from the source start: an update at 10:30 on a remark
        ' starting at 10:00 lands 30 minutes after the destination start. An Offset time counts
        ' minutes after the destination start. Any other type, such as None, uses the current
        ' time.
        If (statusUpdate.Time().Type = Core.StatusUpdateTime.TimeType.Date) Then
            Dim creationTimeDelta As TimeSpan = (CType(statusUpdate.Time(), StatusUpdateTimeDate).Value - sourceRemarkStartTime)
            statusUpdateTime = destinationRemarkStartTime.Add(creationTimeDelta)
        ElseIf (statusUpdate.Time().Type = Core.StatusUpdateTime.TimeType.Offset) Then
            Dim statusUpdateOffset As StatusUpdateTimeOffset = CType(statusUpdate.Time(), StatusUpdateTimeOffset)
            statusUpdateTime = destinationRemarkStartTime.AddMinutes(statusUpdateOffset.Value)
        End If

        Return New MobileStatusUpdate(Guid.NewGuid(), statusUpdateTime, cleanMessage)
    End Function

    Public Shared Function CreateStatusUpdate(ByVal id As Guid, ByVal message As MultilingualString) As MobileStatusUpdate
        Return New MobileStatusUpdate(id, message)
    End Function

    Public Overrides Function Clone() As Object
        Return New MobileStatusUpdate(_id, _creationDate, CType(_message.Clone(), MultilingualString), _modificationDate)
    End Function

    Public Function Copy() As MobileStatusUpdate
        Return New MobileStatusUpdate(Guid.NewGuid(), DateTime.Now(), CType(_message.Clone(), MultilingualString))
    End Function

    Public Function CopyAndKeepTimeDelta(ByVal sourceRemarkStartTime As Date, ByVal destinationRemarkStartTime As Date, ByVal availableCultures As List(Of Globalization.CultureInfo)) As MobileStatusUpdate
        ' Without available cultures, the whole message is cloned; with them, the message comes
        ' from CleanUpLocalizations for those cultures.
        Dim message As MultilingualString = If(availableCultures Is Nothing, CType(_message.Clone(), MultilingualString), MultilingualString.CleanUpLocalizations(_message, availableCultures))

        Dim timeDelta As TimeSpan = (CreationDate() - sourceRemarkStartTime)
        ' Seconds and smaller parts of the delta are dropped. For example, a delta of 1 hour 5
        ' minutes 40 seconds places the update 1 hour 5 minutes after the destination start. Whole
        ' days are kept.
        Dim destinationCreationDate As DateTime = destinationRemarkStartTime.Add(New TimeSpan(timeDelta.Days, timeDelta.Hours, timeDelta.Minutes, 0))

        Return New MobileStatusUpdate(Guid.NewGuid(), destinationCreationDate, message)
    End Function

    Public Sub ChangeCreationDateToUniqueTime(ByVal existingCreationDates As List(Of DateTime))
        If (existingCreationDates.Contains(Me.CreationDate())) Then
            ' The date moves forward one second at a time until no existing date matches. For
            ' example, if 10:00:00 and 10:00:01 are taken, a creation date of 10:00:00 ends at
            ' 10:00:02.
            _creationDate = _creationDate.AddSeconds(1)
            ChangeCreationDateToUniqueTime(existingCreationDates)
        End If
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        If (obj Is Nothing OrElse Not TypeOf obj Is MobileStatusUpdate) Then
            Return False
        End If

        Dim otherUpdate = CType(obj, MobileStatusUpdate)
        If (Not Me.ID() = otherUpdate.ID()) Then
            Return False
        End If

        If (Not Me.CreationDate.Equals(otherUpdate.CreationDate())) Then
            Return False
        End If

        If (Not Me.Message.Equals(otherUpdate.Message())) Then
            Return False
        End If

        Return True
    End Function

#End Region

End Class
