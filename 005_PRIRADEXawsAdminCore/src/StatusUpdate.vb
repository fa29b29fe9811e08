Imports PRIRADEX.Utils

''' <summary>
''' An object representing a status update to a PA through Resolve.
''' </summary>
Public MustInherit Class StatusUpdateBase
    Inherits Persistency.ObjectBase
    Implements ICloneable

    ''' <summary>
    ''' Gets the instance ID.
    ''' </summary>
    ''' <value>
    ''' The ID.
    ''' </value>
    Public ReadOnly Property ID As Guid
        Get
            Return _id
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the message text.
    ''' </summary>
    ''' <value>
    ''' The message text.
    ''' </value>
    Public Property Message As MultilingualString
        Get
            Return _message
        End Get
        Set(value As MultilingualString)
            If Not Object.Equals(_message, value) Then
                _message = value
                UpdateModifier()
                ' Both the timestamp used by DetermineStatus and the persistence state are
                ' updated, and only when the message actually differs.
                MyBase.MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the creation date of this instance.
    ''' </summary>
    ''' <value>
    ''' The creation date.
    ''' </value>
    Public ReadOnly Property CreationDate As Date
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' Gets the modification date of this instance.
    ''' </summary>
    ''' <value>
    ''' The modification time.
    ''' </value>
    Public ReadOnly Property ModificationDate As Date
        Get
            Return _modificationDate
        End Get
    End Property

    ''' <summary>
    ''' Initializes a new instance of the <see cref="StatusUpdateBase" /> class.
    ''' </summary>
    ''' <param name="id">The ID.</param>
    ''' <param name="message">The message text.</param>
    Protected Sub New(id As Guid, message As MultilingualString)
        ' Both dates come from separate reads of the clock, so ModificationDate can be a few ticks
        ' after CreationDate.
        _id = id
        _message = message
        _creationDate = DateTime.Now
        _modificationDate = DateTime.Now

        MyBase.MarkAsNew()
    End Sub


    ''' <summary>
    ''' Initializes a new instance of the <see cref="StatusUpdateBase" /> class,
    ''' which represents an existing one, for example, loaded from a database.
    ''' </summary>
    ''' <param name="id">The ID.</param>
    ''' <param name="message">The message text.</param>
    ''' <param name="creationDate">The creation date.</param>
    ''' <param name="modificationDate">The modification date.</param>
    Friend Sub New(id As Guid, message As MultilingualString, creationDate As Date, modificationDate As Date)
        ' Nothing is stamped here. The stored dates are kept as given and the instance is marked
        ' as loaded, not modified.
        _id = id
        _message = message
        _creationDate = creationDate
        _modificationDate = modificationDate

        MyBase.MarkAsLoaded()
    End Sub


    ''' <summary>
    ''' Determines whether the status of an associated remark or announcement is "Published Once".
    ''' </summary>
    ''' <param name="remarkLastPublicationDate">The last publication date of the remark or announcement which is associated with the status update (Can be <b>NULL</b> if the remark or announcement has not yet been published).</param>
    ''' <remarks>
    ''' It is important to use the last publication time instead of simply a Boolean, because the last publication date makes it possible to
    ''' determine if a modified remark or announcement was published once.
    ''' </remarks>
    Public Function IsPublishedOnce(remarkLastPublicationDate As Date?) As Boolean
        Dim fragmentStatus As RemarkFragmentStatus = DetermineStatus(remarkLastPublicationDate)
        Return (fragmentStatus <> RemarkFragmentStatus.[New] AndAlso fragmentStatus <> RemarkFragmentStatus.Unknown)
    End Function


    ''' <summary>
    ''' Determines the status of this object based on the provided last publication date of the remark or announcement which is associated with this object.
    ''' </summary>
    ''' <param name="remarkLastPublicationDate">The last publication date of the remark or announcement which is associated with this object (Can be <b>NULL</b> if the remark or announcement has not yet been published).</param>
    Public Function DetermineStatus(remarkLastPublicationDate As Date?) As RemarkFragmentStatus
        ' The same rules apply as in ResolveMessageBase.DetermineStatus. No date gives New and the
        ' default Date gives Unknown. Creation at or after publication gives New, publication at
        ' or after modification gives Unmodified, and anything between gives Modified.
        If Not remarkLastPublicationDate.HasValue Then
            Return RemarkFragmentStatus.[New]
        ElseIf remarkLastPublicationDate.Value = Nothing Then
            Return RemarkFragmentStatus.Unknown
        ElseIf CreationDate >= remarkLastPublicationDate.Value Then
            Return RemarkFragmentStatus.[New]
        ElseIf remarkLastPublicationDate.Value >= ModificationDate Then
            Return RemarkFragmentStatus.Unmodified
        ElseIf remarkLastPublicationDate.Value > CreationDate AndAlso remarkLastPublicationDate.Value < ModificationDate Then
            ' Remark has been modified since it was published the last time
            Return RemarkFragmentStatus.Modified
        Else
            Return RemarkFragmentStatus.Unknown
        End If
    End Function


    ''' <summary>
    ''' Determines whether this object is equal to another.
    ''' </summary>
    ''' <param name="obj">The other object.</param>
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Only StatusUpdate instances can be equal here. ID and message are compared, and the
        ' dates are not.
        If obj Is Nothing OrElse Not TypeOf obj Is StatusUpdate Then
            Return False
        Else
            Dim other As StatusUpdate = CType(obj, StatusUpdate)
            If ID <> other.ID Then
                Return False
            ElseIf Not Message.Equals(other.Message) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function


    ''' <summary>
    ''' Determines whether this instance matches the specified search pattern (ignore case).
    ''' </summary>
    ''' <param name="pattern">The search pattern.</param>
    Public Function MatchesSearch(pattern As String) As Boolean
        ' The default text is stored as XML, so it is reduced to plain text before the
        ' case-insensitive search. Localizations are searched through their own MatchesSearch.
        Return ((TextConverter.XmlToPlainText(Message.Default).ContainsIgnoringCase(pattern)) OrElse (Message.Localizations.Any(Function(kp As KeyValuePair(Of Globalization.CultureInfo, LocalizedString)) kp.Value.MatchesSearch(pattern))))
    End Function

