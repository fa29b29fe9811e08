''' <summary>
''' Gives a remark its start and end times, whether those are Local or UTC, and a way to shift the
''' start time by an offset.
''' </summary>
Public Interface ITimedRemark

  Property TimeSpecification As TimeSpecification

  Property StartTime As Date

  Property EndTime As Date

  Sub ShiftStartTime(ByVal offset As TimeSpan)

End Interface