#Region "Change Tracking"

    Protected _id As Guid ' Stores the value for the ID property.
    Protected _message As MultilingualString ' Stores the value for the Message property.

    Protected _creationDate As DateTime     'Stores the time and date when the object state was created.
    Protected _modificationDate As DateTime ' Stores the time and date when the object state was last modified.

    Protected Friend Sub UpdateModifier()
        _modificationDate = DateTime.Now
    End Sub

    Public MustOverride Function Clone() As Object Implements ICloneable.Clone
#End Region
End Class


''' <summary>
''' An object representing a status update to a PA through Resolve.
''' </summary>
Public Class StatusUpdate
    Inherits StatusUpdateBase

    ''' <summary>
    ''' Gets or sets the time.
    ''' </summary>
    ''' <value>
    ''' The time.
    ''' </value>
    Public Property Time As StatusUpdateTime
        Get
            Return _time
        End Get
        Set(value As StatusUpdateTime)
            ' Unlike Message, every assignment stamps the modification time and marks the instance
            ' modified, even when the value is the same.
            _time = value
            UpdateModifier()
            MyBase.MarkAsModified()
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the type of presentation.
    ''' </summary>
    ''' <value>
    ''' The presentation type.
    ''' </value>
    Public Property PresentationType As PresentationType
        Get
            Return _presentationType
        End Get
        Set(value As PresentationType)
            _presentationType = value
            UpdateModifier()
            MyBase.MarkAsModified()
        End Set
    End Property

    Private _presentationType As Core.PresentationType ' Stores the value for the PresentationType property.


    ''' <summary>
    ''' Initializes a new instance of the <see cref="StatusUpdate" /> class.
    ''' </summary>
    ''' <param name="id">The ID.</param>
    ''' <param name="time">The time.</param>
    ''' <param name="presentationType">Type of the presentation.</param>
    ''' <param name="message">The message text.</param>
    ''' <param name="isNew">Indicates whether this instance is new.</param>
    Private Sub New(id As Guid, time As StatusUpdateTime, presentationType As Core.PresentationType, message As MultilingualString, isNew As Boolean)
        ' The base constructor already stamps both dates with now and marks the instance as new.
        MyBase.New(id, message)
        _time = time
        _presentationType = presentationType

        MyBase.MarkAsNew()
    End Sub

    Friend Sub New(id As Guid, time As StatusUpdateTime, presentationType As Core.PresentationType, message As MultilingualString)
        ' Both dates are set to now, and the instance goes through the constructor for loaded
        ' instances.
        Me.New(id, time, presentationType, message, DateTime.Now, DateTime.Now)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="StatusUpdateBase" /> class,
    ''' which represents an existing one, for example, loaded from a database.
    ''' </summary>
    ''' <param name="id">The ID.</param>
    ''' <param name="time">The time.</param>
    ''' <param name="presentationType">Type of the presentation.</param>
    ''' <param name="message">The message text.</param>
    ''' <param name="creationDate">The creation date.</param>
    ''' <param name="modificationDate">The modification date.</param>
    Friend Sub New(id As Guid, time As StatusUpdateTime, presentationType As Core.PresentationType, message As MultilingualString, creationDate As Date, modificationDate As Date)
        MyBase.New(id, message, creationDate, modificationDate)
        _time = time
        _presentationType = presentationType

        MyBase.MarkAsLoaded()
    End Sub


    Public Shared Function ConvertAndKeepTimeDelta(statusUpdate As MobileStatusUpdate, sourceRemark As MobileRemark, remark As Remark, availableCultures As List(Of Globalization.CultureInfo)) As StatusUpdate
        Dim newMessage As MultilingualString = MultilingualString.CleanUpLocalizations(statusUpdate.Message, availableCultures)

        ' we need to transfer the same delta to the new remark date
        ' this becomes important when using templates, the delta is preserved
        Dim delta As TimeSpan = statusUpdate.CreationDate - sourceRemark.StartTime

        ' The delta keeps days, hours and minutes only, and seconds are dropped. Example: an
        ' update created at 10:12:45 on a remark that started at 10:00 gives 12:45, so on a remark
        ' starting at 14:00 it gets 14:12. The result is always a date-type time, and its
        ' presentation type comes from the destination remark.
        Dim timeOfStatusUpdate As StatusUpdateTimeDate = New StatusUpdateTimeDate(remark.StartTime.Add(New TimeSpan(delta.Days, delta.Hours, delta.Minutes, 0)))
        Return New StatusUpdate(Guid.NewGuid(),
                                timeOfStatusUpdate,
                                remark.PresentationType,
                                newMessage)
    End Function


    Public Shared Function CreateStatusUpdate(id As Guid, time As StatusUpdateTime, presentationType As Core.PresentationType, message As MultilingualString) As StatusUpdate
        ' Through the private constructor the instance is marked as new, with both dates set to
        ' now.
        Return New StatusUpdate(id, time, presentationType, message, True)
    End Function

#Region "Change Tracking"

    Public Overrides Function Clone() As Object
        ' The clone keeps the ID and both stored dates, and its message comes from Clone.
        Return New StatusUpdate(_id, _time, _presentationType, CType(_message.Clone(), MultilingualString), _creationDate, _modificationDate)
    End Function

    Protected _time As StatusUpdateTime ' Stores the value for the Time property.

#End Region

    Public Function Copy() As StatusUpdate
        ' A copy gets a new ID and fresh dates. The time is taken over unchanged, not shifted to
        ' another remark.
        Return New StatusUpdate(Guid.NewGuid(), _time, _presentationType,
                                CType(_message.Clone(), MultilingualString))
    End Function


    ''' <summary>
    ''' Copies this instance and keeps the time delta between the start of the remark and the value of this instance's time. If we are e. g. copying a remark,
    ''' we need to transfer the same delta to the new remark date, so that e. g. the time between the start and the status update of 10 minutes is preserved.
    ''' </summary>
    ''' <param name="sourceRemarkStartTime">The start time of this instance's remark or announcement.</param>
    ''' <param name="destinationRemarkStartTime">The start time of a (new or other) remark.</param>
    Public Function CopyAndKeepTimeDelta(sourceRemarkStartTime As DateTime, destinationRemarkStartTime As DateTime, availableCultures As List(Of Globalization.CultureInfo)) As StatusUpdate
        ' Without a culture list the message is cloned instead of going through
        ' CleanUpLocalizations.
        Dim newMessage As MultilingualString = If(availableCultures IsNot Nothing, MultilingualString.CleanUpLocalizations(_message, availableCultures), CType(_message.Clone(), MultilingualString))

        Dim newTime As StatusUpdateTime = _time
        ' If either start time is the default Date, the time is kept as it is.
        If sourceRemarkStartTime <> Nothing AndAlso destinationRemarkStartTime <> Nothing Then
            ' Only date-type times are shifted, and other time types keep their value.
            If _time.Type = StatusUpdateTime.TimeType.[Date] Then
                ' we need to transfer the same delta to the new remark date
                ' this becomes important when using templates, the delta is preserved
                Dim delta As TimeSpan = CType(_time, StatusUpdateTimeDate).Value - sourceRemarkStartTime
                ' Unlike ConvertAndKeepTimeDelta, the full delta is kept, including seconds.
                ' Example: an update at 10:10 with source start 10:00 and destination start 15:30
                ' gives 15:40. An update before the start keeps its negative offset.
                newTime = New StatusUpdateTimeDate(destinationRemarkStartTime.Add(delta))
            End If
        End If
        Return New StatusUpdate(Guid.NewGuid(), newTime, _presentationType, newMessage)
    End Function


    ''' <summary>
    ''' Determines whether this object is equal to another.
    ''' </summary>
    ''' <param name="obj">The other object.</param>
    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is StatusUpdate Then
            ' Nothing is not a StatusUpdate, so the typed overload never receives Nothing from
            ' here.
            Return Equals(CType(obj, StatusUpdate))
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' ID, presentation type, time and message are compared, and creation and modification dates
    ''' are ignored.
    ''' </summary>
    Public Overloads Function Equals(otherObject As StatusUpdate) As Boolean
        If ID <> otherObject.ID Then
            Return False
        ElseIf PresentationType <> otherObject.PresentationType Then
            Return False
        ElseIf Not Time.Equals(otherObject.Time) Then
            Return False
        ElseIf Not Message.Equals(otherObject.Message) Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
